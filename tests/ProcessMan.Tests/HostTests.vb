''' <summary>The jobs that end in a Windows host, run against the stand-ins in stubs/.</summary>
Public Class HostTests

    ''' <summary>
    ''' The startup task as kept under HOME/.schtasks: the file's trimmed text, or Nothing when the
    ''' file is absent.
    ''' </summary>
    Private Shared Function StartupTask() As String
        Dim strFile As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), ".schtasks", "ProcessMan - Run at startup")
        Return If(File.Exists(strFile), File.ReadAllText(strFile).Trim(), Nothing)
    End Function

    <Fact>
    Public Sub RunAtStartupCreatesFindsAndDeletesTheTask()
        Dim frm As ProcessMan.Settings = OpenSettings()
        ' The box's state is read only after OpenSettings has waited for the task query, so
        ' unchecked means that no task was found.
        Assert.False(OnUI(Function() frm.chkRunAtStartup.Checked))
        OnUI(Sub() frm.chkRunAtStartup.Checked = True)
        Assert.True(WaitFor(Function() StartupTask() IsNot Nothing))
        ' The task's command is the executable path in single quotes, followed by -min.
        Assert.Equal("'" & Application.ExecutablePath & "' -min", StartupTask())
        Dismiss(frm, frm.butClose)

        ' Reopening queries for the task again, so a checked box shows that the task just created
        ' was found.
        frm = OpenSettings()
        Assert.True(OnUI(Function() frm.chkRunAtStartup.Checked))
        OnUI(Sub() frm.chkRunAtStartup.Checked = False)
        Assert.True(WaitFor(Function() StartupTask() Is Nothing))
        Dismiss(frm, frm.butClose)
    End Sub

    <Fact>
    Public Sub TheThresholdActionAsksTheHostOnlyWhenOneIsSetThenCloses()
        Dim frm As ProcessMan.Main = Harness.Main()
        ' Counts the shutdown lines already logged, so only calls made by this test are examined.
        Dim intBefore As Integer = StubLog("shutdown").Length
        Try
            With ProcessMan.My.Settings
                ' With these settings and action 1, the test expects one shutdown call with "-s -t
                ' 00", and then the main form disposed.
                .NIC = "lo"
                .ThreshDL = 1000
                .ThresholdMaxSeconds = 2
                .ThresholdAction = 1
            End With
            Assert.True(WaitFor(Function() StubLog("shutdown").Length > intBefore))
            Assert.Equal("-s -t 00", StubLog("shutdown")(intBefore))
            Assert.True(WaitFor(Function() frm.IsDisposed))
            Assert.False(OnUI(Function() frm.Visible))

            ProcessMan.My.Settings.ThresholdAction = 0
            ' With action 0, a fresh start must log no shutdown call in four seconds, twice the
            ' two-second limit that is still set.
            Harness.Main()
            Thread.Sleep(1500)
            intBefore = StubLog("shutdown").Length
            Thread.Sleep(4000)
            Assert.Equal(intBefore, StubLog("shutdown").Length)
        Finally
            ' Restores action 0, the 300-second limit and an empty NIC, so that later tests do not
            ' meet the threshold.
            ProcessMan.My.Settings.ThresholdAction = 0
            ProcessMan.My.Settings.ThresholdMaxSeconds = 300
            ProcessMan.My.Settings.NIC = ""
        End Try
    End Sub

    <Fact>
    Public Sub BrowseShowsTheFileOrElseItsFolder()
        Dim frm As ProcessMan.Main = Harness.Main()
        Dim intBefore As Integer = StubLog("explorer").Length
        ' An existing file is browsed as "/select," plus its path. Each call is one line in the
        ' log, so this call's line is at index intBefore.
        SelectProgram(AddProgram("browsed", "/usr/bin/sleep"))
        OnUI(Sub() frm.mnuContextBrowse.PerformClick())
        Assert.True(WaitFor(Function() StubLog("explorer").Length > intBefore))
        Assert.Equal("/select,/usr/bin/sleep", StubLog("explorer")(intBefore))

        ' A missing file falls back to its folder, so "/nowhere/gone" gives "/nowhere" at the next
        ' log index.
        SelectProgram(AddProgram("missing", "/nowhere/gone"))
        OnUI(Sub() frm.mnuContextBrowse.PerformClick())
        Assert.True(WaitFor(Function() StubLog("explorer").Length > intBefore + 1))
        Assert.Equal("/nowhere", StubLog("explorer")(intBefore + 1))
    End Sub

    <Fact>
    Public Sub HelpChecksTheUpdateServer()
        Dim frmMain As ProcessMan.Main = Harness.Main()
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "pm-update-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strDir)
        ' Port 0 lets the system choose a free port. The listener stops at once, so the port is
        ' known but nothing answers on it yet.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim intPort As Integer = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        ProcessMan.UpdateChecker.LatestVersionInfoURL = "http://127.0.0.1:" & intPort & "/processman.txt"
        ' Writes the version file when one is given, opens Help, waits for the label to leave its
        ' first text, and returns the label with the download button's state. It closes the dialog
        ' before returning.
        Dim check = Function(strVersion As String) As Tuple(Of String, Boolean)
                        If strVersion IsNot Nothing Then File.WriteAllText(Path.Combine(strDir, "processman.txt"), strVersion & vbLf)
                        BeginUI(Sub() frmMain.mnuMainHelp.PerformClick())
                        Dim frm As ProcessMan.frmHelp = OpenForm(Of ProcessMan.frmHelp)()
                        Assert.True(WaitFor(Function() frm.lblUpdate.Text <> "Checking for updates..."))
                        Dim result = OnUI(Function() Tuple.Create(frm.lblUpdate.Text, frm.butDownload.Enabled))
                        Assert.Equal("ProcessMan v2.6.0.0", OnUI(Function() frm.lblProgram.Text))
                        Dismiss(frm, frm.butClose)
                        Return result
                    End Function
        ' Nothing listens on the port yet.
        Assert.Equal(Tuple.Create("Unable to check for updates.", False), check(Nothing))

        ' python3's http.server serves the folder on the chosen port, with its output redirected
        ' away from the test's console.
        Dim server As Process = Process.Start(New ProcessStartInfo("python3", "-m http.server " & intPort & " --bind 127.0.0.1 --directory " & strDir) With {.UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True})

        Try
            ' Polls until a TCP connection succeeds, so the first real check does not run before
            ' the server is listening.
            Assert.True(WaitFor(Function()
                                    Try
                                        Using client As New Net.Sockets.TcpClient("127.0.0.1", intPort)
                                        End Using
                                        Return True
                                    Catch ex As Exception
                                        Return False
                                    End Try
                                End Function))
            Assert.Equal(Tuple.Create("A program update is available (2.7.0.0).", True), check("2.7.0.0"))
            Assert.Equal(Tuple.Create("You are running the latest version.", False), check("2.6.0.0"))
            ' Each check lets its connection go, so a third in one run is answered too.
            Assert.Equal(Tuple.Create("You are running a newer version than is currently available.", False), check("2.5.0.0"))
        Finally
            ' Stops the server whatever the outcome, and waits until it has exited.
            server.Kill()
            server.WaitForExit()
        End Try
    End Sub

End Class
