' Main window of a program manager that keeps its programs in the Processes table and their timed
' tasks in ScheduledTasks, reads and writes them through PMDB, and acts on them through
' ProcessManip and WindowManip. A timer tick starts background workers: bgwProcessScheduler flags
' the tasks due in the current minute, and every AutoCheckSeconds bgwProcessChecker records each
' enabled program's running status and restarts it if asked, while bgwProcessSchedules performs
' the flagged tasks. Workers report through ProgressChanged handlers on the UI thread, which
' update the status bar and reload the list. The Status value - is the shared signal that makes
' the next check stamp fresh times. A separate loop watches the traffic figures from NICMonitor
' and can trigger a power action, and closing runs the close tasks on a worker before the form
' really closes.
#Region "   Imports"

Imports System.IO
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SQLite
Imports System.Xml
Imports System.Runtime.InteropServices

#End Region

Public Class Main


#Region "   Initialisation"

#Region "       Set-up"

    ''' <summary>
    ''' Restores and saves this form's window size and position; Main_Load restores them, and the
    ''' LocationChanged and SizeChanged handlers save them once bolFormIsLoaded is set.
    ''' </summary>
    Dim FormWindowSettings As New PersistForm(Me)

    ''' <summary>
    ''' Set as the last step of Main_Load, so moves and resizes raised while the form is still
    ''' loading do not overwrite the saved window settings.
    ''' </summary>
    Private bolFormIsLoaded As Boolean = False

    ''' <summary>
    ''' Counts timer ticks since the last check cycle; timSecond_Tick resets it to 0 when it reaches
    ''' My.Settings.AutoCheckSeconds and shows the remaining count in the status bar.
    ''' </summary>
    Private checkCount As Integer = 0

    ''' <summary>
    ''' The minute of the day (hour * 60 + minute) whose scheduled tasks CheckAllSchedules has
    ''' flagged last.
    ''' </summary>
    Private intLastScheduleMinute As Integer = -1

    'Used for formatting text
    Private strFormat As String = "N2"


#End Region

