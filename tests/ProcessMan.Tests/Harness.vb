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
    Public Function Answer(strButton As String, Optional found As List(Of String) = Nothing) As Thread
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
