''' <summary>
''' Edit form for one row of the Processes table. On load it fills its controls from the row
''' returned by the shared gblSQL query, and Save writes every control back in one UPDATE keyed on
''' the ID in txtID. The window position and size fields can be read from a running window found
''' through ProcessManip and WindowManip. The program's scheduled tasks are listed through PMDB, and
''' context-menu and double-click handlers toggle, edit and delete them. When addRecord is set,
''' closing without a successful save offers to delete the row.
''' </summary>
Public Class ProgramDetail

    Dim bolFormIsLoaded As Boolean = False

    ''' <summary>
    ''' Set only after saveData succeeds; FormClosing reads it to skip the discard prompt.
    ''' </summary>
    Public recordSaved As Boolean = False
    ''' <summary>
    ''' Read only by FormClosing: when True, an unsaved close asks whether to delete the row.
    ''' </summary>
    Public addRecord As Boolean = False

    ''' <summary>
    ''' Silent form of butGetWindowSizePos_Click, used after browsing. It leaves the fields
    ''' unchanged when no window is found or any step fails.
    ''' </summary>
    Public Sub GetWindowDetails()
        Try
            Dim prcMain As IntPtr

            prcMain = ProcessManip.GetProcessHandle(Me.txtPath.Text, chkWindowTitle.Checked, txtWindowTitle.Text)

            ' A zero handle (New IntPtr) means no matching window was found.
            If prcMain <> New IntPtr Then

                Dim rectMain As Rectangle

                rectMain = WindowManip.GetWindowPosAndSize(prcMain)

                ' Assigning a NumericUpDown Value outside its Minimum/Maximum throws. The empty
                ' catch then leaves the earlier fields updated and the later ones unchanged.
                numWindowLeft.Value = rectMain.Left
                numWindowTop.Value = rectMain.Top
                numWindowWidth.Value = rectMain.Width
                numWindowHeight.Value = rectMain.Height
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Acts on the first selected item, whose Tag holds the task ID, then reloads the list so the
    ''' displayed state matches the database.
    ''' </summary>
    Private Sub ToggleState()
        Try
            If lstScheduledItems.SelectedItems.Count = 0 Then
                Exit Sub
            End If

            PMDB.ToggleTaskState(CInt(lstScheduledItems.SelectedItems(0).Tag))

            LoadTaskData()
        Catch ex As Exception
            MsgBox("Error toggling state of the task: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub


    Private Sub TaskAdd()
        Try
            ' CInt throws on an empty or non-numeric ID, which is reported through the message box
            ' below.
            Dim idProgram As Integer = CInt(txtID.Text)

            PMDB.TaskAdd(idProgram)
        Catch ex As Exception
            MsgBox("Error adding task: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub TaskEdit()
        Try
            If lstScheduledItems.SelectedItems.Count = 0 Then
                Exit Sub
            End If

            ' Sends the task query to TaskDetail through the shared gblSQL. loadData reads the
            ' same variable, so the program query it held is overwritten from this point on.
            Dim idTask As Long = CInt(lstScheduledItems.SelectedItems(0).Tag)

            gblSQL = "SELECT * FROM [ScheduledTasks] WHERE [ID]=" & idTask

            TaskDetail.ShowDialog()
        Catch ex As Exception
            MsgBox("Error editing task: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub TaskDelete()
        Try
            If lstScheduledItems.SelectedItems.Count = 0 Then
                Exit Sub
            End If

            ' The caller, mnuContextDelete_Click, reloads the list after this returns.
            Dim idTask As Long = CLng(lstScheduledItems.SelectedItems(0).Tag)

            PMDB.TaskDelete(idTask)

        Catch ex As Exception
            MsgBox("Error deleting task: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a checkbox to 1 or 0 for numeric SQL columns: a checked chkEnabled becomes "[Enabled] =
    ''' 1".
    ''' </summary>
    Private Function BoolToNum(ByVal theCheckbox As CheckBox) As Integer
        On Error Resume Next
        If theCheckbox.Checked = True Then
            BoolToNum = 1
        Else
            BoolToNum = 0
        End If
    End Function

    Public Sub LoadTaskData()
        Try
            ' Any exception is treated as having no tasks to show, and the list is left as it was.
            PMDB.LoadProcessTasksIntoListView(lstScheduledItems, CInt(txtID.Text), True, True)
        Catch ex As Exception
            'do nothing - no records
        End Try
    End Sub

    ''' <summary>
    ''' gblSQL must already hold the program query. Controls are filled only when exactly one row
    ''' comes back; zero or several rows leave the designer defaults.
    ''' </summary>
    Private Sub loadData()

        Try
            Dim dsData As New DataSet
            Dim dtProgram As DataTable
            Dim drProgram As DataRow


            bolFormIsLoaded = False

            PMDB.OpenRecordSet(dsData, gblSQL, "theData", True)

            If dsData.Tables("theData").Rows.Count = 1 Then
                dtProgram = dsData.Tables("theData")
                drProgram = dtProgram.Rows(0)


                txtID.Text = drProgram("ID").ToString
                txtName.Text = drProgram("Name").ToString
                txtPath.Text = drProgram("Path").ToString
                ' CBool throws on a null column. The catch then reports the error, and the fields
                ' after that point keep their defaults.
                chkEnabled.Checked = CBool(drProgram("Enabled"))
                chkAutoRestart.Checked = CBool(drProgram("AutoRestart"))
                numCloseGrace.Value = CDec(drProgram("GracePeriod"))
                txtCommands.Text = drProgram("Commands").ToString
                ' The stored WindowState is used directly as a list index, so the order of
                ' cboWindowState's items must match the stored numbers.
                cboWindowState.SelectedIndex = CInt(drProgram("WindowState"))
                numWindowLeft.Value = CDec(drProgram("WindowLeft"))
                numWindowTop.Value = CDec(drProgram("WindowTop"))
                numWindowWidth.Value = CDec(drProgram("WindowWidth"))
                numWindowHeight.Value = CDec(drProgram("WindowHeight"))
                chkWindowMove.Checked = CBool(drProgram("WindowMove"))
                chkWindowMoveCheck.Checked = CBool(drProgram("WindowMoveCheck"))
                chkLaunchOnStart.Checked = CBool(drProgram("LaunchOnStart"))
                chkCloseOnClose.Checked = CBool(drProgram("CloseOnClose"))
                txtWindowTitle.Text = drProgram("WindowTitle").ToString
                chkWindowTitle.Checked = CBool(drProgram("MatchWindowTitle"))
                chkFavourite.Checked = CBool(drProgram("Favourite"))


                ' Tasks are loaded only after txtID is filled, because LoadTaskData parses it.
                LoadTaskData()
            End If
        Catch ex As Exception
            MsgBox("Error loading data: " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub


    ''' <summary>
    ''' Returns True only when the UPDATE and both Main refreshes succeed. A validation or database
    ''' failure returns False, so Save leaves the form open.
    ''' </summary>
    Private Function saveData() As Boolean

        Try
            saveData = False

            Dim strSQL As String

            ' Both fields are required. Text values are passed through PMDB.sqlString before being
            ' quoted into the statement below.
            If txtName.Text = "" Or txtPath.Text = "" Then
                MsgBox("You must enter both a name and path before saving the record.", MsgBoxStyle.Exclamation)
                Exit Function
            End If

            'update of existing record
            strSQL = "UPDATE [Processes] SET " &
                            "[Name] = '" & PMDB.sqlString(txtName.Text) & "', " &
                            "[Path] = '" & PMDB.sqlString(txtPath.Text) & "', " &
                            "[Enabled] = " & BoolToNum(chkEnabled) & ", " &
                            "[AutoRestart] = " & BoolToNum(chkAutoRestart) & ", " &
                            "[GracePeriod] = " & numCloseGrace.Value & ", " &
                            "[Commands] = '" & PMDB.sqlString(txtCommands.Text) & "', " &
                            "[WindowState] = " & cboWindowState.SelectedIndex & ", " &
                            "[WindowLeft] = " & numWindowLeft.Value & ", " &
                            "[WindowTop] = " & numWindowTop.Value & ", " &
                            "[WindowWidth] = " & numWindowWidth.Value & ", " &
                            "[WindowHeight] = " & numWindowHeight.Value & ", " &
                            "[WindowMove] = " & BoolToNum(chkWindowMove) & ", " &
                            "[WindowMoveCheck] = " & BoolToNum(chkWindowMoveCheck) & ", " &
                            "[LaunchOnStart] = " & BoolToNum(chkLaunchOnStart) & ", " &
                            "[CloseOnClose] = " & BoolToNum(chkCloseOnClose) & ", " &
                            "[WindowTitle] = '" & PMDB.sqlString(txtWindowTitle.Text) & "', " &
                            "[Favourite] = " & BoolToNum(chkFavourite) & ", " &
                            "[MatchWindowTitle] = " & BoolToNum(chkWindowTitle) & " " &
                            "WHERE ([ID]=" & CInt(txtID.Text) & ");"

            ' The statement is keyed on the ID in txtID, so a row with no matching ID is updated
            ' nowhere without raising an error here.
            PMDB.ExecuteSQL(strSQL, True)

            ' Main's tray menu and process list are refreshed only after the write, so they
            ' reflect the saved values.
            Main.ClearTrayContextMenu()

            Main.LoadProcessDataIntoListView()

            saveData = True
            ' Must be set before butSave_Click calls Close, so that FormClosing skips the discard
            ' prompt.
            recordSaved = True
        Catch ex As Exception
            MsgBox("Error saving program detail: " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Function

    Private Sub ProgramDetail_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Disposing lets the default ProgramDetail instance be recreated on next use, so Load and
        ' loadData run afresh.
        Me.Dispose()
    End Sub

    Private Sub ProgramDetail_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Errors in the delete are ignored and the form still closes.
        On Error Resume Next
        Dim strSQL As String

        If addRecord Then
            If Not recordSaved Then

                Dim iButton As MsgBoxResult

                ' DefaultButton2 makes No the default, so pressing Enter keeps the form open.
                iButton = MsgBox("Are you sure you want to close this program without saving it?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Discard?")

                If iButton = vbYes Then

                    'must delete the program record - it was added by the end-user
                    strSQL = "DELETE FROM [Processes] WHERE [ID]=" & CLng(txtID.Text) & ";"

                    ' Deletes the row by the ID shown, then refreshes Main's list so it no longer
                    ' appears.
                    PMDB.ExecuteSQL(strSQL, True)

                    Main.LoadProcessDataIntoListView()
                Else
                    ' Cancelling the close keeps the unsaved edits on screen.
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

    Private Sub ProgramDetail_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        loadData()
    End Sub


    Private Sub butSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSave.Click
        If saveData() Then
            ' Close runs FormClosing, where recordSaved is now True, so no prompt appears.
            Me.Close()
        End If
    End Sub

    Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        ' Goes through FormClosing as well, so an unsaved new record still triggers the discard
        ' prompt.
        Me.Close()
    End Sub

    Private Sub butBrowse_Click(sender As System.Object, e As System.EventArgs) Handles butBrowse.Click
        Try
            With dlgBrowse
                .Title = "Select the location of the program"
                .Filter = "Executable File *.exe|*.exe|All Files *.*|*.*"

                ' Choosing Cancel simply skips this block; the catch covers other failures.
                If dlgBrowse.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Me.txtPath.Text = dlgBrowse.FileName
                    ' Tries at once to read the size and position of an already running window of
                    ' the chosen program.
                    GetWindowDetails()
                End If
            End With
        Catch ex As Exception
            'pressed cancel - ignore
        End Try
    End Sub


    Private Sub mnuContextAdd_Click(sender As System.Object, e As System.EventArgs) Handles mnuContextAdd.Click
        TaskAdd()
    End Sub

    Private Sub mnuContextToggleState_Click(sender As System.Object, e As System.EventArgs) Handles mnuContextToggleState.Click
        ToggleState()
    End Sub

    Private Sub mnuContextEdit_Click(sender As System.Object, e As System.EventArgs) Handles mnuContextEdit.Click
        TaskEdit()
    End Sub

    Private Sub mnuContextDelete_Click(sender As System.Object, e As System.EventArgs) Handles mnuContextDelete.Click
        TaskDelete()
        ' Reload here so the deleted task disappears; TaskDelete itself does not refresh the list.
        LoadTaskData()
    End Sub

    Private Sub lstScheduledItems_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lstScheduledItems.DoubleClick
        ' A double-click edits the first selected task, the same as the Edit menu item.
        TaskEdit()
    End Sub


    ''' <summary>
    ''' Unlike GetWindowDetails, this reports both a missing window and any error to the user.
    ''' </summary>
    Private Sub butGetWindowSizePos_Click(sender As System.Object, e As System.EventArgs) Handles butGetWindowSizePos.Click
        Try
            Dim prcMain As IntPtr
            Dim rectMain As Rectangle

            prcMain = ProcessManip.GetProcessHandle(Me.txtPath.Text, chkWindowTitle.Checked, txtWindowTitle.Text)

            If prcMain <> New IntPtr Then
                rectMain = WindowManip.GetWindowPosAndSize(prcMain)

                numWindowLeft.Value = rectMain.Left
                numWindowTop.Value = rectMain.Top
                numWindowWidth.Value = rectMain.Width
                numWindowHeight.Value = rectMain.Height
            Else
                MsgBox("Error getting window size and position: Window could not be found.", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            MsgBox("Error getting window size and position: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Empty handler: typing a path does not refresh the window fields; only Browse does.
    ''' </summary>
    Private Sub txtPath_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPath.TextChanged

    End Sub

End Class