#Region "       Form methods"

    ''' <summary>
    ''' Removes every tray entry that AddTrayContextMenuItem created, recognised by a name longer
    ''' than ten characters that starts with the mnuDynamic prefix, and detaches their Click
    ''' handler. Items are gathered first and removed afterwards, because removing inside the index
    ''' loop would shift the later indexes and skip entries.
    ''' </summary>
    Public Sub ClearTrayContextMenu()
        Dim arrItemsToDelete As List(Of ToolStripMenuItem)
        Dim i As Integer

        Try
            ' Add all of the items to delete to a list
            arrItemsToDelete = New List(Of ToolStripMenuItem)
            For i = 0 To Me.mnuTray.Items.Count - 1
                If Me.mnuTray.Items(i).Name.Length > 10 AndAlso Me.mnuTray.Items(i).Name.Substring(0, 10) = "mnuDynamic" Then arrItemsToDelete.Add(Me.mnuTray.Items(i))
            Next i

            ' Iterate through each item to delete and remove it
            For Each ToolStripMenuItem1 As ToolStripMenuItem In arrItemsToDelete
                ' Detaching the handler before removal stops the discarded item from keeping a
                ' reference to this form's TrayMenuDynamic_Click.
                RemoveHandler ToolStripMenuItem1.Click, AddressOf Me.TrayMenuDynamic_Click
                Me.mnuTray.Items.Remove(ToolStripMenuItem1)
            Next

            ' If we removed any items, also remove the separator
            If arrItemsToDelete.Count > 0 Then Me.mnuTray.Items.RemoveAt(0)


        Catch Excep As Exception
            MsgBox("Error clearing tray menu: " & Excep.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

    ''' <summary>
    ''' Linear scan of the tray menu; an item counts as present only when both its Name and its Text
    ''' match, so the same ID under a new label is treated as a new item.
    ''' </summary>
    Public Function DoesTrayMenuItemExist(ByVal strName As String, ByVal strLabel As String) As Boolean
        Dim bolMenuItemExists As Boolean = False
        Dim i As Integer

        For i = 0 To Me.mnuTray.Items.Count - 1
            If Me.mnuTray.Items(i).Name = strName AndAlso Me.mnuTray.Items(i).Text = strLabel Then
                bolMenuItemExists = True
                Exit For
            End If
        Next

        Return bolMenuItemExists
    End Function

    ''' <summary>
    ''' Adds a tray entry named mnuDynamic followed by strName; TrayMenuDynamic_Click later turns
    ''' the part after the prefix back into a Processes ID, so strName must be that numeric ID.
    ''' Nothing is added when an item with the same name and label already exists.
    ''' </summary>
    Public Sub AddTrayContextMenuItem(ByVal strName As String, ByVal strLabel As String, Optional bolEnabled As Boolean = True)
        Dim mnuNewItem As New ToolStripMenuItem()
        Dim mnuSeparator As ToolStripSeparator
        ' The number of items kept at the bottom of the tray menu, below the dynamic entries. A
        ' menu holding exactly this many items has no dynamic entry and no separator yet.
        Dim intAboveSeparator As Integer = 3

        Try

            mnuNewItem.Name = "mnuDynamic" & strName
            mnuNewItem.Text = strLabel

            ' Only the text colour changes; the item's Enabled property is left as it is.
            If bolEnabled = False Then
                mnuNewItem.ForeColor = SystemColors.GrayText
            End If

            If DoesTrayMenuItemExist(mnuNewItem.Name, mnuNewItem.Text) = False Then
                ' On the first dynamic entry a separator goes in at index 0, and the entry itself
                ' is then placed above it.
                If Me.mnuTray.Items.Count = intAboveSeparator Then
                    mnuSeparator = New ToolStripSeparator()
                    mnuSeparator.Name = "mnuTraySep1"
                    Me.mnuTray.Items.Insert(0, mnuSeparator)
                End If

                AddHandler mnuNewItem.Click, AddressOf Me.TrayMenuDynamic_Click

                ' Inserts at Count minus 4, just above the separator and the three bottom items.
                ' Example: with 3 items a separator is added (4 items) and the entry goes to index
                ' 0; the next entry sees 5 items and goes to index 1, after the first entry and
                ' before the separator.
                mnuTray.Items.Insert(mnuTray.Items.Count - (intAboveSeparator + 1), mnuNewItem)

            End If

        Catch Excep As Exception
            MsgBox("Error adding to tray menu: " & Excep.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

    ''' <summary>
    ''' Handler attached to each dynamic tray entry. sender.Name is reached through late binding on
    ''' Object, and the text after the ten-character prefix is converted to Integer implicitly, so a
    ''' non-numeric suffix raises an error before the Try. The program is then started the same way
    ''' ProcessStartNow starts the selected list item.
    ''' </summary>
    Public Sub TrayMenuDynamic_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The ID is whatever follows the 10-character "mnuDynamic" prefix set in
        ' AddTrayContextMenuItem.
        Dim intID As Integer = sender.Name.Substring(10)
        Dim strPath, strCommandLine As String
        Dim intWindowState As Integer
        Dim bolMatchWindowTitle As Boolean
        Dim strWindowTitle As String
        Dim bolMoveWindow As Boolean
        Dim rectPosition As Rectangle

        Try

            strPath = PMDB.GetRecordStringFromID("Processes", "ID", intID, "Path", True)
            strCommandLine = PMDB.GetRecordStringFromID("Processes", "ID", intID, "Commands", True)
            ' WindowState is read as a string and converted to Integer implicitly, as are the four
            ' window bounds below.
            intWindowState = PMDB.GetRecordStringFromID("Processes", "ID", intID, "WindowState", True)
            bolMatchWindowTitle = PMDB.GetRecordBooleanFromID("Processes", "ID", intID, "MatchWindowTitle", False)
            strWindowTitle = PMDB.GetRecordStringFromID("Processes", "ID", intID, "WindowTitle", False)

            bolMoveWindow = PMDB.GetRecordBooleanFromID("Processes", "ID", intID, "WindowMove", True)
            ' When the window is not to be moved the stored bounds are not read, and zeros are
            ' passed with a False move flag.
            If bolMoveWindow = True Then
                rectPosition.X = PMDB.GetRecordStringFromID("Processes", "ID", intID, "WindowLeft", True)
                rectPosition.Y = PMDB.GetRecordStringFromID("Processes", "ID", intID, "WindowTop", True)
                rectPosition.Width = PMDB.GetRecordStringFromID("Processes", "ID", intID, "WindowWidth", True)
                rectPosition.Height = PMDB.GetRecordStringFromID("Processes", "ID", intID, "WindowHeight", True)

                ProcessManip.StartProcess(strPath, strCommandLine, intWindowState, bolMoveWindow, rectPosition.X, rectPosition.Y, rectPosition.Width, rectPosition.Height, bolMatchWindowTitle, strWindowTitle)
            Else
                ProcessManip.StartProcess(strPath, strCommandLine, intWindowState, False, 0, 0, 0, 0, bolMatchWindowTitle, strWindowTitle)
            End If


        Catch Excep As Exception
            MsgBox("Error starting program: " & Excep.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

    ''' <summary>
    ''' Flips the auto-check menu item between its two states and stores the result in
    ''' My.Settings.AutoCheck, which timSecond_Tick reads on every tick, so the change takes effect
    ''' on the next tick and also holds after a restart. Any error is swallowed.
    ''' </summary>
    Private Sub InvertAutoCheck()
        Try

            If mnuMainAutoCheck.Checked = True Then
                'Disable auto-check
                mnuMainAutoCheck.Text = "Auto-check disabled"
                mnuMainAutoCheck.Checked = False
                mnuMainAutoCheck.Image = My.Resources.MagGlassGrey16px
            Else

                'Enable auto-check
                mnuMainAutoCheck.Text = "Auto-check enabled"
                mnuMainAutoCheck.Checked = True
                mnuMainAutoCheck.Image = My.Resources.MagGlass16px

            End If

            ' Saving here writes the choice at once instead of relying on a later save.
            My.Settings.AutoCheck = mnuMainAutoCheck.Checked
            My.Settings.Save()

        Catch Excep As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Applies the stored AutoCheck setting to the menu item at start-up; unlike InvertAutoCheck it
    ''' only sets the display and does not write the setting back.
    ''' </summary>
    Private Sub LoadSettings()
        Try

            If My.Settings.AutoCheck = False Then
                'Disable auto-check
                mnuMainAutoCheck.Text = "Auto-check disabled"
                mnuMainAutoCheck.Checked = False
                mnuMainAutoCheck.Image = My.Resources.MagGlassGrey16px
            Else

                'Enable auto-check
                mnuMainAutoCheck.Text = "Auto-check enabled"
                mnuMainAutoCheck.Checked = True
                mnuMainAutoCheck.Image = My.Resources.MagGlass16px

            End If

        Catch Excep As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Starts the program selected in the list. Each list item's Tag carries its Processes ID,
    ''' which every lookup below passes to PMDB. Nothing happens without a selection, and only the
    ''' first selected item is used.
    ''' </summary>
    Private Sub ProcessStartNow()
        Dim strPath, strCommandLine As String
        Dim intWindowState As Integer
        Dim bolMatchWindowTitle As Boolean
        Dim strWindowTitle As String
        Dim bolMoveWindow As Boolean
        Dim rectPosition As Rectangle

        Try
            If Me.lstProcesses.SelectedItems.Count <> 0 Then

                strPath = PMDB.GetRecordStringFromID("Processes", "ID", Me.lstProcesses.SelectedItems(0).Tag, "Path", True)
                strCommandLine = PMDB.GetRecordStringFromID("Processes", "ID", Me.lstProcesses.SelectedItems(0).Tag, "Commands", True)
                intWindowState = PMDB.GetRecordStringFromID("Processes", "ID", Me.lstProcesses.SelectedItems(0).Tag, "WindowState", True)
                bolMatchWindowTitle = PMDB.GetRecordBooleanFromID("Processes", "ID", Me.lstProcesses.SelectedItems(0).Tag, "MatchWindowTitle", False)
                strWindowTitle = PMDB.GetRecordStringFromID("Processes", "ID", Me.lstProcesses.SelectedItems(0).Tag, "WindowTitle", False)

                bolMoveWindow = PMDB.GetRecordBooleanFromID("Processes", "ID", Me.lstProcesses.SelectedItems(0).Tag, "WindowMove", True)
                ' The stored bounds are applied only when WindowMove is set; otherwise zeros are
                ' passed and the move flag is False.
                If bolMoveWindow = True Then
                    rectPosition.X = PMDB.GetRecordStringFromID("Processes", "ID", Me.lstProcesses.SelectedItems(0).Tag, "WindowLeft", True)
                    rectPosition.Y = PMDB.GetRecordStringFromID("Processes", "ID", Me.lstProcesses.SelectedItems(0).Tag, "WindowTop", True)
                    rectPosition.Width = PMDB.GetRecordStringFromID("Processes", "ID", Me.lstProcesses.SelectedItems(0).Tag, "WindowWidth", True)
                    rectPosition.Height = PMDB.GetRecordStringFromID("Processes", "ID", Me.lstProcesses.SelectedItems(0).Tag, "WindowHeight", True)

                    ProcessManip.StartProcess(strPath, strCommandLine, intWindowState, bolMoveWindow, rectPosition.X, rectPosition.Y, rectPosition.Width, rectPosition.Height, bolMatchWindowTitle, strWindowTitle)
                Else
                    ProcessManip.StartProcess(strPath, strCommandLine, intWindowState, False, 0, 0, 0, 0, bolMatchWindowTitle, strWindowTitle)
                End If
            End If


        Catch Excep As Exception
            MsgBox("Error starting program: " & Excep.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

    ''' <summary>
    ''' Toggles the selected program through PMDB.ToggleState, then clears the dynamic tray entries
    ''' and reloads the list from the table.
    ''' </summary>
    Private Sub ToggleState()
        Try
            If Me.lstProcesses.SelectedItems.Count <> 0 Then
                PMDB.ToggleState(Me.lstProcesses.SelectedItems(0).Tag)

                Me.ClearTrayContextMenu()
                LoadProcessDataIntoListView()
            End If

        Catch Excep As Exception
            MsgBox("Error toggling state of the program: " & Excep.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick a program file and adds it through PMDB.ProcessAdd with an empty second
    ''' argument; cancelling the dialog adds nothing.
    ''' </summary>
    Private Sub ProcessAdd()
        Try

            dlgBrowse.Title = "Select the location of the program"
            dlgBrowse.Filter = "Executable File *.exe|*.exe|All Files *.*|*.*"
            If (dlgBrowse.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                PMDB.ProcessAdd(dlgBrowse.FileName, "")
            End If

        Catch Excep As Exception
            MsgBox("Error adding program: " & Excep.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

    ''' <summary>
    ''' Opens the detail dialog for the selected program. The query is handed over through the
    ''' shared gblSQL variable, so it must be set before ShowDialog. CInt puts only a number from
    ''' the Tag into the SQL text; a non-numeric Tag raises an error that is caught below.
    ''' </summary>
    Private Sub ProcessEdit()
        Try

            If Me.lstProcesses.SelectedItems.Count <> 0 Then

                gblSQL = "SELECT * FROM [Processes] WHERE [ID]=" & CInt(Me.lstProcesses.SelectedItems(0).Tag)

                My.Forms.ProgramDetail.ShowDialog()

            End If

        Catch Excep As Exception
            MsgBox("Error editing program: " & Excep.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected program's record through PMDB.ProcessDelete; without a selection
    ''' nothing happens.
    ''' </summary>
    Private Sub ProcessDelete()
        Try

            If Me.lstProcesses.SelectedItems.Count <> 0 Then
                PMDB.ProcessDelete(Me.lstProcesses.SelectedItems(0).Tag)
            End If

        Catch Excep As Exception
            MsgBox("Error deleting program: " & Excep.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub


    ''' <summary>
    ''' Sets the main status text and repaints the status bar immediately, so the text appears even
    ''' while the UI thread is busy. Errors are ignored, so a status update never interrupts its
    ''' caller.
    ''' </summary>
    Private Sub SetStatusBarText(ByVal strText As String)
        On Error Resume Next

        Me.stsBarText.Text = strText
        Me.stsBar.Refresh()

    End Sub

    ''' <summary>
    ''' Sets the second status text, used for the countdown to the next check; errors are ignored.
    ''' </summary>
    Private Sub SetStatusBarText2(ByVal strText As String)
        On Error Resume Next

        Me.stsBarText2.Text = strText

    End Sub

    ''' <summary>
    ''' Only marks due tasks with ScheduledForTask=1. PerformScheduledTasks acts on them later,
    ''' on the next check cycle, not at the exact minute.
    ''' </summary>
    Private Sub CheckAllSchedules()
        Dim strSQL As String

        ' intLastScheduleMinute is read and written only here, on bgwProcessScheduler, which
        ' timSecond_Tick never starts while it is busy, so two runs never overlap.
        Try

            ' Only the first run in each minute flags the tasks for the current hour and minute,
            ' whichever second it falls in, which limits flagging to once per minute. The time is
            ' read once, so the minute remembered is the minute flagged.
            Dim dtNow As Date = Now
            ' Example: at 14:05:37 the minute of day is 14 * 60 + 5 = 845; a run at 14:05:38 finds
            ' 845 again and exits, and the first run at 14:06 gets 846 and flags the tasks set for
            ' hour 14, minute 6.
            Dim intMinuteOfDay As Integer = Hour(dtNow) * 60 + Minute(dtNow)
            ' Only equality is tested, so after midnight, when the value drops back to 0, or after
            ' a clock change, flagging simply continues with the new minute. A minute in which
            ' this method never runs has its tasks never flagged.
            If intMinuteOfDay = intLastScheduleMinute Then Exit Sub
            intLastScheduleMinute = intMinuteOfDay

            ' Flags only enabled tasks; a task already flagged and not yet performed just stays at
            ' 1 and is performed once.
            strSQL = "UPDATE [ScheduledTasks] " &
                     "SET [ScheduledForTask]=1 " &
                     "WHERE (([ScheduledTasks].[Enabled]=1) AND (([ScheduledTasks].[Hour]=" & Hour(dtNow) & ") AND ([ScheduledTasks].[Minute]=" & Minute(dtNow) & ")))"

            PMDB.ExecuteSQL(strSQL, True)

        Catch Excep As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on bgwProcessSchedules and performs every task flagged by CheckAllSchedules, one joined
    ''' Processes and ScheduledTasks row at a time in program name, hour and minute order. Each row
    ''' has its own Try, so a failing task is reported in the status bar and the rest still run;
    ''' progress text goes through ReportProgress to bgwProcessSchedules_ProgressChanged.
    ''' </summary>
    Private Sub PerformScheduledTasks()
        Dim rstData As DataSet = New DataSet
        Dim rowData As System.Data.DataRow
        Dim i As Long = 0

        Dim strSQL As String

        Try


            strSQL = "SELECT * FROM [Processes] " &
                     "INNER JOIN [ScheduledTasks] ON [ScheduledTasks].[Process] = [Processes].[ID] " &
                     "WHERE ([ScheduledTasks].[ScheduledForTask]=1) " &
                     "ORDER BY [Processes].[Name], [ScheduledTasks].[Hour], [ScheduledTasks].[Minute]"
            PMDB.OpenRecordSet(rstData, strSQL, "theData", True)

            Do While i < rstData.Tables("theData").Rows.Count
                rowData = rstData.Tables("theData").Rows(i)

                Try

                    Dim strCommandLine As String = ""

                    ' A command line set on the schedule takes precedence over the program's own
                    ' Commands.
                    If rowData("CommandLine") <> "" Then
                        strCommandLine = rowData("CommandLine")
                    Else
                        strCommandLine = rowData("Commands")
                    End If

                    ' Task codes: 1 closes the program and starts it again, 2 closes it, 3 starts
                    ' it; any other code does nothing but the row is still marked done.
                    Select Case rowData("Task")

                        Case 1  'Restart

                            bgwProcessSchedules.ReportProgress(0, "Restarting " & Common.getFileFromFullPath(rowData("Path")) & "...")

                            ' GracePeriod is stored in seconds and passed in milliseconds, so 5
                            ' becomes 5000.
                            ProcessManip.KillProcess(rowData("Path"), rowData("GracePeriod") * 1000, rowData("MatchWindowTitle"), rowData("WindowTitle"))

                            ' A fixed two-second pause separates the close from the new start.
                            System.Threading.Thread.Sleep(2000)

                            ProcessManip.StartProcess(rowData("Path"), strCommandLine, rowData("WindowState"), rowData("WindowMove"), rowData("WindowLeft"), rowData("WindowTop"), rowData("WindowWidth"), rowData("WindowHeight"), rowData("MatchWindowTitle"), rowData("WindowTitle"))

                        Case 2  'Close

                            bgwProcessSchedules.ReportProgress(0, "Shutting down " & Common.getFileFromFullPath(rowData("Path")) & "...")

                            ProcessManip.KillProcess(rowData("Path"), rowData("GracePeriod") * 1000, rowData("MatchWindowTitle"), rowData("WindowTitle"))

                        Case 3  'Launch

                            bgwProcessSchedules.ReportProgress(0, "Starting  " & Common.getFileFromFullPath(rowData("Path")) & "...")

                            ProcessManip.StartProcess(rowData("Path"), strCommandLine, rowData("WindowState"), rowData("WindowMove"), rowData("WindowLeft"), rowData("WindowTop"), rowData("WindowWidth"), rowData("WindowHeight"), rowData("MatchWindowTitle"), rowData("WindowTitle"))

                    End Select

                    ' Status is reset to - so the next CheckProcesses run sees a change whatever
                    ' the outcome and stamps a fresh LastUp or LastDown for this program.
                    strSQL = "UPDATE [Processes] SET [Status] = ""-"" WHERE [ID]=" & rowData("ID") & ""
                    PMDB.ExecuteSQL(strSQL, True)

                    bgwProcessSchedules.ReportProgress(0, Common.getFileFromFullPath(rowData("Path")) + " task completed.")
                Catch Excep As Exception
                    bgwProcessSchedules.ReportProgress(0, "Error performing the task for " & Common.getFileFromFullPath(rowData("Path")) & ": " & Excep.Message)
                End Try

                ' ID1 is the ScheduledTasks ID. Filling a DataTable from SELECT * over the join
                ' renames the second ID column this way. The flag is cleared once the task has run or
                ' failed, so a failing task does not hold up the tasks after it.
                strSQL = "UPDATE [ScheduledTasks] SET [ScheduledForTask]=0 WHERE [ID]= " & rowData("ID1") & ""
                PMDB.ExecuteSQL(strSQL, True)

                i = i + 1

            Loop

            Exit Sub


        Catch Excep As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Called once from Main_Load: every Status becomes - and LastUp and LastDown are emptied, so
    ''' the first check finds a change for each enabled program. That check stamps LastUp for
    ''' running programs, and for a stopped program it records LastDown and, with AutoRestart set,
    ''' starts it.
    ''' </summary>
    Private Sub ResetAllStatuses()
        Dim strSQL As String

        Try

            strSQL = "UPDATE [Processes] SET [Status] = ""-"", [LastUp]="""", [LastDown]="""""

            PMDB.ExecuteSQL(strSQL, True)

        Catch Excep As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on bgwProcessChecker and updates Status, LastUp and LastDown for each enabled program.
    ''' A timestamp is only written when the status differs from the stored one, so LastUp keeps the
    ''' time a program was first seen running and LastDown the time it was first seen stopped;
    ''' unchanged rows are rewritten with their old values.
    ''' </summary>
    Private Sub CheckProcesses()
        Dim rstData As DataSet = New DataSet
        Dim rowData As System.Data.DataRow
        Dim i As Long = 0

        Dim strSQL As String
        Dim strNewStatus As String

        Dim strLastUp As String
        Dim strLastDown As String
        Dim strStatus As String

        Try

            strSQL = "SELECT * FROM [Processes] WHERE ([Processes].[Enabled]=1) ORDER BY [Processes].[Name]"
            strNewStatus = ""
            strStatus = ""
            PMDB.OpenRecordSet(rstData, strSQL, "theData", True)

            Do While i < rstData.Tables("theData").Rows.Count
                rowData = rstData.Tables("theData").Rows(i)

                Try
                    ' The stored values are carried over as SQL string literals: concatenating an
                    ' empty string turns a null field into an empty one, and single quotes are
                    ' doubled, so a value such as it's becomes 'it''s'.
                    strLastUp = "'" & Replace(rowData("LastUp") & "", "'", "''") & "'"
                    strLastDown = "'" & Replace(rowData("LastDown") & "", "'", "''") & "'"

                    strStatus = rowData("Status")

                    If ProcessManip.IsProcessRunning(rowData("Path"), rowData("MatchWindowTitle"), rowData("WindowTitle")) = True Then
                        strNewStatus = "Running"

                        'Set window position
                        If rowData("WindowMoveCheck") = "1" Then
                            'Try to get window handle
                            Dim prcWindow As IntPtr = ProcessManip.GetProcessHandle(rowData("Path"), rowData("MatchWindowTitle"), rowData("WindowTitle"))
                            ' With WindowMoveCheck set the window is put back to its stored bounds
                            ' on every check while the program runs, not only on a status change;
                            ' when no window handle is found this step is skipped silently.
                            If prcWindow <> IntPtr.Zero Then
                                WindowManip.SetWindowPosAndSize2(prcWindow, rowData("WindowLeft"), rowData("WindowTop"), rowData("WindowWidth"), rowData("WindowHeight"))
                            End If
                        End If

                        ' Running after any other stored status, including -, stamps LastUp with
                        ' the current time in the format that Now gives as text.
                        If strNewStatus <> strStatus Then
                            strLastUp = "'" & Now() & "'"
                        End If
                    Else
                        strNewStatus = "Not running"

                        ' Stopping clears LastUp, so a program shown as stopped has only a
                        ' LastDown.
                        If strNewStatus <> strStatus Then
                            strLastDown = "'" & Now() & "'"
                            strLastUp = "''"

                            ' The restart is skipped while scheduled tasks are being performed, so
                            ' a scheduled close is not undone by this check. Because it only
                            ' happens on a status change, a failed start is not retried until the
                            ' status changes again; a successful one is seen as Running by the
                            ' next check, which then sets LastUp.
                            If rowData("AutoRestart") = "1" AndAlso bgwProcessSchedules.IsBusy = False Then

                                ProcessManip.StartProcess(rowData("Path"), rowData("Commands"), rowData("WindowState"), rowData("WindowMove"), rowData("WindowLeft"), rowData("WindowTop"), rowData("WindowWidth"), rowData("WindowHeight"), rowData("MatchWindowTitle"), rowData("WindowTitle"))

                            End If
                        End If
                    End If

                    strSQL = "UPDATE [Processes] SET [Status] = """ + strNewStatus + """, [LastUp] = " + strLastUp + ", [LastDown] = " + strLastDown + " WHERE ([ID] = " & rowData("ID") & ")"

                    PMDB.ExecuteSQL(strSQL, True)
                Catch Excep As Exception
                    ' A program whose row cannot be checked is skipped, so the programs after it are
                    ' still checked.
                End Try

                i = i + 1

                ' i has already been incremented, so the last row reports 100. Example with 3
                ' rows: 33.3 becomes 33, 66.7 becomes 67, then 100, each rounded by the Integer
                ' conversion; every report also reloads the list on the UI thread.
                bgwProcessChecker.ReportProgress((i / rstData.Tables("theData").Rows.Count) * 100)

            Loop


        Catch Excep As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills lstProcesses through PMDB with all programs, enabled or not, plus the name, hour and
    ''' minute of each program's next enabled scheduled task. The three subqueries share the same
    ''' ordering so their LIMIT 1 rows agree, and a program with no enabled schedule gets null in
    ''' those three columns.
    ''' </summary>
    Public Sub LoadProcessDataIntoListView()
        Dim strSQL As String

        Try

            ' Each schedule's time is built as today's date plus HH:MM:00, padded with substr('00'
            ' || x, -2, 2), so hour 7 gives '007' and then '07'. A time already past today is
            ' moved to tomorrow and the smallest Julian day wins. Example at 14:30: 09:00 becomes
            ' tomorrow, 16:00 stays today and is chosen. A task set for the current minute counts
            ' as past, since now has seconds beyond :00.
            strSQL = "SELECT " &
                     "[Processes].[ID], " &
                     "[Processes].[Name], " &
                     "[Processes].[Path], " &
                     "[Processes].[LastUp], " &
                     "[Processes].[Status], " &
                     "[Processes].[LastDown], " &
                     "[Processes].[Enabled], " &
                     "[Processes].[AutoRestart], " &
                     "[Processes].[GracePeriod], " &
                     "( " &
                     "SELECT [Tasks].[Name] " &
                     "FROM [ScheduledTasks] " &
                     "INNER JOIN [Tasks] ON [Tasks].[ID] = [ScheduledTasks].[Task]  " &
                     "WHERE ([Process]=[Processes].[ID]) AND ([ScheduledTasks].[Enabled]=1) " &
                     "ORDER BY ( " &
                     "		CASE " &
                     "              WHEN (JulianDay(Date('now', 'localtime') || ' ' || substr('00' || [ScheduledTasks].[Hour],-2,2) || ':' || substr('00' || [ScheduledTasks].[Minute],-2,2) || ':00')) - (JulianDay('now', 'localtime')) < 0  " &
                     "               THEN JulianDay(Date('now', 'localtime', '+1 days') || ' ' || substr('00' || [ScheduledTasks].[Hour],-2,2) || ':' || substr('00' || [ScheduledTasks].[Minute],-2,2) || ':00') " &
                     "             ELSE JulianDay(Date('now', 'localtime') || ' ' || substr('00' || [ScheduledTasks].[Hour],-2,2) || ':' || substr('00' || [ScheduledTasks].[Minute],-2,2) || ':00') " &
                     "					END " &
                     "			) LIMIT 1 " &
                     "		) AS [TaskName], " &
                     "( " &
                     "SELECT [ScheduledTasks].[Hour] " &
                     "FROM [ScheduledTasks] " &
                     "INNER JOIN [Tasks] ON [Tasks].[ID] = [ScheduledTasks].[Task]  " &
                     "WHERE ([Process]=[Processes].[ID]) AND ([ScheduledTasks].[Enabled]=1) " &
                     "ORDER BY ( " &
                     "		CASE " &
                     "              WHEN (JulianDay(Date('now', 'localtime') || ' ' || substr('00' || [ScheduledTasks].[Hour],-2,2) || ':' || substr('00' || [ScheduledTasks].[Minute],-2,2) || ':00')) - (JulianDay('now', 'localtime')) < 0  " &
                     "               THEN JulianDay(Date('now', 'localtime', '+1 days') || ' ' || substr('00' || [ScheduledTasks].[Hour],-2,2) || ':' || substr('00' || [ScheduledTasks].[Minute],-2,2) || ':00') " &
                     "             ELSE JulianDay(Date('now', 'localtime') || ' ' || substr('00' || [ScheduledTasks].[Hour],-2,2) || ':' || substr('00' || [ScheduledTasks].[Minute],-2,2) || ':00') " &
                     "					END " &
                     "			) LIMIT 1 " &
                     "		) AS [TaskHour], " &
                     "( " &
                     "SELECT [ScheduledTasks].[Minute] " &
                     "FROM [ScheduledTasks] " &
                     "INNER JOIN [Tasks] ON [Tasks].[ID] = [ScheduledTasks].[Task]  " &
                     "WHERE ([Process]=[Processes].[ID]) AND ([ScheduledTasks].[Enabled]=1) " &
                     "ORDER BY ( " &
                     "		CASE " &
                     "              WHEN (JulianDay(Date('now', 'localtime') || ' ' || substr('00' || [ScheduledTasks].[Hour],-2,2) || ':' || substr('00' || [ScheduledTasks].[Minute],-2,2) || ':00')) - (JulianDay('now', 'localtime')) < 0  " &
                     "               THEN JulianDay(Date('now', 'localtime', '+1 days') || ' ' || substr('00' || [ScheduledTasks].[Hour],-2,2) || ':' || substr('00' || [ScheduledTasks].[Minute],-2,2) || ':00') " &
                     "             ELSE JulianDay(Date('now', 'localtime') || ' ' || substr('00' || [ScheduledTasks].[Hour],-2,2) || ':' || substr('00' || [ScheduledTasks].[Minute],-2,2) || ':00') " &
                     "					END " &
                     "			) LIMIT 1 " &
                     "		) AS [TaskMinute], " &
                     "[Processes].[WindowMove], " &
                     "[Processes].[WindowMoveCheck], " &
                     "[Processes].[LaunchOnStart], " &
                     "[Processes].[CloseOnClose], " &
                     "[Processes].[Favourite] " &
                     "FROM [Processes] " &
                     "ORDER BY [Processes].[Name]"

            PMDB.LoadProcessDataIntoListView(Me.lstProcesses, strSQL, True, True, Nothing)

        Catch Excep As Exception

        End Try
    End Sub

#End Region

#Region "       Form events"

    ''' <summary>
    ''' Closing takes two passes. The first is cancelled: the form is disabled, the traffic worker
    ''' is asked to stop and bgwCloseOnClose runs the close tasks. When that worker completes it
    ''' calls Close again, and since bolPerformingCloseOnClose is now True the close goes ahead.
    ''' Errors are ignored, including the second Dispose of the tray icon.
    ''' </summary>
    Private Sub Main_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        On Error Resume Next

        If Me.bolPerformingCloseOnClose = False Then
            'If you have not performed the close tasks
            'So Cancel closing
            e.Cancel = True
            'Note that you are doing the close task now
            Me.bolPerformingCloseOnClose = True
            'Disable form
            Me.Enabled = False
            'Changes the form title
            Me.Text &= " >> Performing close tasks, then exiting..."
            'Start any close tasks
            bgwNICTraffic.CancelAsync()
            ' Disposing here removes the tray icon while the close tasks are still running.
            Me.sysTray.Dispose()
            Me.bgwCloseOnClose.RunWorkerAsync()
        End If

        Me.sysTray.Dispose()
    End Sub

    ''' <summary>
    ''' F5 starts a check when none is running; KeyPreview, set in Main_Load, lets the form see the
    ''' key whichever control has focus.
    ''' </summary>
    Private Sub Main_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode.ToString = "F5" Then
            If Me.bgwProcessChecker.IsBusy = False Then Me.bgwProcessChecker.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Start-up order matters: settings are upgraded and the window restored first, then the
    ''' database is initialised, and the form closes if that fails with no open connection. Statuses
    ''' are reset before the first list load so the list starts from -, and the timer and workers
    ''' start only after that.
    ''' </summary>
    Private Sub Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "ProcessMan v" & Common.ProgVersion(False)

        Common.progSettingsUpgrade()

        Me.KeyPreview = True

        'Load form window size and position
        FormWindowSettings.LoadSettings(True)

        ' A False result with an open connection still lets start-up continue.
        If appInitialise() = False Then
            'We are unable to initialise (probably due to an invalid database)
            ' or because creating a a database failed
            'So exit the program
            If PMDB.DatabaseState <> ConnectionState.Open Then
                ' Close passes through Main_FormClosing, which cancels this first close and runs
                ' the close tasks before closing again.
                Me.Close()
                Exit Sub
            End If
        End If


        'Lookup any stored primary keys so we do not have to call the database constantly
        PMDB.GetPKDefaults()

        Me.ResetAllStatuses()

        LoadSettings()

        LoadProcessDataIntoListView()

        ' Enabling the timer starts the per-tick scheduling and auto-check in timSecond_Tick.
        timSecond.Enabled = True

        ' The traffic worker loops until it is cancelled in Main_FormClosing; bgwLaunchAll starts
        ' the programs marked to launch on start off the UI thread, so start-up carries on
        ' meanwhile.
        Me.bgwNICTraffic.RunWorkerAsync()
        Me.bgwLaunchAll.RunWorkerAsync()

        Me.sysTray.Visible = True

        Me.bolFormIsLoaded = True

    End Sub

    Private Sub Main_LocationChanged(sender As Object, e As EventArgs) Handles MyBase.LocationChanged
        'If we have loaded the form, save the window settings so we know the new location
        If Me.bolFormIsLoaded Then Me.FormWindowSettings.SaveSettings(True)
    End Sub

    ''' <summary>
    ''' Minimising hides the form, leaving only the tray icon; mnuTrayOpen_Click and
    ''' sysTray_DoubleClick show it again.
    ''' </summary>
    Private Sub Main_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        On Error Resume Next
        If Me.WindowState = FormWindowState.Minimized Then Me.Hide()
    End Sub

    Private Sub Main_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        On Error Resume Next
        ' The form is minimised and hidden here, so the program starts in the tray only.
        ' The run-at-startup task starts the program with -min.
        If My.Settings.AlwaysMinimise = True OrElse My.Application.CommandLineArgs.Contains("-min") Then
            Me.WindowState = FormWindowState.Minimized
            Me.Hide()
        End If
    End Sub

    Private Sub Main_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        'If we have loaded the form, save the window settings so we know the new size
        If Me.bolFormIsLoaded Then Me.FormWindowSettings.SaveSettings(True)
    End Sub

#Region "           Background workers"

    ''' <summary>
    ''' The scheduler worker runs on every tick so it flags each minute's tasks early in that
    ''' minute. Checks and scheduled tasks run together once the counter reaches AutoCheckSeconds.
    ''' </summary>
    Private Sub timSecond_Tick(sender As Object, e As EventArgs) Handles timSecond.Tick

        Try

            If My.Settings.AutoCheck = True Then
                ' The scheduler worker is only started when idle, so at most one CheckAllSchedules
                ' runs at a time.
                If Me.bgwProcessScheduler.IsBusy = False Then
                    Me.bgwProcessScheduler.RunWorkerAsync()
                End If

                ' Example with AutoCheckSeconds = 30: the counter climbs from 0 to 30 over 30
                ' ticks, and the 31st tick resets it and starts the checker and the schedules
                ' worker, each only if it is idle.
                If Me.checkCount >= My.Settings.AutoCheckSeconds Then
                    Me.checkCount = 0
                    Me.SetStatusBarText("Performing checks...")
                    If Me.bgwProcessChecker.IsBusy = False Then Me.bgwProcessChecker.RunWorkerAsync()
                    If Me.bgwProcessSchedules.IsBusy = False Then Me.bgwProcessSchedules.RunWorkerAsync()
                Else
                    ' The countdown then shows AutoCheckSeconds minus the counter, padded to two
                    ' digits by D2, so 30 minus 25 shows as 05.
                    Me.checkCount += 1
                End If

                'Show time to next check
                Me.SetStatusBarText2("Check in " & (My.Settings.AutoCheckSeconds - Me.checkCount).ToString("D2") & " second(s)")
            Else
                ' With auto-check off neither the scheduler nor the checks run, so due tasks are
                ' neither flagged nor performed.
                Me.SetStatusBarText2("Auto-check off.")
            End If


        Catch Excep As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Runs CheckProcesses off the UI thread; its ReportProgress calls drive the ProgressChanged
    ''' handler below.
    ''' </summary>
    Private Sub bgwProcessChecker_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwProcessChecker.DoWork
        Try

            CheckProcesses()

        Catch Excep As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the UI thread once per checked row, so the list is reloaded as each status is
    ''' written.
    ''' </summary>
    Private Sub bgwProcessChecker_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgwProcessChecker.ProgressChanged
        SetStatusBarText("Performing checks (" & e.ProgressPercentage & "%)...")
        LoadProcessDataIntoListView()
    End Sub

    Private Sub bgwProcessChecker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgwProcessChecker.RunWorkerCompleted
        SetStatusBarText("Check completed.")
    End Sub


    ''' <summary>
    ''' Started on every tick by timSecond_Tick; CheckAllSchedules itself limits flagging to once
    ''' per minute.
    ''' </summary>
    Private Sub bgwProcessScheduler_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwProcessScheduler.DoWork
        Try

            CheckAllSchedules()

        Catch Excep As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Started with the checks every AutoCheckSeconds, so a flagged task can wait up to one check
    ''' cycle before it runs.
    ''' </summary>
    Private Sub bgwProcessSchedules_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwProcessSchedules.DoWork
        Try

            PerformScheduledTasks()

        Catch Excep As Exception

        End Try
    End Sub


    Private Sub mnuMainSettings_Click(sender As Object, e As EventArgs) Handles mnuMainSettings.Click
        My.Forms.Settings.ShowDialog()
    End Sub

    Private Sub mnuMainEdit_Click(sender As Object, e As EventArgs)
        ProcessEdit()
    End Sub

    Private Sub mnuContextEdit_Click(sender As Object, e As EventArgs) Handles mnuContextEdit.Click
        ProcessEdit()
    End Sub

    Private Sub mnuMainAdd_Click(sender As Object, e As EventArgs) Handles mnuMainAdd.Click
        ProcessAdd()
    End Sub

    Private Sub mnuContextAdd_Click(sender As Object, e As EventArgs)
        ProcessAdd()
    End Sub

    Private Sub mnuMainDelete_Click(sender As Object, e As EventArgs)
        ProcessDelete()
    End Sub

    Private Sub mnuContextDelete_Click(sender As Object, e As EventArgs) Handles mnuContextDelete.Click
        ProcessDelete()
    End Sub

    Private Sub mnuContextToggleState_Click(sender As Object, e As EventArgs) Handles mnuContextToggleState.Click
        ToggleState()
    End Sub

    ''' <summary>
    ''' DoubleClickBehavior 0 opens the editor and 1 starts the program; any other value does
    ''' nothing.
    ''' </summary>
    Private Sub lstProcesses_DoubleClick(sender As Object, e As EventArgs) Handles lstProcesses.DoubleClick
        Select Case My.Settings.DoubleClickBehavior
            Case 0 'Edit
                ProcessEdit()

            Case 1 'Start program
                ProcessStartNow()

        End Select
    End Sub

    Private Sub mnuMainRefresh_Click(sender As Object, e As EventArgs) Handles mnuMainRefresh.Click
        If Me.bgwProcessChecker.IsBusy = False Then Me.bgwProcessChecker.RunWorkerAsync()
    End Sub


    Private Sub mnuMainViewProcesses_Click(sender As Object, e As EventArgs) Handles mnuMainViewProcesses.Click
        My.Forms.ProcessList.Show()
    End Sub

    Private Sub mnuMainAutoCheck_Click(sender As Object, e As EventArgs) Handles mnuMainAutoCheck.Click
        InvertAutoCheck()
    End Sub

    Private Sub mnuContextStartNow_Click(sender As Object, e As EventArgs) Handles mnuContextStartNow.Click
        ProcessStartNow()
    End Sub

    ''' <summary>
    ''' Only one manual close runs at a time; the selected item's Tag, its Processes ID, is passed
    ''' to the worker as its argument.
    ''' </summary>
    Private Sub mnuContextStopNow_Click(sender As Object, e As EventArgs) Handles mnuContextStopNow.Click
        If Me.bgwKillProcessManual.IsBusy = False Then
            If Me.lstProcesses.SelectedItems.Count <> 0 Then
                Me.bgwKillProcessManual.RunWorkerAsync(Me.lstProcesses.SelectedItems(0).Tag)
            End If
        Else
            MsgBox("Another program is currently being closed. Please wait for that to finish before closing another.", MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Runs off the UI thread; the grace period is multiplied by 1000 as in PerformScheduledTasks,
    ''' so 10 becomes 10000.
    ''' </summary>
    Private Sub bgwKillProcessManual_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwKillProcessManual.DoWork
        Try


            Dim strPath As String = PMDB.GetRecordStringFromID("Processes", "ID", e.Argument, "Path", True)
            Dim intGracePeriod As Integer = PMDB.GetProcessGracePeriod(e.Argument) * 1000
            Dim bolMatchTitle As Boolean = PMDB.GetRecordBooleanFromID("Processes", "ID", e.Argument, "MatchWindowTitle", False)
            Dim strWindowTitle As String = PMDB.GetRecordStringFromID("Processes", "ID", e.Argument, "WindowTitle", False)

            ProcessManip.KillProcess(strPath, intGracePeriod, bolMatchTitle, strWindowTitle)


        Catch Excep As Exception
            MsgBox("Error stopping program: " & Excep.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

    ''' <summary>
    ''' UserState carries the status text passed with each ReportProgress call in
    ''' PerformScheduledTasks.
    ''' </summary>
    Private Sub bgwProcessSchedules_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgwProcessSchedules.ProgressChanged
        Me.SetStatusBarText(e.UserState)
    End Sub

    ''' <summary>
    ''' Samples traffic about once a second until cancellation is requested. Progress 0 means new
    ''' figures are ready in NICMonitor, 1 means no NIC is chosen in settings. The below-threshold
    ''' counter only grows while a threshold action is set and the download figure stays under
    ''' ThreshDL; any sample at or above it resets the count.
    ''' </summary>
    Private Sub bgwNICTraffic_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwNICTraffic.DoWork
        Do While Me.bgwNICTraffic.CancellationPending = False
            'Perform NIC traffic analysis and action
            If My.Settings.NIC <> "" Then
                NICMonitor.GetNICTraffic(NICMonitor.bytesUL, NICMonitor.bytesDL)
                Me.bgwNICTraffic.ReportProgress(0)
                If NICMonitor.bytesDL < My.Settings.ThreshDL And My.Settings.ThresholdAction <> 0 Then
                    NICMonitor.intBelowThresholdCount = NICMonitor.intBelowThresholdCount + 1
                Else
                    NICMonitor.intBelowThresholdCount = 0
                End If
                ' Example with ThresholdMaxSeconds = 60: sixty samples in a row under the
                ' threshold, about a minute given the one-second sleep, trigger the action, and
                ' the counter restarts at 0 so the action is not repeated on the next sample.
                If NICMonitor.intBelowThresholdCount >= My.Settings.ThresholdMaxSeconds Then
                    'Perform threshold action
                    NICMonitor.intBelowThresholdCount = 0
                    Select Case My.Settings.ThresholdAction
                        Case 0 'Do nothing

                        Case 1 'Shutdown computer
                            NICMonitor.ShutdownComputer()

                        Case 2 'Logoff current user
                            NICMonitor.LogOffComputer()

                        Case 3 'Hibernate computer
                            NICMonitor.HibernateComputer()

                        Case 4 'Sleep computer
                            NICMonitor.SleepComputer()


                    End Select
                End If
            Else
                Me.bgwNICTraffic.ReportProgress(1)
            End If
            ' Skipping the sleep once cancellation is pending lets the loop end without a final
            ' one-second wait.
            If Me.bgwNICTraffic.CancellationPending = False Then System.Threading.Thread.Sleep(1000)
        Loop
    End Sub

    ''' <summary>
    ''' Runs on the UI thread and shows the latest figures. NicScale only picks the unit label; the
    ''' numbers are shown as they are, formatted by strFormat N2 to two decimals, so 1234.5 shows as
    ''' 1,234.50 under an English culture.
    ''' </summary>
    Private Sub bgwNICTraffic_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgwNICTraffic.ProgressChanged
        Dim strAction As String

        With e
            If .ProgressPercentage = 0 Then
                Select Case My.Settings.NicScale
                    Case 0 'Mbits

                        Me.stsBarDown.Text = NICMonitor.bytesDL.ToString(Me.strFormat) & " MBits"
                        Me.stsBarUp.Text = NICMonitor.bytesUL.ToString(Me.strFormat) & " MBits"

                    Case 1 'MBytes

                        Me.stsBarDown.Text = NICMonitor.bytesDL.ToString(Me.strFormat) & " MBytes"
                        Me.stsBarUp.Text = NICMonitor.bytesUL.ToString(Me.strFormat) & " MBytes"

                End Select

                ' Red marks a download figure under the threshold and green one at or above it;
                ' the colour follows the threshold even when no action is set.
                If NICMonitor.bytesDL < My.Settings.ThreshDL Then
                    Me.stsBarDown.ForeColor = Color.DarkRed
                Else
                    Me.stsBarDown.ForeColor = Color.DarkGreen
                End If

                Select Case My.Settings.ThresholdAction
                    Case 0 'Do nothing
                        strAction = ""

                    Case 1 'Shutdown computer
                        strAction = "Shutdown"

                    Case 2 'Logoff current user
                        strAction = "Log-off"

                    Case 3 'Hibernate computer
                        strAction = "Hibernate"

                    Case 4 'Sleep computer
                        strAction = "Sleep"

                End Select

                ' The bar shows how far the count has gone towards ThresholdMaxSeconds: 15 of 60
                ' gives 25. A value outside the bar's range raises an error that is shown in a
                ' message box, and the bar is set back to 0.
                If NICMonitor.intBelowThresholdCount > 0 And My.Settings.ThresholdAction > 0 Then
                    Try

                        Me.stsBarAction.Text = strAction & ":"
                        Me.stsBarProgress.Value = (NICMonitor.intBelowThresholdCount / My.Settings.ThresholdMaxSeconds) * 100

                    Catch Excep As Exception
                        MsgBox(Excep.Message)
                        Me.stsBarProgress.Value = 0
                    End Try
                Else
                    ' Busy... shows that an action is armed but traffic is currently at or above
                    ' the threshold.
                    If My.Settings.ThresholdAction > 0 Then
                        Me.stsBarAction.Text = "Busy..."
                        Me.stsBarProgress.Value = 0
                    Else
                        Me.stsBarAction.Text = ""
                        Me.stsBarProgress.Value = 0
                    End If

                End If
            Else
                Me.stsBarDown.Text = "Please select NIC"
                Me.stsBarUp.Text = "-"
                Me.stsBarAction.Text = ""
                Me.stsBarProgress.Value = 0
            End If

        End With
    End Sub

#End Region

    Private Sub lstProcesses_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstProcesses.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Moves and sizes the selected program's running window to its stored bounds on demand, with
    ''' the same handle lookup CheckProcesses uses; a message is shown when no window is found.
    ''' </summary>
    Private Sub mnuContextWindowSize_Click(sender As Object, e As EventArgs) Handles mnuContextWindowSize.Click
        Dim strPath As String
        Dim strWindowTitle As String
        Dim bolMatchWindowTitle As Boolean
        Dim rectPosition As Rectangle

        Try

            If Me.lstProcesses.SelectedItems.Count <> 0 Then
                strPath = PMDB.GetRecordStringFromID("Processes", "ID", Me.lstProcesses.SelectedItems(0).Tag, "Path", True)
                rectPosition.X = PMDB.GetRecordStringFromID("Processes", "ID", Me.lstProcesses.SelectedItems(0).Tag, "WindowLeft", True)
                rectPosition.Y = PMDB.GetRecordStringFromID("Processes", "ID", Me.lstProcesses.SelectedItems(0).Tag, "WindowTop", True)
                rectPosition.Width = PMDB.GetRecordStringFromID("Processes", "ID", Me.lstProcesses.SelectedItems(0).Tag, "WindowWidth", True)
                rectPosition.Height = PMDB.GetRecordStringFromID("Processes", "ID", Me.lstProcesses.SelectedItems(0).Tag, "WindowHeight", True)

                bolMatchWindowTitle = PMDB.GetRecordBooleanFromID("Processes", "ID", Me.lstProcesses.SelectedItems(0).Tag, "MatchWindowTitle", False)
                strWindowTitle = PMDB.GetRecordStringFromID("Processes", "ID", Me.lstProcesses.SelectedItems(0).Tag, "WindowTitle", False)

                Dim prcWindow As IntPtr = ProcessManip.GetProcessHandle(strPath, bolMatchWindowTitle, strWindowTitle)
                If prcWindow <> IntPtr.Zero Then
                    WindowManip.SetWindowPosAndSize2(prcWindow, rectPosition.X, rectPosition.Y, rectPosition.Width, rectPosition.Height)
                Else
                    MsgBox("Error setting window position and size: Window not found.", MsgBoxStyle.Exclamation)
                End If
            End If

        Catch Excep As Exception
            MsgBox("Error setting window position and size: " & Excep.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

    Private Sub bgwLaunchAll_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwLaunchAll.DoWork
        ' Launch all processes specified to launch on start
        PMDB.LaunchAll(PMData.LaunchCloseType.onlySpecified)

    End Sub

    ''' <summary>
    ''' Started by Main_FormClosing; its completion handler closes the form.
    ''' </summary>
    Private Sub bgwCloseOnClose_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwCloseOnClose.DoWork
        ' If necessary, close all specified processes
        PMDB.CloseAll(PMData.LaunchCloseType.onlySpecified)
    End Sub

    Private Sub bgwCloseOnClose_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgwCloseOnClose.RunWorkerCompleted
        ' Mono ignores Close on a disabled form, and FormClosing disabled it for the close tasks.
        Me.Enabled = True
        ' Close re-enters Main_FormClosing, which now lets the close proceed because
        ' bolPerformingCloseOnClose is True.
        Me.Close()
    End Sub

    ''' <summary>
    ''' intBatchValue is read from the shared field, which the menu handler sets just before
    ''' starting this worker.
    ''' </summary>
    Private Sub bgwBatchLaunchManual_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwBatchLaunchManual.DoWork
        ' Launch the selected batch of processes
        PMDB.LaunchAll(Me.intBatchValue)

    End Sub

    ''' <summary>
    ''' Reads the same shared intBatchValue field as the launch worker, set by the close menu
    ''' handler just before the start.
    ''' </summary>
    Private Sub bgwBatchCloseManual_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwBatchCloseManual.DoWork
        ' Close the selected batch of processes
        PMDB.CloseAll(Me.intBatchValue)

    End Sub


#End Region

#End Region

#Region "   Form declarations"

    ''' <summary>
    ''' False until the first close request; once True, Main_FormClosing lets the form close instead
    ''' of starting the close tasks again.
    ''' </summary>
    Private bolPerformingCloseOnClose As Boolean = False

    ''' <summary>
    ''' Which batch the manual launch and close workers act on. The Batch menu handlers set it only
    ''' while the matching worker is idle, right before starting it, and both workers share this one
    ''' field.
    ''' </summary>
    Dim intBatchValue As PMData.LaunchCloseType = PMData.LaunchCloseType.onlySpecified

#End Region


    ''' <summary>
    ''' Each Batch menu handler ignores the click while its worker is busy, since a running
    ''' BackgroundWorker cannot be started again.
    ''' </summary>
    Private Sub mnuMainBatchLaunchSpecified_Click(sender As Object, e As EventArgs) Handles mnuMainBatchLaunchSpecified.Click
        If Me.bgwBatchLaunchManual.IsBusy = False Then
            Me.intBatchValue = PMData.LaunchCloseType.onlySpecified
            Me.bgwBatchLaunchManual.RunWorkerAsync()
        End If
    End Sub

    Private Sub mnuMainBatchLaunchEnabled_Click(sender As Object, e As EventArgs) Handles mnuMainBatchLaunchEnabled.Click
        If Me.bgwBatchLaunchManual.IsBusy = False Then
            Me.intBatchValue = PMData.LaunchCloseType.onlyEnabled
            Me.bgwBatchLaunchManual.RunWorkerAsync()
        End If
    End Sub

    Private Sub mnuMainBatchLaunchAll_Click(sender As Object, e As EventArgs) Handles mnuMainBatchLaunchAll.Click
        If Me.bgwBatchLaunchManual.IsBusy = False Then
            Me.intBatchValue = PMData.LaunchCloseType.onlyAll
            Me.bgwBatchLaunchManual.RunWorkerAsync()
        End If
    End Sub

    Private Sub mnuMainBatchCloseSpecified_Click(sender As Object, e As EventArgs) Handles mnuMainBatchCloseSpecified.Click
        If Me.bgwBatchCloseManual.IsBusy = False Then
            Me.intBatchValue = PMData.LaunchCloseType.onlySpecified
            Me.bgwBatchCloseManual.RunWorkerAsync()
        End If
    End Sub

    Private Sub mnuMainBatchCloseEnabled_Click(sender As Object, e As EventArgs) Handles mnuMainBatchCloseEnabled.Click
        If Me.bgwBatchCloseManual.IsBusy = False Then
            Me.intBatchValue = PMData.LaunchCloseType.onlyEnabled
            Me.bgwBatchCloseManual.RunWorkerAsync()
        End If
    End Sub

    Private Sub mnuMainBatchCloseAll_Click(sender As Object, e As EventArgs) Handles mnuMainBatchCloseAll.Click
        If Me.bgwBatchCloseManual.IsBusy = False Then
            Me.intBatchValue = PMData.LaunchCloseType.onlyAll
            Me.bgwBatchCloseManual.RunWorkerAsync()
        End If
    End Sub

    Private Sub mnuMainHelp_Click(sender As Object, e As EventArgs) Handles mnuMainHelp.Click
        My.Forms.frmHelp.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows the hidden form again, restores it from minimised and brings it to the front;
    ''' sysTray_DoubleClick does the same.
    ''' </summary>
    Private Sub mnuTrayOpen_Click(sender As Object, e As EventArgs) Handles mnuTrayOpen.Click
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.Activate()
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Goes through Main_FormClosing, so the close tasks still run before the program exits.
    ''' </summary>
    Private Sub mnuTrayClose_Click(sender As Object, e As EventArgs) Handles mnuTrayClose.Click
        Me.Close()
    End Sub

    Private Sub sysTray_DoubleClick(sender As Object, e As EventArgs) Handles sysTray.DoubleClick
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.Activate()
        Me.BringToFront()
    End Sub

    Private Sub mnuMainBatchLaunchFavourites_Click(sender As Object, e As EventArgs) Handles mnuMainBatchLaunchFavourites.Click
        If Me.bgwBatchLaunchManual.IsBusy = False Then
            Me.intBatchValue = PMData.LaunchCloseType.onlyFavourite
            Me.bgwBatchLaunchManual.RunWorkerAsync()
        End If
    End Sub

    Private Sub mnuMainBatchCloseFavourites_Click(sender As Object, e As EventArgs) Handles mnuMainBatchCloseFavourites.Click
        If Me.bgwBatchCloseManual.IsBusy = False Then
            Me.intBatchValue = PMData.LaunchCloseType.onlyFavourite
            Me.bgwBatchCloseManual.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Opens Explorer with the program file selected; when the file no longer exists the folder it
    ''' was in is opened instead. The quotes keep a path with spaces as one argument.
    ''' </summary>
    Private Sub mnuContextBrowse_Click(sender As Object, e As EventArgs) Handles mnuContextBrowse.Click
        Dim strPath As String
        Dim strDir As String

        Try

            If Me.lstProcesses.SelectedItems.Count <> 0 Then
                strPath = PMDB.GetRecordStringFromID("Processes", "ID", Me.lstProcesses.SelectedItems(0).Tag, "Path", True)
                strDir = Path.GetDirectoryName(strPath)

                If File.Exists(strPath) = True Then
                    Process.Start("explorer", "/select,""" & strPath & """")
                Else
                    Process.Start("explorer", """" & strDir & """")
                End If
            End If

        Catch Excep As Exception
            MsgBox("Error browsing to file path: " & Err.Description, MsgBoxStyle.Critical)

        End Try
    End Sub

    ''' <summary>
    ''' Same as the F5 key and the main Refresh item: a check starts only when none is already
    ''' running.
    ''' </summary>
    Private Sub mnuTrayRefresh_Click(sender As Object, e As EventArgs) Handles mnuTrayRefresh.Click
        If Me.bgwProcessChecker.IsBusy = False Then Me.bgwProcessChecker.RunWorkerAsync()
    End Sub

End Class
