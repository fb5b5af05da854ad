<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's forms on one thread with a message loop, as the program does, and answers
''' its modal message boxes and dialogs from the tests.
''' </summary>
Friend Module Harness

    Private ctlUI As Control

    ''' <summary>Runs f on the UI thread and returns its result.</summary>
    Public Function OnUI(Of T)(f As Func(Of T)) As T
        If ctlUI Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim thr As New Thread(Sub()
                                      ctlUI = New Control()
                                      ctlUI.CreateControl()
                                      ready.Set()
                                      Application.Run()
                                  End Sub)
            thr.SetApartmentState(ApartmentState.STA)
            thr.IsBackground = True
            thr.Start()
            ready.WaitOne()
        End If
        Return CType(ctlUI.Invoke(f), T)
    End Function

    ''' <summary>Queues a on the UI thread without waiting, for a step that opens a modal window.</summary>
    Public Sub BeginUI(a As Action)
        OnUI(Of Boolean)(Function() True)
        ctlUI.BeginInvoke(a)
    End Sub

    Public Sub OnUI(a As Action)
        OnUI(Of Boolean)(Function()
                             a()
                             Return True
                         End Function)
    End Sub

    ''' <summary>Lets the UI thread handle what is queued for it for the given time.</summary>
    Public Sub Pump(intMilliseconds As Integer)
        Dim dtEnd As Date = Now.AddMilliseconds(intMilliseconds)
        Do While Now < dtEnd
            OnUI(Sub() Application.DoEvents())
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Waits until cond holds on the UI thread, up to 20 seconds.</summary>
    Public Function WaitFor(cond As Func(Of Boolean), Optional intMilliseconds As Integer = 20000) As Boolean
        Dim dtEnd As Date = Now.AddMilliseconds(intMilliseconds)
        Do While Now < dtEnd
            If OnUI(cond) Then Return True
            Thread.Sleep(100)
        Loop
        Return False
    End Function

    ''' <summary>
    ''' Clicks the button captioned strButton on the next modal window (a message box or dialog)
    ''' that opens, and returns the window's text as it was seen. Runs beside the UI thread.
    ''' </summary>
    Public Function Answer(strButton As String, Optional found As List(Of String) = Nothing, Optional strFileName As String = Nothing) As Thread
        Dim thr As New Thread(Sub()
                                  Dim dtEnd As Date = Now.AddSeconds(20)
                                  Do While Now < dtEnd
                                      Thread.Sleep(100)
                                      Dim bolDone As Boolean = False
                                      ctlUI.Invoke(New Action(Sub()
                                                                  For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                                      If Not frm.Modal Then Continue For
                                                                      Dim btn As Button = FindButton(frm, strButton)
                                                                      If btn Is Nothing Then Continue For
                                                                      If found IsNot Nothing Then found.Add(AllText(frm))
                                                                      ' A file dialog takes the file's name in its editable combo box.
                                                                      If strFileName IsNot Nothing Then SetFileName(frm, strFileName)
                                                                      btn.PerformClick()
                                                                      bolDone = True
                                                                      Exit For
                                                                  Next
                                                              End Sub))
                                      If bolDone Then Exit Do
                                  Loop
                              End Sub)
        thr.IsBackground = True
        thr.Start()
        Return thr
    End Function

    ''' <summary>
    ''' Starts the program's main form on the UI thread once, as ProcessMan.exe -min does: the
    ''' application's information is the program's, not the test runner's.
    ''' </summary>
    Public Function Main() As ProcessMan.Main
        Return OnUI(Function()
                        Dim app = ProcessMan.My.MyProject.Application
                        Dim bolRestart As Boolean = bolStarted
                        If Not bolStarted Then
                            bolStarted = True
                            GetType(Microsoft.VisualBasic.ApplicationServices.ApplicationBase).GetField("m_AssemblyInfo", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(app, New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(GetType(ProcessMan.Main).Assembly))
                            GetType(Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(app, New ObjectModel.ReadOnlyCollection(Of String)(New String() {"-min"}))
                        End If
                        ' A closed main form is started again, as a new run of the program would be. A
                        ' form that -min has hidden in the tray is still running.
                        Dim frm As ProcessMan.Main = ProcessMan.My.MyProject.Forms.Main
                        If Not frm.IsHandleCreated Then
                            ' The previous run's connection ended with it.
                            If bolRestart Then ProcessMan.SQLLiteShared.PMDB.DisconnectFromDatabase()
                            frm.Show()
                        End If
                        Return frm
                    End Function)
    End Function

    Private bolStarted As Boolean

    ''' <summary>
    ''' Clicks a dialog's button and waits until its modal loop has ended, so that the next
    ''' dialog does not open inside it.
    ''' </summary>
    Public Sub Dismiss(frm As Form, btn As Button)
        OnUI(Sub() btn.PerformClick())
        Assert.True(WaitFor(Function() Not frm.Visible))
        OnUI(Sub() Application.DoEvents())
        Thread.Sleep(300)
    End Sub

    ''' <summary>Opens the Settings dialog from the toolbar.</summary>
    Public Function OpenSettings() As ProcessMan.Settings
        Dim frmMain As ProcessMan.Main = Harness.Main()
        BeginUI(Sub() frmMain.mnuMainSettings.PerformClick())
        Dim frm As ProcessMan.Settings = OpenForm(Of ProcessMan.Settings)()
        ' The dialog is shown again from the same form, so its box may still be enabled from the
        ' last opening: the query's end tells that it has answered.
        Assert.True(WaitFor(Function() frm.chkRunAtStartup.Enabled AndAlso Not frm.bgwTaskQuery.IsBusy))
        Return frm
    End Function

    ''' <summary>The open form of type T, once it is shown.</summary>
    Public Function OpenForm(Of T As Form)() As T
        Dim frm As T = Nothing
        WaitFor(Function()
                    frm = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
                    Return frm IsNot Nothing
                End Function)
        Return frm
    End Function

    ''' <summary>Reads from the program's own database connection.</summary>
    Public Function Rows(strSQL As String) As DataTable
        Dim ds As New DataSet
        OnUI(Sub() ProcessMan.SQLLiteShared.PMDB.OpenRecordSet(ds, strSQL, "theData", False))
        Return ds.Tables("theData")
    End Function

    Public Function Query(strDb As String, strSQL As String) As DataTable
        Using con As New SQLiteConnection("Data Source=" & strDb)
            con.Open()
            Dim dt As New DataTable
            Using adapter As New SQLiteDataAdapter(strSQL, con)
                adapter.Fill(dt)
            End Using
            Return dt
        End Using
    End Function

    ''' <summary>Starts ProcessMan.exe with its own HOME until cond holds, then stops it.</summary>
    Public Sub RunProgram(strHome As String, cond As Func(Of Boolean))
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

    Public Function NewHome() As String
        Dim strHome As String = Path.Combine(Path.GetTempPath(), "pm-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(strHome, "ProcessMan"))
        Return strHome
    End Function

    ''' <summary>Adds a program row as the program dialog saves it, and shows it in the list.</summary>
    Public Function AddProgram(strName As String, strPath As String, Optional strMore As String = "") As Long
        Dim frm As ProcessMan.Main = Main()
        Return OnUI(Function()
                        Dim lngID As Long = ProcessMan.SQLLiteShared.PMDB.GetNewProcessID
                        ProcessMan.SQLLiteShared.PMDB.ExecuteSQL("INSERT INTO [Processes] ([ID], [Name], [Path], [Enabled], [Commands], [WindowTitle]) VALUES (" & lngID & ", '" & strName & "', '" & strPath & "', 1, '', '')")
                        If strMore <> "" Then ProcessMan.SQLLiteShared.PMDB.ExecuteSQL("UPDATE [Processes] SET " & strMore & " WHERE [ID]=" & lngID)
                        frm.LoadProcessDataIntoListView()
                        Return lngID
                    End Function)
    End Function

    ''' <summary>Selects the program's row in the main list, as a click on it does.</summary>
    Public Sub SelectProgram(lngID As Long)
        Dim frm As ProcessMan.Main = Main()
        OnUI(Sub()
                 For Each itm As ListViewItem In frm.lstProcesses.Items
                     itm.Selected = (CLng(itm.Tag) = lngID)
                 Next
             End Sub)
    End Sub

    ''' <summary>Removes every program and task, so a test starts from an empty list.</summary>
    Public Sub ClearPrograms()
        Dim frm As ProcessMan.Main = Main()
        ProcessMan.My.Settings.AutoCheck = False
        WaitIdle()
        OnUI(Sub()
                 ProcessMan.SQLLiteShared.PMDB.ExecuteSQL("DELETE FROM [ScheduledTasks]")
                 ProcessMan.SQLLiteShared.PMDB.ExecuteSQL("DELETE FROM [Processes]")
                 frm.ClearTrayContextMenu()
                 frm.LoadProcessDataIntoListView()
             End Sub)
    End Sub

    ''' <summary>Waits until the main form's checks and batches have finished.</summary>
    Public Sub WaitIdle()
        Dim frm As ProcessMan.Main = Main()
        Assert.True(WaitFor(Function() Not (frm.bgwProcessChecker.IsBusy OrElse frm.bgwProcessSchedules.IsBusy OrElse frm.bgwBatchLaunchManual.IsBusy OrElse frm.bgwBatchCloseManual.IsBusy OrElse frm.bgwKillProcessManual.IsBusy), 60000))
    End Sub

    ''' <summary>
    ''' A program to watch: a copy of /usr/bin/sleep (or /bin/bash) under its own name, so that
    ''' matching its path finds no other process.
    ''' </summary>
    Public Function CopyProgram(strFrom As String) As String
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "pm-prog-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strDir)
        Dim strPath As String = Path.Combine(strDir, Path.GetFileName(strFrom) & "-copy")
        File.Copy(strFrom, strPath)
        Process.Start("chmod", "+x """ & strPath & """").WaitForExit()
        Return strPath
    End Function

    ''' <summary>
    ''' A program that writes its folder and arguments to log.txt beside it each time it runs, then
    ''' ends.
    ''' </summary>
    Public Function Recorder() As String
        Dim strPath As String = Path.Combine(Path.GetDirectoryName(CopyProgram("/bin/true")), "recorder.sh")
        File.WriteAllText(strPath, "#!/bin/sh" & vbLf & "echo ""$PWD $*"" >> ""$(dirname ""$0"")/log.txt""" & vbLf)
        Process.Start("chmod", "+x """ & strPath & """").WaitForExit()
        Return strPath
    End Function

    Public Function RecorderLog(strPath As String) As String()
        Dim strLog As String = Path.Combine(Path.GetDirectoryName(strPath), "log.txt")
        Return If(File.Exists(strLog), File.ReadAllLines(strLog), New String() {})
    End Function

    Public Function IsRunning(strPath As String) As Boolean
        Return ProcessMan.ProcessManip.IsProcessRunning(strPath)
    End Function

    ''' <summary>Raises a protected On... event method of a control, as the user's action does.</summary>
    Public Sub RaiseOn(ctl As Object, strMethod As String, e As EventArgs)
        OnUI(Sub() ctl.GetType().GetMethod(strMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(ctl, {e}))
    End Sub

    ''' <summary>The lines a stand-in in stubs/ has recorded.</summary>
    Public Function StubLog(strName As String) As String()
        Dim strFile As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), ".stubs", strName & ".log")
        If Not File.Exists(strFile) Then Return New String() {}
        Return File.ReadAllLines(strFile)
    End Function

    Private Sub SetFileName(ctl As Control, strFileName As String)
        For Each child As Control In ctl.Controls
            If TypeOf child Is ComboBox AndAlso CType(child, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then child.Text = strFileName
            SetFileName(child, strFileName)
        Next
    End Sub

    Private Function FindButton(ctl As Control, strText As String) As Button
        For Each child As Control In ctl.Controls
            If TypeOf child Is Button AndAlso child.Text.Replace("&", "") = strText Then Return CType(child, Button)
            Dim btn As Button = FindButton(child, strText)
            If btn IsNot Nothing Then Return btn
        Next
        Return Nothing
    End Function

    Private Function AllText(ctl As Control) As String
        Dim strText As String = ctl.Text
        ' Mono's message box draws its message itself rather than in a label.
        Dim fldMessage = ctl.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If fldMessage IsNot Nothing Then strText &= " " & CStr(fldMessage.GetValue(ctl))
        For Each child As Control In ctl.Controls
            strText &= " " & AllText(child)
        Next
        Return strText
    End Function

End Module
