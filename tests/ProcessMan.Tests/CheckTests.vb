''' <summary>Checking the programs, by hand and on the timer.</summary>
Public Class CheckTests

    ''' <summary>
    ''' The second column of the list row whose text is strName. First throws if no such row exists,
    ''' which fails the test.
    ''' </summary>
    Private Shared Function Info(frm As ProcessMan.Main, strName As String) As String
        Return OnUI(Function() frm.lstProcesses.Items.Cast(Of ListViewItem).First(Function(i) i.Text = strName).SubItems(1).Text)
    End Function

    <Fact>
    Public Sub ChecksShowUpAndDownAndRestartAProgramOnceWhenItGoesDown()
        ClearPrograms()
        Dim frm As ProcessMan.Main = Harness.Main()
        Dim strSleep As String = CopyProgram("/usr/bin/sleep")
        Dim strRecorder As String = Recorder()
        ' A sleep copy running for 300 seconds gives the "up" row's path a live process to match.
        Using proc As Process = Process.Start(strSleep, "300")
            Try
                ' Gives the process time to start before the rows are added and checked.
                Thread.Sleep(300)
                ' A program whose restart fails comes first and holds up none of the others.
                AddProgram("broken", "/nowhere/broken", "[AutoRestart]=1, [Status]='Running', [WindowState]=NULL")
                AddProgram("up", strSleep)
                AddProgram("down", "/nowhere/gone")
                ' The row says Running while the recorder is not running. The check finds it down
                ' and, with AutoRestart set, starts it, and the log counts the starts.
                AddProgram("restarted", strRecorder, "[AutoRestart]=1, [Status]='Running'")

                ' The menu's Refresh runs one check, and WaitIdle waits for the checker to finish.
                OnUI(Sub() frm.mnuMainRefresh.PerformClick())
                WaitIdle()
                Assert.StartsWith("Up since ", Info(frm, "up"))
                Assert.StartsWith("Down since ", Info(frm, "down"))
                Assert.True(WaitFor(Function() RecorderLog(strRecorder).Length = 1))

                ' F5 and the tray's Refresh check again; the program is still down, so it is not
                ' started again.
                RaiseOn(frm, "OnKeyUp", New KeyEventArgs(Keys.F5))
                WaitIdle()
                OnUI(Sub() frm.mnuTrayRefresh.PerformClick())
                WaitIdle()
                ' Half a second more lets a wrongly started second recorder write its line before
                ' the count is taken.
                Thread.Sleep(500)
                Assert.Single(RecorderLog(strRecorder))
                Assert.Equal("Check completed.", OnUI(Function() frm.stsBarText.Text))
            Finally
                proc.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheAutoCheckButtonTurnsTheTimedCheckOnAndOffAndKeepsIt()
        ' Clicks twice, so the setting ends as it began, whatever state earlier tests left it in.
        Dim frm As ProcessMan.Main = Harness.Main()
        Dim bolBefore As Boolean = OnUI(Function() frm.mnuMainAutoCheck.Checked)
        For Each bolExpected In {Not bolBefore, bolBefore}
            OnUI(Sub() frm.mnuMainAutoCheck.PerformClick())
            Assert.Equal(bolExpected, ProcessMan.My.Settings.AutoCheck)
            Assert.Equal(If(bolExpected, "Auto-check enabled", "Auto-check disabled"), OnUI(Function() frm.mnuMainAutoCheck.Text))
            Dim strExpected As String = If(bolExpected, "Check in", "Auto-check off.")
            ' The second status text is polled rather than read once, because it may not change at
            ' the moment of the click.
            Assert.True(WaitFor(Function() frm.stsBarText2.Text.StartsWith(strExpected)))
        Next
    End Sub

End Class
