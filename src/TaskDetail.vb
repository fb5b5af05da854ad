Public Class TaskDetail

    ' === Constants and variables for this form =================================================
    Private bolFormIsLoaded As Boolean = False
    Public recordSaved As Boolean = False
    Public addRecord As Boolean = False

    ' === Helper routines for this form =========================================================


    ' Convert a CheckBox checked status to 1 or 0
    Private Function BoolToNum(theCheckbox As CheckBox) As Integer
        On Error Resume Next
        If theCheckbox.Checked Then
            BoolToNum = 1
        Else
            BoolToNum = 0
        End If
    End Function

    ' === Load and save routines ================================================================

    ' Load combobox data
    Public Sub LoadComboLists()
        On Error Resume Next
        Dim strSQL As String = "SELECT [Name] FROM ([Tasks]) ORDER BY [Name]"
        SQLLiteShared.PMDB.LoadDataIntoList(cboTask, strSQL, True)
    End Sub

    ' Load data
    Private Sub loadData()
        Try
            Dim ds As New DataSet
            ' The caller must set SQLLiteShared.gblSQL to select this record before the form
            ' loads.
            SQLLiteShared.PMDB.OpenRecordSet(ds, SQLLiteShared.gblSQL, "theData", True)
            ' Fields are filled only when the query returns exactly one row. Otherwise the
            ' designer defaults stay, such as 12:09 for the time.
            If ds.Tables("theData").Rows.Count = 1 Then
                Dim dr As DataRow = ds.Tables("theData").Rows(0)
                txtID.Text = dr("ID").ToString
                txtProcess.Text = dr("Process").ToString

                ' These assignments convert the values implicitly. An Hour above 23 or a Minute
                ' above 59 throws here and is reported by the Catch.
                chkEnabled.Checked = dr("Enabled")
                numHour.Value = dr("Hour")
                numMinute.Value = dr("Minute")
                txtCommandLine.Text = dr("CommandLine").ToString
                Dim taskName As String = SQLLiteShared.PMDB.GetRecordStringFromID("Tasks", "ID", CInt(dr("Task")), "Name", True)
                cboTask.SelectedIndex = SQLLiteShared.listFind(cboTask, taskName)
            End If
        Catch ex As Exception
            MsgBox("Error loading data: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ' Save data
    Private Function saveData() As Boolean
        Try
            saveData = False
            Dim SQL As String
            Dim taskID As Integer = -1

            taskID = SQLLiteShared.PMDB.GetRecordIDFromString("Tasks", "Name", cboTask.Text, "ID", True)

            ' If any conversion here throws, saveData returns False and recordSaved stays False.
            SQL = "UPDATE [ScheduledTasks] SET " &
                "[Process] = '" & CInt(txtProcess.Text) & "', " &
                "[Task] = " & taskID & ", " &
                "[Enabled] = " & BoolToNum(chkEnabled) & ", " &
                "[Hour] = " & numHour.Value & ", " &
                "[Minute] = " & numMinute.Value & ", " &
                "[CommandLine] = '" & SQLLiteShared.PMDB.sqlString(txtCommandLine.Text) & "' " &
                "WHERE ([ID]=" & CInt(txtID.Text) & ");"

            SQLLiteShared.PMDB.ExecuteSQL(SQL, True)
            Main.LoadProcessDataIntoListView()
            ProgramDetail.LoadTaskData()

            saveData = True
            ' recordSaved is set only after a successful write. A failed save of a new entry
            ' therefore still brings up the discard prompt when the form is closed.
            recordSaved = True

        Catch ex As Exception
            MsgBox("Error saving program detail: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function

    ' === Form control routines =================================================================

    ' Form closed
    Private Sub TaskDetail_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        MyBase.Dispose()
    End Sub

    ' If the user is closing a new task that has not been saved, ask them
    ' if they want to discard it
    Private Sub TaskDetail_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
        If addRecord Then
            If Not recordSaved Then
                Dim response As MsgBoxResult =
                MsgBox("Are you sure you want to close this task without saving it?", vbQuestion + vbYesNo + vbDefaultButton2, "Discard?")

                ' A new entry already exists as a row, so discarding it has to delete that row and
                ' refresh both lists.
                If response = vbYes Then
                    ' Delete record
                    Dim SQL As String = "DELETE FROM [ScheduledTasks] WHERE [ID]=" & CLng(txtID.Text) & ";"
                    SQLLiteShared.PMDB.ExecuteSQL(SQL, True)
                    Main.LoadProcessDataIntoListView()
                    ProgramDetail.LoadTaskData()
                Else
                    ' Cancelling keeps the dialog open for further editing.
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

    ' When loading, fill the task list and load the record
    Private Sub TaskDetail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The task list must be filled before loadData, which selects the saved task by name.
        LoadComboLists()
        loadData()
        bolFormIsLoaded = True
    End Sub

    ' Save data and close
    Private Sub butSave_Click(sender As Object, e As EventArgs) Handles butSave.Click
        ' A failed save keeps the dialog open, so the edits are not lost.
        If saveData() Then Close()
    End Sub

    ' Close event
    Private Sub butClose_Click(sender As Object, e As EventArgs) Handles butClose.Click
        Close()
    End Sub

End Class
