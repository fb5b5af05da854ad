''' <summary>Scheduled tasks: the dialogs, the tasks falling due, and the next event in the list.</summary>
Public Class ScheduleTests

    ''' <summary>
    ''' Ordered by ID, so Rows(0) is the first task added for the program.
    ''' </summary>
    Private Shared Function Tasks(lngProgram As Long) As DataTable
        Return Rows("SELECT * FROM [ScheduledTasks] WHERE [Process]=" & lngProgram & " ORDER BY [ID]")
    End Function

    ''' <summary>
    ''' Writes the task row straight to the database, keeping only the hour and minute of dtWhen, so
    ''' the date part is dropped.
    ''' </summary>
    Private Shared Sub AddTask(lngProgram As Long, intTask As Integer, dtWhen As Date, Optional bolEnabled As Boolean = True, Optional strCommandLine As String = "")
        OnUI(Sub() ProcessMan.SQLLiteShared.PMDB.ExecuteSQL("INSERT INTO [ScheduledTasks] ([ID], [Process], [Task], [Enabled], [Hour], [Minute], [CommandLine]) VALUES (" & ProcessMan.SQLLiteShared.PMDB.GetNewTaskID & ", " & lngProgram & ", " & intTask & ", " & If(bolEnabled, 1, 0) & ", " & dtWhen.Hour & ", " & dtWhen.Minute & ", '" & strCommandLine & "')"))
    End Sub

    <Fact>
    Public Sub TasksAreAddedEditedToggledAndDeletedThroughTheDialogs()
        ClearPrograms()
        Dim frmMain As ProcessMan.Main = Harness.Main()
        Dim lngID As Long = AddProgram("scheduled", "/usr/bin/sleep")
        SelectProgram(lngID)
        BeginUI(Sub() frmMain.mnuContextEdit.PerformClick())
        Dim frm As ProcessMan.ProgramDetail = OpenForm(Of ProcessMan.ProgramDetail)()

        OnUI(Sub() frm.mnuContextAdd.PerformClick())
        Dim frmTask As ProcessMan.TaskDetail = OpenForm(Of ProcessMan.TaskDetail)()
        OnUI(Sub()
                 ' Close is stored as task code 2, as the assertion below shows.
                 frmTask.cboTask.Text = "Close"
                 frmTask.numHour.Value = 7
                 frmTask.numMinute.Value = 5
                 frmTask.txtCommandLine.Text = "--late"
                 frmTask.butSave.PerformClick()
             End Sub)
        Assert.True(WaitFor(Function() frmTask.IsDisposed))
        Dim row As DataRow = Tasks(lngID).Rows(0)
        Assert.Equal({"2", "7", "5", "--late", "True"}, {row("Task"), row("Hour"), row("Minute"), row("CommandLine"), row("Enabled")}.Select(Function(v) CStr(v)))
        ' The list shows the 24-hour time followed by the same time in the current culture's
        ' 12-hour form.
        Assert.Equal("07:05 (" & Format(#7:05 AM#, "h:mm tt") & ")", OnUI(Function() frm.lstScheduledItems.Items(0).SubItems(1).Text))

        OnUI(Sub() frm.lstScheduledItems.Items(0).Selected = True)
        BeginUI(Sub() frm.mnuContextEdit.PerformClick())
        frmTask = OpenForm(Of ProcessMan.TaskDetail)()
        Assert.Equal("Close", OnUI(Function() frmTask.cboTask.Text))
        OnUI(Sub() frmTask.numHour.Value = 8)
        Dismiss(frmTask, frmTask.butSave)
        Assert.Equal(8, CInt(Tasks(lngID).Rows(0)("Hour")))

        OnUI(Sub()
                 frm.lstScheduledItems.Items(0).Selected = True
                 frm.mnuContextToggleState.PerformClick()
             End Sub)
        Assert.False(CBool(Tasks(lngID).Rows(0)("Enabled")))
        ' Disabled tasks keep their time in the list behind a Disabled prefix, here with the
        ' edited hour 8.
        Assert.StartsWith("Disabled - 08:05", OnUI(Function() frm.lstScheduledItems.Items(0).SubItems(1).Text))

        OnUI(Sub() frm.lstScheduledItems.Items(0).Selected = True)
        Answer("Yes")
        OnUI(Sub() frm.mnuContextDelete.PerformClick())
        Assert.Equal(0, Tasks(lngID).Rows.Count)
        Assert.Equal(0, OnUI(Function() frm.lstScheduledItems.Items.Count))
        Dismiss(frm, frm.butClose)
    End Sub

    <Fact>
    Public Sub TheListNamesTheNearestEnabledTask()
        ClearPrograms()
        Dim frmMain As ProcessMan.Main = Harness.Main()
        Dim lngID As Long = AddProgram("next", "/usr/bin/sleep")
        AddTask(lngID, 2, Now.AddHours(2))
        AddTask(lngID, 3, Now.AddHours(1))
        ' The 30-minute task is nearer but disabled, so the one-hour Start task is expected.
        AddTask(lngID, 1, Now.AddMinutes(30), bolEnabled:=False)
        OnUI(Sub() frmMain.LoadProcessDataIntoListView())
        Dim dtNext As Date = Now.AddHours(1)
        Assert.StartsWith("Start: " & Format(dtNext, "h:mm tt") & " (", OnUI(Function() frmMain.lstProcesses.Items(0).SubItems(3).Text))

        ' The time left is the same under a month-first culture.
        Dim culture As Globalization.CultureInfo = OnUI(Function() Thread.CurrentThread.CurrentCulture)
        Try
            OnUI(Sub()
                     Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
                     frmMain.LoadProcessDataIntoListView()
                 End Sub)
            ' Seconds are dropped when stored, so the task sits just under an hour away: at
            ' 10:15:40 it is due at 11:15, 59 mins 20 secs ahead, and exactly on a whole minute it
            ' shows 1 hrs, 0 mins.
            Assert.Matches("\((59 mins, \d+ secs|1 hrs, 0 mins)\.\)$", OnUI(Function() frmMain.lstProcesses.Items(0).SubItems(3).Text))
        Finally
            ' Restored in Finally so the culture change cannot leak into later tests on the UI
            ' thread.
            OnUI(Sub() Thread.CurrentThread.CurrentCulture = culture)
        End Try
    End Sub

    <Fact>
    Public Sub TasksDueNowRestartCloseAndStartTheirPrograms()
        ClearPrograms()
        Dim frmMain As ProcessMan.Main = Harness.Main()
        Dim strRecorder As String = Recorder()
        Dim strClosed As String = CopyProgram("/usr/bin/sleep")
        Dim strRestarted As String = CopyProgram("/usr/bin/sleep")
        Dim procClosed As Process = Process.Start(strClosed, "300")
        Dim procRestarted As Process = Process.Start(strRestarted, "300")
        ' The tasks fall due at the start of the next minute.
        Dim dtDue As Date = Now.AddSeconds(If(Now.Second > 55, 65, 60))
        ' The task's own command line replaces the program's Commands, which the log's ending
        ' checks.
        AddTask(AddProgram("started", strRecorder, "[Commands]='own'"), 3, dtDue, strCommandLine:="from-task")
        AddTask(AddProgram("closed", strClosed), 2, dtDue)
        ' Commands of 300 keeps the restarted sleep running so it can be found afterwards.
        AddTask(AddProgram("restarted", strRestarted, "[Commands]='300'"), 1, dtDue)
        ' A task that fails comes first and holds up none of the others.
        Dim lngBroken As Long = AddProgram("broken", "/nowhere/broken", "[WindowState]=NULL")
        ' The missing path and NULL window state make this start fail.
        AddTask(lngBroken, 3, dtDue)
        Try
            ' A one-second check interval is set before the checks are switched on.
            ProcessMan.My.Settings.AutoCheckSeconds = 1
            ' The checks start only after second 0 of that minute has passed.
            Thread.Sleep(New Date(dtDue.Year, dtDue.Month, dtDue.Day, dtDue.Hour, dtDue.Minute, 2) - Now)
            ProcessMan.My.Settings.AutoCheck = True
            ' Up to 30 seconds for all three tasks to take effect.
            Assert.True(WaitFor(Function() RecorderLog(strRecorder).Length > 0 AndAlso procClosed.HasExited AndAlso procRestarted.HasExited AndAlso IsRunning(strRestarted), 30000))
            Assert.EndsWith(" from-task", RecorderLog(strRecorder)(0))
            Assert.False(IsRunning(strClosed))
            ' The failed task is not left marked as scheduled.
            Assert.False(CBool(Tasks(lngBroken).Rows(0)("ScheduledForTask")))
        Finally
            ProcessMan.My.Settings.AutoCheck = False
            ProcessMan.My.Settings.AutoCheckSeconds = 10
            ' Killed in Finally since the restarted copy is a new process the test never held a
            ' handle to.
            ProcessMan.ProcessManip.KillProcess(strRestarted, 0)
            ProcessMan.ProcessManip.KillProcess(strClosed, 0)
        End Try
    End Sub

End Class
