' Wraps the program's SQLite database: it creates the file and schema, hands out new primary keys,
' and reads and updates the Processes and ScheduledTasks tables. Queries are built as strings and
' run either through the inherited ExecuteSQL or through a command and adapter pair prepared by
' _connectDBObjects, whose results are filled into a DataSet and walked row by row. GetPKDefaults
' must run before GetNewProcessID or GetNewTaskID so the two shared key counters start from the
' stored keys. Selected rows drive launching and closing through ProcessManip, and results are
' pushed into ListViews, the tray menu and the detail forms.
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Diagnostics
Imports ProcessMan.SQLLiteDatabase
Imports ProcessMan.SQLLiteShared

Public Class PMData
    Inherits SQLLiteDatabase

    ''' <summary>
    ''' Counters behind GetNewProcessID and GetNewTaskID. They stay at 0 until GetPKDefaults seeds
    ''' them, and each read of those properties advances them by one.
    ''' </summary>
    Private _lngProcessID As Long = 0
    Private _lngTaskID As Long = 0

    ''' <summary>
    ''' Picks which Processes rows LaunchAll and CloseAll act on. Every option except onlyAll also
    ''' requires Enabled = 1, and onlySpecified means LaunchOnStart when launching but CloseOnClose
    ''' when closing.
    ''' </summary>
    Public Enum LaunchCloseType
        onlySpecified
        onlyEnabled
        onlyAll
        onlyFavourite
    End Enum

#Region "Core database manipulation"

    ''' <summary>
    ''' Returns True both when the file already exists, leaving it untouched, and when a new empty
    ''' file is created. Any exception, such as a bad path, is swallowed and turns into False.
    ''' </summary>
    Public Function CreateDatabase(ByVal Filename As String) As Boolean
        ' Create a database
        Try
            If System.IO.File.Exists(Filename) = True Then
                Return True
            Else
                SQLiteConnection.CreateFile(Filename)
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the schema on a fresh database. Each statement runs on its own, so if one fails the
    ''' tables made before it stay in place and the method returns False.
    ''' </summary>
    Public Function CreateDatabaseTables() As Boolean
        Dim strSQL As String = ""
        ' Create database tables
        Try
            ' Version database
            strSQL = "CREATE TABLE Database(Version STRING );"
            ExecuteSQL(strSQL, True)

            ' Records the program version in the single-row Database table.
            strSQL = "INSERT INTO [Database] ([Version]) VALUES (""" & Common.ProgVersion(False) & """);"
            ExecuteSQL(strSQL, True)

            ' Database tables
            strSQL = "CREATE TABLE Processes(ID INTEGER PRIMARY KEY, Name STRING NOT NULL, Path STRING NOT NULL, Status STRING DEFAULT """
            ' The column defaults are assembled by concatenating literal values into the
            ' statement. GracePeriod defaults to 2, Enabled to 1, and every other flag defaults to
            ' 0.
            strSQL = strSQL & "" & """, LastUp STRING NOT NULL DEFAULT """ & "" & """, LastDown STRING NOT NULL DEFAULT """ & ""
            strSQL = strSQL & """, Enabled BOOLEAN NOT NULL DEFAULT " & 1 & ", AutoRestart BOOLEAN NOT NULL DEFAULT " & 0
            strSQL = strSQL & ", GracePeriod INTEGER NOT NULL DEFAULT " & 2 & ", Commands STRING DEFAULT """ & ""
            strSQL = strSQL & """, WindowState INTEGER DEFAULT " & 0 & ", WindowLeft INTEGER DEFAULT " & 0 & ", WindowTop INTEGER DEFAULT " & 0
            strSQL = strSQL & ", WindowWidth INTEGER DEFAULT " & 0 & ", WindowHeight INTEGER DEFAULT " & 0 & ", WindowMove BOOLEAN NOT NULL DEFAULT " & 0
            strSQL = strSQL & ", WindowMoveCheck BOOLEAN NOT NULL DEFAULT " & 0 & ", LaunchOnStart BOOLEAN NOT NULL DEFAULT " & 0 & ", CloseOnClose BOOLEAN NOT NULL DEFAULT " & 0
            strSQL = strSQL & ", MatchWindowTitle BOOLEAN NOT NULL DEFAULT " & 0 & ", WindowTitle STRING NOT NULL DEFAULT """ & ""
            strSQL = strSQL & """, Favourite BOOLEAN NOT NULL DEFAULT " & 0 & ");"
            ExecuteSQL(strSQL, True)

            strSQL = "CREATE TABLE Tasks(ID INTEGER PRIMARY KEY, Name STRING NOT NULL );"
            ExecuteSQL(strSQL, True)

            ' Each scheduled task links one process to one task type through the Process and Task
            ' foreign keys. A new row defaults to 12:00 and enabled.
            strSQL = "CREATE TABLE ScheduledTasks(ID INTEGER PRIMARY KEY, Process INTEGER NOT NULL, Task INTEGER NOT NULL, Enabled BOOLEAN NOT NULL DEFAULT "
            strSQL = strSQL & 1 & ", Hour INTEGER NOT NULL DEFAULT " & 12 & ", Minute INTEGER NOT NULL DEFAULT " & 0 & ", ScheduledForTask BOOLEAN NOT NULL DEFAULT "
            strSQL = strSQL & 0 & ", CommandLine STRING DEFAULT """ & "" & """, FOREIGN KEY(Process) REFERENCES Processes(ID), FOREIGN KEY(Task) REFERENCES Tasks(ID) );"
            ExecuteSQL(strSQL, True)

            ' Task IDs 1, 2 and 3 are fixed here. LoadProcessTasksIntoListView maps these IDs to
            ' icons, and TaskAdd uses 1 as the type for a new task.
            strSQL = "INSERT INTO [Tasks] ([ID], [Name]) VALUES (1, """ & "Restart" & """);"
            ExecuteSQL(strSQL, True)

            strSQL = "INSERT INTO [Tasks] ([ID], [Name]) VALUES (2, """ & "Close" & """);"
            ExecuteSQL(strSQL, True)

            strSQL = "INSERT INTO [Tasks] ([ID], [Name]) VALUES (3, """ & "Start" & """);"
            ExecuteSQL(strSQL, True)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Seeds both key counters from GetLastPrimaryKeyValue. This must run before any new ID is
    ''' requested, or the counters start at 0 and hand out 1, 2 and so on, which may collide with
    ''' stored keys.
    ''' </summary>
    Public Sub GetPKDefaults()
        ' Retrieve default values for the PKs
        Try
            _lngProcessID = GetLastPrimaryKeyValue("Processes", "ID", False)
            _lngTaskID = GetLastPrimaryKeyValue("ScheduledTasks", "ID", False)
        Catch ex As Exception
            MsgBox("Error initialising primary keys. Please restart the program.", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Each read has a side effect: it advances the counter and returns the new value. If the
    ''' counter was seeded with 5, the first read returns 6 and the next returns 7, so only read
    ''' this when a row will actually be inserted.
    ''' </summary>
    Public ReadOnly Property GetNewProcessID() As Long
        Get
            _lngProcessID += 1
            GetNewProcessID = _lngProcessID
        End Get
    End Property

    ''' <summary>
    ''' Works the same way as GetNewProcessID, but for ScheduledTasks keys.
    ''' </summary>
    Public ReadOnly Property GetNewTaskID() As Long
        Get
            _lngTaskID += 1
            GetNewTaskID = _lngTaskID
        End Get
    End Property

    ''' <summary>
    ''' Selects the matching Processes rows and starts each one through ProcessManip.StartProcess,
    ''' passing its path, command line and window settings. Any failure shows one message box and
    ''' stops the remaining launches.
    ''' </summary>
    Public Sub LaunchAll(ByVal launchWhat As LaunchCloseType)
        ' Launch all enabled programs or all programs, depending on launchType
        Dim theDataSet As New DataSet
        ' The command and adapter are typed As Object, so CommandText, SelectCommand and Fill are
        ' bound at run time on whatever _connectDBObjects leaves in them.
        Dim dbCommand As Object = -1
        Dim dbAdapter As Object = -1
        Dim lngPos As Long
        Dim theSQL As String

        Try
            _connectDBObjects(dbCommand, dbAdapter)

            ' Get the data
            Select Case launchWhat
                Case LaunchCloseType.onlySpecified
                    theSQL = "SELECT * FROM Processes WHERE LaunchOnStart = 1 AND Enabled = 1;"

                Case LaunchCloseType.onlyEnabled
                    theSQL = "SELECT * FROM Processes WHERE Enabled = 1;"

                Case LaunchCloseType.onlyAll
                    theSQL = "SELECT * FROM Processes;"

                Case LaunchCloseType.onlyFavourite
                    theSQL = "SELECT * FROM Processes WHERE Favourite = 1 AND Enabled = 1;"

            End Select
            ' This runs after the Select Case, so theSQL must hold one of the four queries. An
            ' enum value outside them would reach this line without a query.
            dbCommand.CommandText = theSQL
            dbAdapter.SelectCommand = dbCommand

            dbAdapter.Fill(theDataSet, "theData")

            ' Loop round the records and launch each process
            With theDataSet.Tables("theData")
                For lngPos = 0 To .Rows.Count - 1
                    With .Rows(lngPos)
                        ' Row values are passed straight through as Objects, so each one must suit
                        ' the matching StartProcess parameter at run time.
                        ProcessManip.StartProcess(.Item("Path"), .Item("Commands"), .Item("WindowState"), .Item("WindowMove"), .Item("WindowLeft"), .Item("WindowTop"), .Item("WindowWidth"), .Item("WindowHeight"), .Item("MatchWindowTitle"), .Item("WindowTitle"))
                    End With
                Next lngPos
            End With
        Catch ex As Exception
            MsgBox("Error launching all: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        ' This is reached after both success and a caught error, so the references are always
        ' dropped.
        dbAdapter = Nothing
        dbCommand = Nothing

    End Sub

    ''' <summary>
    ''' Mirrors LaunchAll, but for each selected row it asks ProcessManip.KillProcess to close the
    ''' program, passing the row's grace period and title-matching settings.
    ''' </summary>
    Public Sub CloseAll(ByVal closeWhat As LaunchCloseType)
        Dim theDataSet As New DataSet
        Dim dbCommand As Object = -1
        Dim dbAdapter As Object = -1
        Dim lngPos As Long
        Dim theSQL As String
        Dim intGracePeriod As Integer

        Try
            _connectDBObjects(dbCommand, dbAdapter)

            ' Get the data
            Select Case closeWhat
                Case LaunchCloseType.onlySpecified
                    theSQL = "SELECT * FROM Processes WHERE CloseOnClose = 1 AND Enabled = 1;"

                Case LaunchCloseType.onlyEnabled
                    theSQL = "SELECT * FROM Processes WHERE Enabled = 1;"

                Case LaunchCloseType.onlyAll
                    theSQL = "SELECT * FROM Processes;"

                Case LaunchCloseType.onlyFavourite
                    theSQL = "SELECT * FROM Processes WHERE Favourite = 1 AND Enabled = 1;"

            End Select
            dbCommand.CommandText = theSQL
            dbAdapter.SelectCommand = dbCommand

            dbAdapter.Fill(theDataSet, "theData")

            ' Loop round the records and close each process
            With theDataSet.Tables("theData")
                For lngPos = 0 To .Rows.Count - 1
                    With .Rows(lngPos)
                        Dim strPath As String = .Item("Path")
                        ' The stored grace period is scaled by 1000, so the column default of 2 is
                        ' passed as 2000.
                        intGracePeriod = .Item("GracePeriod") * 1000
                        ProcessManip.KillProcess(strPath, intGracePeriod, .Item("MatchWindowTitle"), .Item("WindowTitle"))
                    End With
                Next lngPos
            End With
        Catch ex As Exception
            MsgBox("Error closing all: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        dbAdapter = Nothing
        dbCommand = Nothing

    End Sub

    ''' <summary>
    ''' Returns the stored GracePeriod unscaled, unlike CloseAll, which multiplies it by 1000. It
    ''' returns -1 when the ID matches no row or more than one, or when the query throws.
    ''' </summary>
    Public Function GetProcessGracePeriod(ByVal theProcessID As Long) As Integer
        Dim theSQL As String
        Dim resultSet As DataSet = New DataSet
        Dim dbCommand As Object = -1
        Dim dbAdapter As Object = -1

        ' This call sits outside the Try, so an exception thrown while preparing the objects
        ' reaches the caller instead of producing -1.
        Call _connectDBObjects(dbCommand, dbAdapter)

        ' Default return value in case something goes wrong
        GetProcessGracePeriod = -1

        Try
            theSQL = "SELECT [GracePeriod] FROM [Processes] WHERE ([ID]=" & theProcessID & ")"
            dbCommand.CommandText = theSQL

            dbAdapter.SelectCommand = dbCommand

            dbAdapter.Fill(resultSet, "theData")

            With resultSet.Tables("theData")
                ' If data is found then get the correct value
                If .Rows.Count = 1 Then
                    GetProcessGracePeriod = .Rows(0).Item("GracePeriod")
                Else
                    ' If data cannot be retrieved return a default value
                End If
            End With

            dbAdapter = Nothing
            dbCommand = Nothing

        Catch ex As Exception
            dbAdapter = Nothing
            dbCommand = Nothing
        Finally
            ' Runs on every call, whether or not the query succeeded.
            GC.Collect()
        End Try
    End Function

    ''' <summary>
    ''' Flips the Enabled flag by reading it and then writing its opposite as 0 or 1. This takes two
    ''' separate statements, so two overlapping toggles on the same row can cancel each other out.
    ''' </summary>
    Public Sub ToggleTaskState(ByVal lngTaskID As Long)
        Dim theSQL, newState As String

        Try
            If GetRecordBooleanFromID("ScheduledTasks", "ID", lngTaskID, "Enabled", False) = True Then
                newState = "0"
            Else
                newState = "1"
            End If

            theSQL = "UPDATE [ScheduledTasks] SET [Enabled] = " & newState & " WHERE ([ID]=" & lngTaskID & ")"

            Call ExecuteSQL(theSQL, True)

        Catch ex As Exception
            MsgBox("Error toggling state: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Works like ToggleTaskState, but on the Processes table.
    ''' </summary>
    Public Sub ToggleState(ByVal lngProcessID As Long)
        Dim theSQL, newState As String

        Try
            If GetRecordBooleanFromID("Processes", "ID", lngProcessID, "Enabled", False) = True Then
                newState = "0"
            Else
                newState = "1"
            End If

            theSQL = "UPDATE [Processes] SET [Enabled] = " & newState & " WHERE ([ID]=" & lngProcessID & ")"

            Call ExecuteSQL(theSQL, True)

        Catch ex As Exception
            MsgBox("Error toggling state: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts a disabled placeholder row at once, named after the file without its extension, then
    ''' opens ProgramDetail on it through gblSQL so the user can finish the record.
    ''' </summary>
    Public Sub ProcessAdd(ByVal strFileName As String, Optional ByVal strWindowTitle As String = "")
        ' Quick add program menu option has been selected
        Try
            Dim theSQL As String
            Dim theNewID As Long

            ' Consumes the next key. Even if the insert below fails, that value is not reused.
            theNewID = GetNewProcessID

            ' Add a new program to the database
            theSQL = "INSERT INTO [Processes] ( [ID], [Name], [Path], [Status], [LastUp], [LastDown], [Enabled], [AutoRestart], [GracePeriod], [WindowTitle] ) VALUES ( " & theNewID & ", '" & Replace(System.IO.Path.GetFileNameWithoutExtension(strFileName), "'", "''") & "', '" & Replace(strFileName, "'", "''") & "', '-', '', '', 0, 0, 2, '" & Replace(strWindowTitle, "'", "''") & "')"
            Call ExecuteSQL(theSQL, True)

            ' gblSQL is set before the form is shown, so the form can locate the new row.
            gblSQL = "SELECT * FROM [Processes] WHERE [Processes].[ID]=" & theNewID & ";"

            ProgramDetail.Show()
            ProgramDetail.Focus()
            ProgramDetail.addRecord = True
            ProgramDetail.lblTitle.Text = ProgramDetail.lblTitle.Text & " (Add New Record)"

            ProgramDetail.GetWindowDetails()

            ' The checkbox is ticked on the form, while the row just inserted still holds Enabled
            ' = 0.
            ProgramDetail.chkEnabled.Checked = True

        Catch ex As Exception
            MsgBox("Error adding program: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts a disabled task of type 1 at 12:00 for the given process, then opens TaskDetail on
    ''' it through gblSQL, in the same order of steps as ProcessAdd.
    ''' </summary>
    Public Sub TaskAdd(ByVal intProcessID As Integer)
        ' Add new scheduled task
        Try
            Dim theSQL As String
            Dim theNewID As Long

            theNewID = GetNewTaskID

            ' Add a new task to the database
            theSQL = "INSERT INTO [ScheduledTasks] ( [ID], [Process], [Task], [Enabled], [Hour], [Minute], [ScheduledForTask]) VALUES ( " & theNewID & ", " & intProcessID & ", 1, 0,12, 0, 0)"
            Call ExecuteSQL(theSQL, True)

            gblSQL = "SELECT * FROM [ScheduledTasks] WHERE [ScheduledTasks].[ID]=" & theNewID & ";"

            TaskDetail.Show()
            TaskDetail.Focus()
            TaskDetail.addRecord = True
            TaskDetail.lblTitle.Text = TaskDetail.lblTitle.Text & " (Add New Record)"

            TaskDetail.chkEnabled.Checked = True

        Catch ex As Exception
            MsgBox("Error adding task: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Any answer except No goes ahead with the deletion, and DefaultButton2 makes No the
    ''' pre-selected button. The name lookup runs outside the Try, so an error there reaches the
    ''' caller before any prompt appears.
    ''' </summary>
    Public Sub ProcessDelete(ByVal theProcessID As Long)
        Dim theSQL As String
        Dim strProgramName As String

        ' Get name of selected process
        strProgramName = GetRecordStringFromID("Processes", "ID", theProcessID, "Name", True)

        ' Make sure the user wants to delete the process
        If MsgBox("Are you sure you want to delete the selected program '" & strProgramName & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Are you sure?") <> MsgBoxResult.No Then
            ' Scheduled tasks are deleted before their process so that no ScheduledTasks row is
            ' left pointing at a missing Processes ID.
            Try
                ' Remove associated tasks
                theSQL = "DELETE FROM [ScheduledTasks] WHERE [Process]=" & theProcessID & ";"
                Call ExecuteSQL(theSQL, True)

                ' Remove program
                theSQL = "DELETE FROM [Processes] WHERE [ID]=" & theProcessID & ";"
                Call ExecuteSQL(theSQL, True)

                ' Refresh tray menu favourite programs
                Main.ClearTrayContextMenu()

                ' Refresh program listview
                Main.LoadProcessDataIntoListView()

            Catch ex As Exception
                MsgBox("Error deleting program: " & ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Deletes one ScheduledTasks row after confirmation. Any answer except No counts as consent.
    ''' </summary>
    Public Sub TaskDelete(ByVal theTaskID As Long)
        Dim theSQL As String

        ' Make sure the user wants to delete the task
        If MsgBox("Are you sure you want to delete the selected task?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Are you sure?") <> MsgBoxResult.No Then
            Try
                ' Remove task
                theSQL = "DELETE FROM [ScheduledTasks] WHERE [ID]=" & theTaskID & ";"
                Call ExecuteSQL(theSQL, True)

                ' Refresh program listview
                Main.LoadProcessDataIntoListView()

            Catch ex As Exception
                MsgBox("Error deleting task: " & ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills the list view with a process's scheduled tasks, ordered by time of day. It returns the
    ''' row count, or 0 on an error. Any selection by index is kept across the reload.
    ''' </summary>
    Public Function LoadProcessTasksIntoListView(ByRef theListView As ListView, ByVal intProcessID As Integer, Optional ByVal autoSizeColumns As Boolean = True, Optional ByVal displayErrorMessage As Boolean = True) As Long
        Dim theSQL As String
        Dim resultSet As DataSet = New DataSet
        Dim dbCommand As Object = -1
        Dim dbAdapter As Object = -1
        Dim itmX() As ListViewItem
        Dim lngCount, lngPos As Long
        Dim lngSelectedItemIndex As Integer

        Call _connectDBObjects(dbCommand, dbAdapter)

        Try
            ' Return the number of records returned
            LoadProcessTasksIntoListView = 0

            ' Get the current selected item in the listview
            If theListView.Items.Count > 0 Then
                ' The index is read only when exactly one item is selected. Otherwise it stays 0,
                ' so after the reload the first row is selected.
                If theListView.SelectedItems.Count = 1 Then
                    lngSelectedItemIndex = theListView.SelectedItems(0).Index
                End If
            End If

            ' Both joined tables have an ID column. The DataSet keeps ScheduledTasks.ID as "ID"
            ' and names the Tasks ID "ID1", which the icon code below reads.
            theSQL = "SELECT * FROM [ScheduledTasks] INNER JOIN [Tasks] ON [Tasks].[ID] = [ScheduledTasks].[Task] WHERE [Process]=" & intProcessID & " ORDER BY [Hour], [Minute]"
            dbCommand.CommandText = theSQL

            dbAdapter.SelectCommand = dbCommand

            dbAdapter.Fill(resultSet, "theData")

            ' Insert all the data
            theListView.BeginUpdate()
            theListView.Items.Clear()

            With resultSet.Tables("theData")
                ' Store the number of records returned and resize the item array accordingly
                lngCount = .Rows.Count - 1
                ReDim itmX(lngCount)

                For lngPos = 0 To lngCount
                    itmX(lngPos) = New ListViewItem

                    itmX(lngPos).Tag = .Rows(lngPos).Item("ID")

                    If .Rows(lngPos).Item("Enabled") = "1" Then
                        itmX(lngPos).ForeColor = Color.Black
                    Else
                        itmX(lngPos).ForeColor = Color.Gray
                    End If

                    itmX(lngPos).Text = .Rows(lngPos).Item("Name").ToString

                    If (.Rows(lngPos).Item("Enabled") = "1") Then
                        ' Hour and Minute are joined and parsed with CDate, then shown in 24-hour
                        ' and 12-hour form. For example, Hour 14 and Minute 5 become "14:5", which
                        ' is shown as "14:05 (2:05 PM)" under an English culture.
                        itmX(lngPos).SubItems.Add(Format(CDate(.Rows(lngPos).Item("Hour") & ":" & .Rows(lngPos).Item("Minute")), "HH:mm") & " (" & Format(CDate(.Rows(lngPos).Item("Hour") & ":" & .Rows(lngPos).Item("Minute")), "h:mm tt") & ")")
                    Else
                        itmX(lngPos).SubItems.Add("Disabled - " & Format(CDate(.Rows(lngPos).Item("Hour") & ":" & .Rows(lngPos).Item("Minute")), "HH:mm") & " (" & Format(CDate(.Rows(lngPos).Item("Hour") & ":" & .Rows(lngPos).Item("Minute")), "h:mm tt") & ")")
                    End If

                    ' Load icon
                    If .Rows(lngPos).Item("ID1") = 1 Then
                        itmX(lngPos).ImageIndex = 0
                    ElseIf .Rows(lngPos).Item("ID1") = 3 Then
                        itmX(lngPos).ImageIndex = 1
                    ElseIf .Rows(lngPos).Item("ID1") = 2 Then
                        itmX(lngPos).ImageIndex = 2
                    End If
                Next lngPos

                ' Adding every item in one AddRange call, inside BeginUpdate, avoids redrawing the
                ' list once per row.
                theListView.Items.AddRange(itmX.ToArray)

            End With

            ' After the loop, lngPos equals the number of rows: 0 when there are none, 3 after
            ' three rows.
            LoadProcessTasksIntoListView = lngPos

            ' Auto-size columns to suit data if required
            If autoSizeColumns = True Then
                For Each theColumn As ColumnHeader In theListView.Columns
                    ' A width of -2 asks the list view to size each column to fit its content and
                    ' header.
                    theColumn.Width = -2
                Next
            End If

            ' Reselect the previously selected item if applicable
            If ((theListView.Items.Count > 0) And (lngSelectedItemIndex < theListView.Items.Count)) Then
                ' Items are matched by position rather than by ID, so after rows are added or
                ' removed, the row at the old index may be a different record.
                theListView.Items(lngSelectedItemIndex).Selected = True
                theListView.Items(lngSelectedItemIndex).Focused = True
                theListView.Items(lngSelectedItemIndex).EnsureVisible()
            End If

        Catch ex As Exception
            ' Display relevant error message if requested
            If displayErrorMessage = True Then
                MsgBox("An error occurred loading listview '" & theListView.Name & "' with data from the following SQL statement:" & vbCrLf & vbCrLf & theSQL & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
            End If
        Finally
            ' Enable the listview again
            dbAdapter = Nothing
            dbCommand = Nothing
            resultSet.Dispose()
            theListView.EndUpdate()
        End Try
    End Function

    ''' <summary>
    ''' Works like LoadProcessTasksIntoListView, but runs the caller's SQL. That query must return
    ''' the Processes columns plus TaskName, TaskHour and TaskMinute, or a row fails on a missing
    ''' column. Favourite rows are also added to the tray menu through Main.
    ''' </summary>
    Public Function LoadProcessDataIntoListView(ByRef theListView As ListView, ByVal strSQL As String, Optional ByVal autoSizeColumns As Boolean = True, Optional ByVal displayErrorMessage As Boolean = True, Optional ByRef trayMenu As ContextMenuStrip = Nothing) As Long
        Dim resultSet As DataSet = New DataSet
        Dim dbCommand As Object = -1
        Dim dbAdapter As Object = -1
        Dim itmX() As ListViewItem
        Dim lngCount, lngPos As Long
        Dim lngSelectedItemIndex As Integer

        Call _connectDBObjects(dbCommand, dbAdapter)

        Try
            ' Return the number of records returned
            LoadProcessDataIntoListView = 0

            ' Get the current selected item in the listview
            If theListView.Items.Count > 0 Then
                If theListView.SelectedItems.Count = 1 Then
                    lngSelectedItemIndex = theListView.SelectedItems(0).Index
                End If
            End If

            dbCommand.CommandText = strSQL

            dbAdapter.SelectCommand = dbCommand

            dbAdapter.Fill(resultSet, "theData")

            ' Insert all the data
            theListView.BeginUpdate()
            theListView.Items.Clear()

            With resultSet.Tables("theData")
                ' Store the number of records returned and resize the item array accordingly
                lngCount = .Rows.Count - 1
                ReDim itmX(lngCount)

                For lngPos = 0 To lngCount
                    itmX(lngPos) = New ListViewItem

                    itmX(lngPos).Tag = .Rows(lngPos).Item("ID")

                    ' Add to tray menu if applicable
                    If (.Rows(lngPos).Item("Favourite") = "1") Then
                        If (.Rows(lngPos).Item("Enabled") = "0") Then
                            Main.AddTrayContextMenuItem(.Rows(lngPos).Item("ID"), .Rows(lngPos).Item("Name"), False)
                        Else
                            Main.AddTrayContextMenuItem(.Rows(lngPos).Item("ID"), .Rows(lngPos).Item("Name"), True)
                        End If
                    End If

                    ' The icon depends first on Enabled, so a disabled row always shows image 0.
                    ' Enabled rows show 1 for "Running", 2 for "Not running", and 0 for any other
                    ' status, such as the "-" set by ProcessAdd.
                    If .Rows(lngPos).Item("Enabled") = "0" Then
                        itmX(lngPos).ImageIndex = 0
                    ElseIf .Rows(lngPos).Item("Status") = "Running" Then
                        itmX(lngPos).ImageIndex = 1
                    ElseIf .Rows(lngPos).Item("Status") = "Not running" Then
                        itmX(lngPos).ImageIndex = 2
                    Else
                        itmX(lngPos).ImageIndex = 0
                    End If

                    If .Rows(lngPos).Item("Enabled") = "1" Then
                        itmX(lngPos).ForeColor = Color.Black
                    Else
                        itmX(lngPos).ForeColor = Color.Gray
                    End If

                    itmX(lngPos).Text = .Rows(lngPos).Item("Name").ToString

                    ' LastUp wins when both are set. Only when LastUp is empty does LastDown
                    ' decide between a "Down since" text and "Unknown".
                    If .Rows(lngPos).Item("LastUp") = "" Then
                        If (.Rows(lngPos).Item("LastDown") = "") Then
                            itmX(lngPos).SubItems.Add("Unknown")
                        Else
                            itmX(lngPos).SubItems.Add("Down since " & ProcessManip.GetUpTime(.Rows(lngPos).Item("LastDown")))
                        End If
                    Else
                        itmX(lngPos).SubItems.Add("Up since " & ProcessManip.GetUpTime(.Rows(lngPos).Item("LastUp")))
                    End If

                    If (.Rows(lngPos).Item("AutoRestart") = "0") Then
                        itmX(lngPos).SubItems.Add("No")
                    Else
                        itmX(lngPos).SubItems.Add("Yes")
                    End If

                    ' A NULL TaskName, for example from a query that found no task for the
                    ' process, shows "None". Otherwise the task time is shown in 12-hour form,
                    ' followed by the text from monitorTimeUntilNextUpdate.
                    If IsDBNull(.Rows(lngPos).Item("TaskName")) = False Then
                        itmX(lngPos).SubItems.Add(.Rows(lngPos).Item("TaskName") & ": " & Format(CDate(.Rows(lngPos).Item("TaskHour") & ":" & .Rows(lngPos).Item("TaskMinute")), "h:mm tt") & " (" & ProcessManip.monitorTimeUntilNextUpdate(.Rows(lngPos).Item("TaskHour"), .Rows(lngPos).Item("TaskMinute")) & ")")
                    Else
                        itmX(lngPos).SubItems.Add("None")
                    End If

                    ' The two window-move flags combine into four labels: neither set gives
                    ' "None", only the check flag gives "On check", only the move flag gives "On
                    ' launch", and both give "On launch and check".
                    If (.Rows(lngPos).Item("WindowMove") = "0") Then
                        If (.Rows(lngPos).Item("WindowMoveCheck") = "0") Then
                            itmX(lngPos).SubItems.Add("None")
                        Else
                            itmX(lngPos).SubItems.Add("On check")
                        End If
                    Else
                        If (.Rows(lngPos).Item("WindowMoveCheck") = "0") Then
                            itmX(lngPos).SubItems.Add("On launch")
                        Else
                            itmX(lngPos).SubItems.Add("On launch and check")
                        End If
                    End If

                    ' The launch and close flags are combined into one column in the same four-way
                    ' manner as the window-move flags.
                    If (.Rows(lngPos).Item("LaunchOnStart") = "0") Then
                        If (.Rows(lngPos).Item("CloseOnClose") = "0") Then
                            itmX(lngPos).SubItems.Add("None")
                        Else
                            itmX(lngPos).SubItems.Add("On close")
                        End If
                    Else
                        If (.Rows(lngPos).Item("CloseOnClose") = "0") Then
                            itmX(lngPos).SubItems.Add("On launch")
                        Else
                            itmX(lngPos).SubItems.Add("On launch and close")
                        End If
                    End If

                Next lngPos

                theListView.Items.AddRange(itmX.ToArray)

            End With

            ' This returns the number of rows loaded, as in LoadProcessTasksIntoListView.
            LoadProcessDataIntoListView = lngPos

            ' Auto-size columns to suit data if required
            If autoSizeColumns = True Then
                For Each theColumn As ColumnHeader In theListView.Columns
                    theColumn.Width = -2
                Next
            End If

            ' Reselect the previously selected item if applicable
            If ((theListView.Items.Count > 0) And (lngSelectedItemIndex < theListView.Items.Count)) Then
                theListView.Items(lngSelectedItemIndex).Selected = True
                theListView.Items(lngSelectedItemIndex).Focused = True
                theListView.Items(lngSelectedItemIndex).EnsureVisible()
            End If

        Catch ex As Exception
            ' Display relevant error message if requested
            If displayErrorMessage = True Then
                MsgBox("An error occurred loading listview '" & theListView.Name & "' with data from the following SQL statement:" & vbCrLf & vbCrLf & strSQL & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
            End If
        Finally
            ' Enable the listview again
            dbAdapter = Nothing
            dbCommand = Nothing
            resultSet.Dispose()
            theListView.EndUpdate()
        End Try
    End Function

#End Region

End Class
