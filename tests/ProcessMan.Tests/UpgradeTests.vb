Public Class UpgradeTests

    Private Shared Function Columns(strDb As String, strTable As String) As List(Of String)
        Return Query(strDb, "PRAGMA table_info([" & strTable & "])").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("name"))).ToList()
    End Function

    ''' <summary>
    ''' Returns an empty string while the Database table is missing or holds other than one row, so
    ''' a wait on it ends only once the upgrade has written a single version.
    ''' </summary>
    Private Shared Function Version(strDb As String) As String
        Try
            Dim dt As DataTable = Query(strDb, "SELECT Version FROM [Database]")
            If dt.Rows.Count = 1 Then Return CStr(dt.Rows(0)(0))
        Catch ex As Exception
        End Try
        Return ""
    End Function

    <Fact>
    Public Sub AnOlderDatabaseIsUpgradedAtStartWithAnAutomaticBackup()
        Dim strHome As String = NewHome()
        Dim strDb As String = Path.Combine(strHome, "ProcessMan", "Data.db")
        ' The schema before the Database table and the columns added since.
        Query(strDb, "CREATE TABLE Processes(ID INTEGER PRIMARY KEY, Name STRING NOT NULL, Path STRING NOT NULL, Status STRING DEFAULT '', LastUp STRING NOT NULL DEFAULT '', LastDown STRING NOT NULL DEFAULT '', Enabled BOOLEAN NOT NULL DEFAULT 1, AutoRestart BOOLEAN NOT NULL DEFAULT 0, GracePeriod INTEGER NOT NULL DEFAULT 2)")
        Query(strDb, "CREATE TABLE Tasks(ID INTEGER PRIMARY KEY, Name STRING NOT NULL)")
        ' Task 2 starts as Shutdown, which the upgrade must rename.
        Query(strDb, "INSERT INTO Tasks VALUES (1, 'Restart'), (2, 'Shutdown'), (3, 'Start')")
        Query(strDb, "CREATE TABLE ScheduledTasks(ID INTEGER PRIMARY KEY, Process INTEGER NOT NULL, Task INTEGER NOT NULL, Enabled BOOLEAN NOT NULL DEFAULT 1, Hour INTEGER NOT NULL DEFAULT 12, Minute INTEGER NOT NULL DEFAULT 0, ScheduledForTask BOOLEAN NOT NULL DEFAULT 0)")
        Query(strDb, "INSERT INTO Processes (ID, Name, Path) VALUES (1, 'old', '/usr/bin/sleep')")

        RunProgram(strHome, Function() Version(strDb) = "2.6.0.0")

        Assert.Equal("2.6.0.0", Version(strDb))
        Dim processColumns As List(Of String) = Columns(strDb, "Processes")
        For Each strColumn In {"Commands", "WindowState", "WindowLeft", "WindowTop", "WindowWidth", "WindowHeight", "WindowMove", "WindowMoveCheck", "LaunchOnStart", "CloseOnClose", "WindowTitle", "MatchWindowTitle", "Favourite"}
            Assert.Contains(strColumn, processColumns)
        Next
        Assert.Contains("CommandLine", Columns(strDb, "ScheduledTasks"))
        Assert.Equal("Close", CStr(Query(strDb, "SELECT Name FROM Tasks WHERE ID=2").Rows(0)(0)))
        Assert.Equal("old", CStr(Query(strDb, "SELECT Name FROM Processes").Rows(0)(0)))
        ' The backup is the automatic one, taken before the first step: it still has the old schema.
        Dim strBackup As String = Path.Combine(strHome, "ProcessMan", "ProcessMan Database Auto-Backup.db")
        Assert.DoesNotContain("Commands", Columns(strBackup, "Processes"))

        ' A Database table with two rows is purged and upgraded again rather than hanging start-up,
        ' and the steps run again keep the values the programs already have.
        Query(strDb, "INSERT INTO [Database] VALUES ('2.6.0.0')")
        Query(strDb, "UPDATE Processes SET Favourite = 1, WindowLeft = 7")
        RunProgram(strHome, Function() Version(strDb) = "2.6.0.0")
        Assert.Equal("2.6.0.0", Version(strDb))
        ' Favourite reads back as True and WindowLeft as 7, so the rerun steps did not reset them.
        Assert.Equal({"True", "7"}, Query(strDb, "SELECT Favourite, WindowLeft FROM Processes").Rows(0).ItemArray.Select(Function(v) CStr(v)))
    End Sub

End Class
