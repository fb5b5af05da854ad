''' <summary>
''' Starts the program and checks what start-up does to the database and the window. A first run in
''' a fresh home creates the folder, the four tables, one version row and the three task names, and
''' a second run reuses that file. A run after an off-screen position shows only the tray icon with
''' the window pulled back on screen, and a missing configured database is replaced by the default
''' one once the user says Yes.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub FirstStartCreatesTheDatabaseAndLaterStartsReuseIt()
        Dim strHome As String = NewHome()
        ' The folder NewHome made is removed so the first start must create it as well as the
        ' file.
        Directory.Delete(Path.Combine(strHome, "ProcessMan"))
        Dim strDb As String = Path.Combine(strHome, "ProcessMan", "Data.db")

        ' Waits until the Tasks table exists and holds all three rows, since the file can appear
        ' before it is filled.
        RunProgram(strHome, Function() File.Exists(strDb) AndAlso Query(strDb, "SELECT * FROM sqlite_master WHERE name='Tasks'").Rows.Count = 1 AndAlso Query(strDb, "SELECT * FROM Tasks").Rows.Count = 3)

        Dim tables = Query(strDb, "SELECT name FROM sqlite_master WHERE type='table' ORDER BY name").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToList()
        Assert.Equal({"Database", "Processes", "ScheduledTasks", "Tasks"}, tables)
        Dim version As DataTable = Query(strDb, "SELECT Version FROM [Database]")
        Assert.Equal(1, version.Rows.Count)
        Assert.Equal("2.6.0.0", CStr(version.Rows(0)(0)))
        Dim tasks = Query(strDb, "SELECT ID, Name FROM Tasks ORDER BY ID").Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & r(1)).ToList()
        Assert.Equal({"1 Restart", "2 Close", "3 Start"}, tasks)

        ' A second start opens the same file: it resets the status of the program kept there.
        Query(strDb, "INSERT INTO Processes (ID, Name, Path, Status) VALUES (1, 'kept', '/nowhere', 'old')")
        RunProgram(strHome, Function() CStr(Query(strDb, "SELECT Status FROM Processes").Rows(0)(0)) <> "old")
        Assert.Equal("kept", CStr(Query(strDb, "SELECT Name FROM Processes").Rows(0)(0)))
        ' Still one version row, so the start did not write the Database table a second time.
        Assert.Equal(1, Query(strDb, "SELECT * FROM [Database]").Rows.Count)
    End Sub

    <Fact>
    Public Sub StartedWithMinOnlyTheTrayIconShows()
        Dim frm As ProcessMan.Main = Harness.Main()
        ' Another test may have opened the window from the tray, so this run is started afresh.
        OnUI(Sub() frm.Close())
        ' The old window must be disposed before a new one is asked for.
        Assert.True(WaitFor(Function() frm.IsDisposed))
        ' A position saved off the screen is brought back onto it.
        ProcessMan.My.Settings.Main_Left = 5000
        ProcessMan.My.Settings.Main_Top = 5000
        frm = Harness.Main()
        ' Gives the new window time to finish starting before its state is read.
        Pump(1000)
        Assert.False(OnUI(Function() frm.Visible))
        Assert.True(OnUI(Function() frm.sysTray.Visible))
        ' The saved 5000, 5000 position would put the window off the primary screen; its right and
        ' bottom edges must now lie within it.
        Assert.True(OnUI(Function() frm.Right <= Screen.PrimaryScreen.Bounds.Width AndAlso frm.Bottom <= Screen.PrimaryScreen.Bounds.Height))
    End Sub

    <Fact>
    Public Sub AMissingSetDatabaseIsCreatedWhenTheUserAgrees()
        Harness.Main()
        Dim strHome As String = NewHome()
        ' The live connection, setting and default folder are kept so Finally can put them back.
        Dim oldDb As ProcessMan.PMData = ProcessMan.SQLLiteShared.PMDB
        Dim strOldSetting As String = ProcessMan.My.Settings.Database
        Dim strOldPath As String = ProcessMan.SQLLiteShared.gblDefaultPath
        Dim prompts As New List(Of String)
        ' The checks use the database too, so they pause while another one is connected.
        ProcessMan.My.Settings.AutoCheck = False
        ' PMDB is swapped only after both background workers have finished their current run.
        Assert.True(WaitFor(Function() Not Harness.Main().bgwProcessChecker.IsBusy AndAlso Not Harness.Main().bgwProcessSchedules.IsBusy))
        Try
            ProcessMan.SQLLiteShared.PMDB = New ProcessMan.PMData()
            ProcessMan.SQLLiteShared.gblDefaultPath = Path.Combine(strHome, "ProcessMan")
            ProcessMan.My.Settings.Database = Path.Combine(strHome, "gone.db")
            Answer("Yes", prompts)
            Assert.True(OnUI(Function() ProcessMan.SQLLiteShared.appConnectToDatabase()))
            Assert.Contains("gone.db' could not be found", prompts.Single())
            Dim strDb As String = Path.Combine(strHome, "ProcessMan", "Data.db")
            ' The setting is compared with forward slashes, since the stored path may use
            ' backslashes.
            Assert.Equal(strDb, ProcessMan.My.Settings.Database.Replace("\", "/"))
            ' Three task rows show the new file was built from scratch.
            Assert.Equal(3, Query(strDb, "SELECT * FROM Tasks").Rows.Count)

            ' The default Data.db now exists and holds a program: Yes opens it as it is, with no
            ' message but the question.
            ProcessMan.SQLLiteShared.PMDB.DisconnectFromDatabase(False)
            Query(strDb, "INSERT INTO Processes (ID, Name, Path) VALUES (1, 'kept', '/nowhere')")
            ProcessMan.My.Settings.Database = Path.Combine(strHome, "gone.db")
            prompts.Clear()
            Dim errors As New List(Of String)
            Dim bolDone As Boolean = False
            Answer("Yes", prompts)
            ' Started without waiting so the loop below can dismiss any error box with OK; each
            ' one is recorded and none is expected.
            BeginUI(Sub()
                        ProcessMan.SQLLiteShared.appConnectToDatabase()
                        bolDone = True
                    End Sub)
            Do Until WaitFor(Function() bolDone, 1000)
                Answer("OK", errors).Join()
            Loop
            Assert.Empty(errors)
            Assert.Contains("gone.db' could not be found", prompts.Single())
            Assert.Equal("kept", CStr(Query(strDb, "SELECT Name FROM Processes").Rows(0)(0)))
            Assert.Equal(1, Query(strDb, "SELECT * FROM [Database]").Rows.Count)
        Finally
            ProcessMan.SQLLiteShared.PMDB.DisconnectFromDatabase(False)
            ProcessMan.SQLLiteShared.PMDB = oldDb
            ProcessMan.SQLLiteShared.gblDefaultPath = strOldPath
            ProcessMan.My.Settings.Database = strOldSetting
            ProcessMan.My.Settings.AutoCheck = True
        End Try
    End Sub

End Class
