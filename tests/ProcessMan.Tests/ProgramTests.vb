''' <summary>Adding, editing, deleting, enabling, starting and stopping a program from the main list.</summary>
Public Class ProgramTests

    ''' <summary>
    ''' Returns Nothing when no program has the ID, which is how the delete test proves the row is
    ''' gone.
    ''' </summary>
    Private Shared Function Row(lngID As Long) As DataRow
        Return Rows("SELECT * FROM [Processes] WHERE [ID]=" & lngID).Rows.Cast(Of DataRow).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Counts every program row, so the caller clears the table first for the count to mean
    ''' anything.
    ''' </summary>
    Private Shared Function ProgramCount() As Integer
        Return Rows("SELECT * FROM [Processes]").Rows.Count
    End Function

    <Fact>
    Public Sub AddSavesTheDialogsValuesAndRefusesAnEmptyName()
        ' The table is emptied first so the new program is the only one and sits at index 0 of the
        ' list checked at the end.
        ClearPrograms()
        Dim frmMain As ProcessMan.Main = Harness.Main()
        Dim strPath As String = CopyProgram("/usr/bin/sleep")

        ' The answer is queued before the click so the Open dialog returns this path.
        Answer("Open", strFileName:=strPath)
        OnUI(Sub() frmMain.mnuMainAdd.PerformClick())
        Dim frm As ProcessMan.ProgramDetail = OpenForm(Of ProcessMan.ProgramDetail)()
        ' Adding writes the row before the dialog is saved: this ID already reads back with the
        ' default name after the refused save below.
        Dim lngID As Long = CLng(OnUI(Function() frm.txtID.Text))
        Assert.Equal(strPath, OnUI(Function() frm.txtPath.Text))
        ' The name is taken from the chosen file, here the copy sleep-copy.
        Assert.Equal("sleep-copy", OnUI(Function() frm.txtName.Text))
        Assert.EndsWith("(Add New Record)", OnUI(Function() frm.lblTitle.Text))

        ' An empty name is refused with a message, and nothing is written.
        Dim prompts As New List(Of String)
        OnUI(Sub() frm.txtName.Text = "")
        Answer("OK", prompts)
        OnUI(Sub() frm.butSave.PerformClick())
        ' Exactly one message box must appear; Single fails on none or on a second prompt.
        Assert.Contains("You must enter both a name and path", prompts.Single())
        Assert.Equal("sleep-copy", CStr(Row(lngID)("Name")))
        ' A refused save leaves the dialog open for correction.
        Assert.True(OnUI(Function() frm.Visible))

        OnUI(Sub()
                 frm.txtName.Text = "Sleeper"
                 frm.txtCommands.Text = "30"
                 frm.chkAutoRestart.Checked = True
                 frm.numCloseGrace.Value = 4
                 frm.chkFavourite.Checked = True
                 frm.butSave.PerformClick()
             End Sub)
        Assert.True(WaitFor(Function() frm.IsDisposed))
        Dim saved As DataRow = Row(lngID)
        ' Each column is turned into text so booleans compare as True and numbers as digits;
        ' Enabled is True though the dialog never set it.
        Assert.Equal({"Sleeper", strPath, "30", "True", "4", "True", "True"}, {saved("Name"), saved("Path"), saved("Commands"), saved("AutoRestart"), saved("GracePeriod"), saved("Favourite"), saved("Enabled")}.Select(Function(v) CStr(v)))
        Assert.Equal("Sleeper", OnUI(Function() frmMain.lstProcesses.Items(0).Text))
    End Sub

    <Fact>
    Public Sub ClosingANewProgramUnsavedAsksAndDeletesIt()
        ClearPrograms()
        ' The row is inserted before the dialog opens, making it the unsaved new program that
        ' closing must remove.
        OnUI(Sub() ProcessMan.SQLLiteShared.PMDB.ProcessAdd("/usr/bin/sleep"))
        Dim frm As ProcessMan.ProgramDetail = OpenForm(Of ProcessMan.ProgramDetail)()
        Assert.Equal(1, ProgramCount())

        ' No keeps the dialog open; Yes discards the new row.
        Answer("No")
        OnUI(Sub() frm.butClose.PerformClick())
        Assert.True(OnUI(Function() frm.Visible))
        Dim prompts As New List(Of String)
        Answer("Yes", prompts)
        OnUI(Sub() frm.butClose.PerformClick())
        Assert.Contains("close this program without saving it", prompts.Single())
        ' Yes removed the only row, so the count falls from 1 to 0.
        Assert.Equal(0, ProgramCount())
    End Sub

    <Fact>
    Public Sub EditAndDoubleClickOpenTheProgramOrStartIt()
        ClearPrograms()
        Dim frmMain As ProcessMan.Main = Harness.Main()
        Dim strRecorder As String = Recorder()
        Dim lngID As Long = AddProgram("recorder", strRecorder, "[Commands]='from-list'")
        SelectProgram(lngID)

        BeginUI(Sub() frmMain.mnuContextEdit.PerformClick())
        Dim frm As ProcessMan.ProgramDetail = OpenForm(Of ProcessMan.ProgramDetail)()
        Assert.Equal("from-list", OnUI(Function() frm.txtCommands.Text))
        OnUI(Sub() frm.txtCommands.Text = "edited")
        Dismiss(frm, frm.butSave)
        Assert.Equal("edited", CStr(Row(lngID)("Commands")))

        ' Double-click behaviour 0 edits.
        ProcessMan.My.Settings.DoubleClickBehavior = 0
        ' OnDoubleClick is protected, so it is called through reflection to raise the event
        ' without mouse input.
        BeginUI(Sub() frmMain.lstProcesses.GetType().GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frmMain.lstProcesses, {EventArgs.Empty}))
        frm = OpenForm(Of ProcessMan.ProgramDetail)()
        Assert.Equal("edited", OnUI(Function() frm.txtCommands.Text))
        Dismiss(frm, frm.butClose)
        ' An empty log proves behaviour 0 only opened the editor and did not launch the program.
        Assert.Empty(RecorderLog(strRecorder))

        ' A program with no command line at all still opens with all its other values.
        SelectProgram(AddProgram("no commands", "/usr/bin/sleep", "[Commands]=NULL, [Favourite]=1"))
        BeginUI(Sub() frmMain.mnuContextEdit.PerformClick())
        frm = OpenForm(Of ProcessMan.ProgramDetail)()
        Assert.True(OnUI(Function() frm.chkFavourite.Checked))
        Dismiss(frm, frm.butClose)
        ' The recorder program is selected again so behaviour 1 starts it and not the one without
        ' commands.
        SelectProgram(lngID)

        ' Double-click behaviour 1 starts the program.
        Try
            ProcessMan.My.Settings.DoubleClickBehavior = 1
            RaiseOn(frmMain.lstProcesses, "OnDoubleClick", EventArgs.Empty)
            Assert.True(WaitFor(Function() RecorderLog(strRecorder).Length = 1))
        Finally
            ' Reset in Finally so a failure cannot leave double-click starting programs for later
            ' tests.
            ProcessMan.My.Settings.DoubleClickBehavior = 0
        End Try
    End Sub

    <Fact>
    Public Sub DeleteAsksThenRemovesTheProgramAndItsTasks()
        ClearPrograms()
        Dim frmMain As ProcessMan.Main = Harness.Main()
        Dim lngID As Long = AddProgram("doomed", "/usr/bin/sleep")
        ' A task row tied to the program, whose removal is checked after the delete.
        OnUI(Sub() ProcessMan.SQLLiteShared.PMDB.ExecuteSQL("INSERT INTO [ScheduledTasks] ([ID], [Process], [Task]) VALUES (" & ProcessMan.SQLLiteShared.PMDB.GetNewTaskID & ", " & lngID & ", 1)"))
        SelectProgram(lngID)

        Answer("No")
        OnUI(Sub() frmMain.mnuContextDelete.PerformClick())
        Assert.NotNull(Row(lngID))

        Dim prompts As New List(Of String)
        Answer("Yes", prompts)
        OnUI(Sub() frmMain.mnuContextDelete.PerformClick())
        Assert.Contains("delete the selected program 'doomed'", prompts.Single())
        Assert.Null(Row(lngID))
        ' This counts the whole task table, so the one task inserted above must be the only one
        ' there.
        Assert.Equal(0, Rows("SELECT * FROM [ScheduledTasks]").Rows.Count)
        Assert.Equal(0, OnUI(Function() frmMain.lstProcesses.Items.Count))
    End Sub

    <Fact>
    Public Sub ToggleStateGreysTheProgramAndChecksSkipIt()
        ClearPrograms()
        Dim frmMain As ProcessMan.Main = Harness.Main()
        ' The missing path and marker status show whether refresh checks this program: the marker
        ' survives while disabled and becomes Not running once enabled.
        Dim lngID As Long = AddProgram("toggled", "/nowhere/gone", "[Status]='kept'")
        SelectProgram(lngID)

        OnUI(Sub() frmMain.mnuContextToggleState.PerformClick())
        Assert.False(CBool(Row(lngID)("Enabled")))
        Assert.Equal(Color.Gray, OnUI(Function() frmMain.lstProcesses.Items(0).ForeColor))
        OnUI(Sub() frmMain.mnuMainRefresh.PerformClick())
        ' Waits for the refresh's check to finish before the status is read.
        WaitIdle()
        Assert.Equal("kept", CStr(Row(lngID)("Status")))

        SelectProgram(lngID)
        OnUI(Sub() frmMain.mnuContextToggleState.PerformClick())
        Assert.Equal(Color.Black, OnUI(Function() frmMain.lstProcesses.Items(0).ForeColor))
        OnUI(Sub() frmMain.mnuMainRefresh.PerformClick())
        WaitIdle()
        Assert.Equal("Not running", CStr(Row(lngID)("Status")))
    End Sub

    <Fact>
    Public Sub StartNowRunsTheProgramWithItsCommandLineInItsFolder()
        ClearPrograms()
        Dim frmMain As ProcessMan.Main = Harness.Main()
        Dim strRecorder As String = Recorder()
        SelectProgram(AddProgram("recorder", strRecorder, "[Commands]='one two'"))
        OnUI(Sub() frmMain.mnuContextStartNow.PerformClick())
        Assert.True(WaitFor(Function() RecorderLog(strRecorder).Length = 1))
        ' The expected line is the program's folder followed by its command line, so a copy at
        ' /tmp/a/rec must log /tmp/a one two.
        Assert.Equal(Path.GetDirectoryName(strRecorder) & " one two", RecorderLog(strRecorder)(0))
    End Sub

    <Fact>
    Public Sub StopNowAsksTheProgramToCloseAndKillsItAfterItsGracePeriod()
        ClearPrograms()
        Dim frmMain As ProcessMan.Main = Harness.Main()

        ' A program that closes when asked ends at once.
        Dim strSleep As String = CopyProgram("/usr/bin/sleep")
        ' The process is started here, not by the app; the program row only shares its path.
        Using proc As Process = Process.Start(strSleep, "300")
            SelectProgram(AddProgram("polite", strSleep, "[GracePeriod]=5"))
            Dim sw As Stopwatch = Stopwatch.StartNew()
            OnUI(Sub() frmMain.mnuContextStopNow.PerformClick())
            Assert.True(proc.WaitForExit(10000))
            ' Well under the 5-second grace period, so the close request alone ended it.
            Assert.True(sw.ElapsedMilliseconds < 4000)
        End Using

        ' One that ignores the request is killed once its grace period has passed.
        Dim strBash As String = CopyProgram("/bin/bash")
        ' trap '' TERM makes bash ignore the termination signal, and the loop keeps it alive until
        ' it is killed.
        Using proc As Process = Process.Start(strBash, "-c ""trap '' TERM; while :; do sleep 0.2; done""")
            ' Gives bash time to install the trap before the stop request arrives.
            Thread.Sleep(500)
            WaitIdle()
            SelectProgram(AddProgram("stubborn", strBash, "[GracePeriod]=2"))
            Dim sw As Stopwatch = Stopwatch.StartNew()
            OnUI(Sub() frmMain.mnuContextStopNow.PerformClick())
            Assert.True(proc.WaitForExit(15000))
            ' At least the 2-second grace period, less 100 ms for timer slack, must pass before
            ' the kill.
            Assert.True(sw.ElapsedMilliseconds >= 1900)
        End Using
    End Sub

End Class
