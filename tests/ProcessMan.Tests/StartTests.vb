Public Class StartTests

    Private Shared Function Query(strDb As String, strSQL As String) As DataTable
        Using con As New SQLiteConnection("Data Source=" & strDb)
            con.Open()
            Dim dt As New DataTable
            Using adapter As New SQLiteDataAdapter(strSQL, con)
                adapter.Fill(dt)
            End Using
            Return dt
        End Using
    End Function

    ''' <summary>Starts ProcessMan.exe with its own HOME until its database is ready.</summary>
    Private Shared Sub StartProgram(strHome As String, cond As Func(Of Boolean))
        Dim psi As New ProcessStartInfo("mono", """" & GetType(ProcessMan.Main).Assembly.Location & """") With {.UseShellExecute = False}
        psi.EnvironmentVariables("HOME") = strHome
        Using proc As Process = Process.Start(psi)
            Dim dtEnd As Date = Now.AddSeconds(60)
            Do Until Now > dtEnd OrElse cond()
                Thread.Sleep(250)
            Loop
            Thread.Sleep(1000)
            proc.Kill()
            proc.WaitForExit()
        End Using
    End Sub

    <Fact>
    Public Sub FirstStartCreatesTheDatabaseAndLaterStartsReuseIt()
        Dim strHome As String = Path.Combine(Path.GetTempPath(), "pm-start-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strHome)
        Dim strDb As String = Path.Combine(strHome, "ProcessMan", "Data.db")

        StartProgram(strHome, Function() File.Exists(strDb) AndAlso Query(strDb, "SELECT * FROM sqlite_master WHERE name='Tasks'").Rows.Count = 1 AndAlso Query(strDb, "SELECT * FROM Tasks").Rows.Count = 3)

        Dim tables = Query(strDb, "SELECT name FROM sqlite_master WHERE type='table' ORDER BY name").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToList()
        Assert.Equal({"Database", "Processes", "ScheduledTasks", "Tasks"}, tables)
        Dim version As DataTable = Query(strDb, "SELECT Version FROM [Database]")
        Assert.Equal(1, version.Rows.Count)
        Assert.Equal("2.6.0.0", CStr(version.Rows(0)(0)))
        Dim tasks = Query(strDb, "SELECT ID, Name FROM Tasks ORDER BY ID").Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & r(1)).ToList()
        Assert.Equal({"1 Restart", "2 Close", "3 Start"}, tasks)

        ' A second start opens the same file: it resets the status of the program kept there.
        Query(strDb, "INSERT INTO Processes (ID, Name, Path, Status) VALUES (1, 'kept', '/nowhere', 'old')")
        StartProgram(strHome, Function() CStr(Query(strDb, "SELECT Status FROM Processes").Rows(0)(0)) <> "old")
        Assert.Equal("kept", CStr(Query(strDb, "SELECT Name FROM Processes").Rows(0)(0)))
        Assert.Equal(1, Query(strDb, "SELECT * FROM [Database]").Rows.Count)
    End Sub

End Class
