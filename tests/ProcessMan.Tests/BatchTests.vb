''' <summary>Batch launch and close, and the programs marked to launch and close with ProcessMan.</summary>
Public Class BatchTests

    ''' <summary>
    ''' Four kinds of program row. Each is made by the SQL assignments at the same index in
    ''' strColumns. "enabled" adds nothing to the Enabled=1 that AddProgram writes, and "disabled"
    ''' sets Enabled back to 0.
    ''' </summary>
    Private Shared ReadOnly strKinds As String() = {"favourite", "marked", "enabled", "disabled"}
    ''' <summary>
    ''' The marked row sets both LaunchOnStart and CloseOnClose, so one row serves the Specified
    ''' menu items of both the launch and the close tests.
    ''' </summary>
    Private Shared ReadOnly strColumns As String() = {"[Favourite]=1", "[LaunchOnStart]=1, [CloseOnClose]=1", "", "[Enabled]=0"}

    <Fact>
    Public Sub BatchLaunchStartsExactlyItsPrograms()
        ClearPrograms()
        Dim frm As ProcessMan.Main = Harness.Main()
        ' One recorder per kind, each in its own new folder, so each log.txt holds only the runs
        ' of that kind's program.
        Dim strPaths As String() = strKinds.Select(Function(k) Recorder()).ToArray()
        For i = 0 To 3
            AddProgram(strKinds(i), strPaths(i), strColumns(i))
        Next
        ' Each menu item is paired with the kinds it must start, listed in strKinds order so that
        ' the final Assert.Equal can compare sequences. Enabled takes every kind but "disabled".
        Dim cases = {Tuple.Create(frm.mnuMainBatchLaunchFavourites, {"favourite"}),
                     Tuple.Create(frm.mnuMainBatchLaunchSpecified, {"marked"}),
                     Tuple.Create(frm.mnuMainBatchLaunchEnabled, {"favourite", "marked", "enabled"}),
                     Tuple.Create(frm.mnuMainBatchLaunchAll, strKinds)}
        For Each c In cases
            For Each strPath In strPaths
                ' The logs are emptied before each case, so one line in a log proves a launch by
                ' this case and not by an earlier one.
                File.Delete(Path.Combine(Path.GetDirectoryName(strPath), "log.txt"))
            Next
            OnUI(Sub() c.Item1.PerformClick())
            WaitIdle()
            ' Waits until each expected recorder has run exactly once. A kind is mapped back to
            ' its path by its index in strKinds.
            Assert.True(WaitFor(Function() c.Item2.All(Function(k) RecorderLog(strPaths(Array.IndexOf(strKinds, k))).Length = 1)))
            ' Half a second more lets a wrongly launched recorder write its line, so the next
            ' check catches extra launches as well as missing ones.
            Thread.Sleep(500)
            ' Where with an index keeps strKinds order. The Favourites case, for example, passes
            ' only when exactly {"favourite"} has a non-empty log.
            Assert.Equal(c.Item2, strKinds.Where(Function(k, i) RecorderLog(strPaths(i)).Length > 0))
        Next
    End Sub

    <Fact>
    Public Sub BatchCloseEndsExactlyItsPrograms()
        ClearPrograms()
        Dim frm As ProcessMan.Main = Harness.Main()
        Dim strPaths As String() = strKinds.Select(Function(k) CopyProgram("/usr/bin/sleep")).ToArray()
        For i = 0 To 3
            ' GracePeriod is added after a comma only when the kind already has assignments. For
            ' "enabled" this gives just "[GracePeriod]=1", so the UPDATE has no leading comma.
            AddProgram(strKinds(i), strPaths(i), strColumns(i) & If(strColumns(i) = "", "", ", ") & "[GracePeriod]=1")
        Next
        Dim cases = {Tuple.Create(frm.mnuMainBatchCloseFavourites, {"favourite"}),
                     Tuple.Create(frm.mnuMainBatchCloseSpecified, {"marked"}),
                     Tuple.Create(frm.mnuMainBatchCloseEnabled, {"favourite", "marked", "enabled"}),
                     Tuple.Create(frm.mnuMainBatchCloseAll, strKinds)}
        Try
            For Each c In cases
                For Each strPath In strPaths
                    ' Restarts only the copies an earlier case ended. The 300 seconds of sleep
                    ' keep any copy from ending by itself during the test.
                    If Not IsRunning(strPath) Then Process.Start(strPath, "300")
                Next
                Assert.True(WaitFor(Function() strPaths.All(AddressOf IsRunning)))
                OnUI(Sub() c.Item1.PerformClick())
                WaitIdle()
                ' Compared right after WaitIdle without polling, so the close must be complete
                ' once the batch workers are idle. The kinds no longer running must equal the
                ' case's kinds.
                Assert.Equal(c.Item2, strKinds.Where(Function(k, i) Not IsRunning(strPaths(i))))
            Next
        Finally
            For Each strPath In strPaths
                ' Kills every copy whatever the outcome, so no sleep process outlives a failed
                ' assertion.
                ProcessMan.ProcessManip.KillProcess(strPath, 0)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub MarkedProgramsCloseWithProcessManAndStartWithIt()
        ClearPrograms()
        Dim frm As ProcessMan.Main = Harness.Main()
        ' A recorder to be launched on start, a sleep copy to be closed on close, and a third copy
        ' with neither mark as a control.
        Dim strRecorder As String = Recorder()
        Dim strMarked As String = CopyProgram("/usr/bin/sleep")
        Dim strOther As String = CopyProgram("/usr/bin/sleep")
        AddProgram("launched", strRecorder, "[LaunchOnStart]=1")
        AddProgram("closed", strMarked, "[CloseOnClose]=1")
        AddProgram("other", strOther)
        Process.Start(strMarked, "300")
        Process.Start(strOther, "300")
        Try
            Assert.True(WaitFor(Function() IsRunning(strMarked) AndAlso IsRunning(strOther)))
            ' Closing the main form ends this run of the program. The checks then expect the
            ' marked copy to be gone, the other copy to be running and the recorder to be
            ' unlaunched.
            OnUI(Sub() frm.Close())
            Assert.True(WaitFor(Function() frm.IsDisposed))
            Assert.False(IsRunning(strMarked))
            Assert.True(IsRunning(strOther))
            ' An empty log shows that closing did not launch the LaunchOnStart program.
            Assert.Empty(RecorderLog(strRecorder))

            ' The next start of ProcessMan launches the marked program.
            Harness.Main()
            ' Harness.Main shows the disposed form again as a new run, and that start must run the
            ' recorder exactly once.
            Assert.True(WaitFor(Function() RecorderLog(strRecorder).Length = 1))
        Finally
            ' Both copies are killed whatever the outcome.
            ProcessMan.ProcessManip.KillProcess(strMarked, 0)
            ProcessMan.ProcessManip.KillProcess(strOther, 0)
        End Try
    End Sub

End Class
