''' <summary>Vacuuming and backing up the database from the Settings dialog.</summary>
Public Class DatabaseTests

    <Fact>
    Public Sub VacuumKeepsTheDataAndBackupWritesACopy()
        ClearPrograms()
        AddProgram("kept", "/usr/bin/sleep")
        AddProgram("also kept", "/usr/bin/true")
        ' Backslashes become slashes, so Query can open the same file through a separate SQLite
        ' connection.
        Dim strDb As String = ProcessMan.SQLLiteShared.PMDB.DatabasePath.Replace("\", "/")

        Dim frm As ProcessMan.Settings = OpenSettings()
        Try
            Dim prompts As New List(Of String)
            ' The answering thread starts first. The click is queued with BeginUI because the
            ' modal message box would keep OnUI from returning.
            Dim answering As Thread = Answer("OK", prompts)
            BeginUI(Sub() frm.butVacuum.PerformClick())
            answering.Join()
            Assert.Contains("Database successfully vacuumed.", prompts.Single())
            ' Reading through the separate connection shows that both rows survived the vacuum.
            Assert.Equal(2, Query(strDb, "SELECT * FROM Processes").Rows.Count)

            ' A VACUUM that fails, here inside an open transaction, says why and no success.
            prompts.Clear()
            ' Opens a transaction on the program's own connection, so that its next VACUUM fails.
            OnUI(Sub() ProcessMan.SQLLiteShared.PMDB.ExecuteSQL("BEGIN"))
            Try
                answering = Answer("OK", prompts)
                BeginUI(Sub() frm.butVacuum.PerformClick())
                answering.Join()
            Finally
                ' Commits in Finally, so the connection is not left inside the transaction if the
                ' click's handling fails.
                OnUI(Sub() ProcessMan.SQLLiteShared.PMDB.ExecuteSQL("COMMIT"))
            End Try
            Assert.Contains("cannot VACUUM from within a transaction", prompts.Single())

            Dim strCopy As String = Path.Combine(Path.GetTempPath(), "pm-backup-" & Guid.NewGuid().ToString("N") & ".db")
            ' The save dialog gets the temporary file name typed into its editable combo box.
            answering = Answer("Save", strFileName:=strCopy)
            BeginUI(Sub() frm.butBackupDatabase.PerformClick())
            answering.Join()
            prompts.Clear()
            ' A fresh Answer catches the message box that follows the save dialog.
            Answer("OK", prompts).Join()
            Assert.Contains("Backup completed successfully.", prompts.Single())
            ' Names in order: the copy holds exactly the two rows added above.
            Assert.Equal({"also kept", "kept"}, Query(strCopy, "SELECT Name FROM Processes ORDER BY Name").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Finally
            Dismiss(frm, frm.butClose)
        End Try
    End Sub

End Class
