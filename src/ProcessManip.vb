' Provides time-text helpers and helpers that list, find, start and stop processes by executable
' path. Every process lookup walks Process.GetProcesses and compares each MainModule file name
' with the given path case-insensitively, and can also require an exact window-title match.
' Processes whose module can't be read throw inside the loop and are skipped silently. GetUpTime
' builds on GetTimeSince, monitorTimeUntilNextUpdate builds on monitorTimeNextUpdate, and
' StartProcess calls GetProcessHandle to find the new window. No state is kept between calls, so
' each call rescans the process list.
Imports System.Windows.Forms

Module ProcessManip

    ''' <summary>
    ''' Combines the formatted timestamp with the relative text from GetTimeSince, for example "3
    ''' Mar 2:05 PM (2 days, 4 hrs)".
    ''' </summary>
    Public Function GetUpTime(ByVal theLastUp As DateTime) As String
        Try
            Return Format(theLastUp, "d MMM h:mm tt") & " (" & GetTimeSince(theLastUp) & ")"
        Catch ex As Exception
            ' If formatting fails, the Date is implicitly converted to a String with its default
            ' format.
            Return theLastUp
        End Try
    End Function

    ''' <summary>
    ''' Returns the next occurrence of the given hour and minute, either later today or tomorrow.
    ''' </summary>
    Public Function monitorTimeNextUpdate(ByVal intHour As Integer, ByVal intMinute As Integer) As Date
        On Error Resume Next
        ' Builds today's midnight plus the offsets, so intHour 9 and intMinute 30 give 09:30
        ' today.
        Dim timeNow As Date = Today.AddHours(intHour).AddMinutes(intMinute)
        ' If the time has already passed, roll over a day: asked at 14:00 for 09:30, the result is
        ' 09:30 tomorrow.
        If timeNow < Now() Then
            timeNow = DateAdd(DateInterval.Day, 1, timeNow)
        End If
        Return timeNow
    End Function

    Public Function monitorTimeUntilNextUpdate(ByVal intHour As Integer, ByVal intMinute As Integer) As String
        On Error Resume Next
        Dim timeNext As Date = monitorTimeNextUpdate(intHour, intMinute)
        ' Whole seconds from now to the next occurrence, which is never negative because
        ' monitorTimeNextUpdate rolls past times forward.
        Dim lngSecs As Long = DateDiff(DateInterval.Second, Now(), timeNext)
        ' Integer division splits the seconds into parts, for example 3725 s gives 1 hour, and the
        ' remainder 125 gives 2 mins and 5 secs.
        Dim lngHours As Integer = lngSecs \ 3600
        lngSecs = lngSecs Mod 3600
        Dim lngMins As Integer = lngSecs \ 60
        Dim lngSeconds As Long = lngSecs Mod 60
        ' Shows only the two largest units: 3725 s gives "1 hrs, 2 mins." and 125 s gives "2 mins,
        ' 5 secs."
        If lngHours >= 1 Then
            Return lngHours & " hrs, " & lngMins & " mins."
        ElseIf lngMins >= 1 Then
            Return lngMins & " mins, " & lngSeconds & " secs."
        Else
            Return lngSeconds & " secs."
        End If
    End Function

    ''' <summary>
    ''' Describes the time from theDateTime to now with coarser units as the gap grows. Years are
    ''' 365-day blocks, hours appear only below 3 days, minutes only below 1 day, and seconds only
    ''' below 1 minute.
    ''' </summary>
    Public Function GetTimeSince(ByVal theDateTime As Date) As String
        On Error Resume Next
        Dim theTimeSince As String = ""
        ' The values are late-bound Objects, so \ and Mod work on the Long returned by DateDiff.
        Dim intTime As Object = DateDiff("s", theDateTime, Now())
        ' A future date gives a negative difference, so every part is zero or negative and the
        ' result falls through to "just now".
        Dim int_year As Object = intTime \ (365 * 24 * 3600)
        intTime = intTime Mod (365 * 24 * 3600)
        Dim int_day As Object = intTime \ (24 * 3600)
        intTime = intTime Mod (24 * 3600)
        Dim int_hour As Object = intTime \ 3600
        intTime = intTime Mod 3600
        Dim int_minute As Object = intTime \ 60
        Dim int_second As Object = intTime Mod 60

        ' A year or more ends the description there, with no days or hours added.
        If int_year > 0 Then
            If int_year > 1 Then
                theTimeSince = "Over " & int_year & " years"
            Else
                theTimeSince = "Over 1 year"
            End If
        Else
            If int_day > 0 Then
                If int_day > 1 Then
                    If theTimeSince <> "" Then theTimeSince += ", "
                    theTimeSince = theTimeSince & int_day & " days"
                Else
                    If theTimeSince <> "" Then theTimeSince += ", "
                    theTimeSince = theTimeSince & int_day & " day"
                End If
            End If
            ' At 1 day, 1 hr, 1 min (90060 s) the result is "1 day, 1 hr". At 4 days, 5 hrs it is
            ' just "4 days".
            If int_day < 3 AndAlso int_hour > 0 Then
                If int_hour > 1 Then
                    If theTimeSince <> "" Then theTimeSince += ", "
                    theTimeSince = theTimeSince & int_hour & " hrs"
                Else
                    If theTimeSince <> "" Then theTimeSince += ", "
                    theTimeSince = theTimeSince & int_hour & " hr"
                End If
            End If
            ' Minutes are added only below one day, so 2 hrs 5 mins gives "2 hrs, 5 mins".
            If int_day < 1 AndAlso int_minute > 0 Then
                If int_minute > 1 Then
                    If theTimeSince <> "" Then theTimeSince += ", "
                    theTimeSince = theTimeSince & int_minute & " mins"
                Else
                    If theTimeSince <> "" Then theTimeSince += ", "
                    theTimeSince = theTimeSince & int_minute & " min"
                End If
            End If
            ' Seconds appear only when no larger unit is nonzero, so 45 s gives "45 secs" but 2
            ' mins 45 secs gives "2 mins".
            If int_day < 1 AndAlso int_hour < 1 AndAlso int_minute < 1 AndAlso int_second > 0 Then
                If int_second > 1 Then
                    If theTimeSince <> "" Then theTimeSince += ", "
                    theTimeSince = theTimeSince & int_second & " secs"
                Else
                    If theTimeSince <> "" Then theTimeSince += ", "
                    theTimeSince = theTimeSince & int_second & " sec"
                End If
            ElseIf int_day < 1 AndAlso int_hour < 1 AndAlso int_minute < 1 AndAlso int_second < 1 Then
                ' Reached when the gap is under one second or negative.
                theTimeSince = "just now"
            End If
        End If

        Return theTimeSince
    End Function

    ''' <summary>
    ''' Rebuilds the list with one row per readable process: file name, then main window title, then
    ''' full path. It then sorts the rows, sizes the columns and tries to restore the previous
    ''' selection.
    ''' </summary>
    Public Sub LoadRunningProcessesIntoListview(ByVal theListView As ListView)
        ' Stays 0 when nothing is selected, so after a reload the first row is selected.
        Dim selectedIndex As Integer
        Try
            Dim lngCount As Long = 0
            Dim strTxt As String = ""

            If theListView.Items.Count > 0 AndAlso theListView.SelectedItems.Count = 1 Then
                selectedIndex = theListView.SelectedItems(0).Index
            End If

            ' BeginUpdate holds off repainting while rows are replaced; the Finally block always
            ' pairs it with EndUpdate.
            theListView.BeginUpdate()
            theListView.Items.Clear()
            ' The array starts with one slot and grows with ReDim Preserve for each process that
            ' is added.
            Dim lvitms As ListViewItem() = New ListViewItem(lngCount) {}
            For Each proc As Process In Process.GetProcesses
                Try
                    ' Reading MainModule throws for processes this program can't inspect; the
                    ' inner Catch skips them without adding a row.
                    strTxt = proc.MainModule.FileName.ToString()
                    ReDim Preserve lvitms(lngCount)
                    lvitms(lngCount) = New ListViewItem()
                    lvitms(lngCount).Text = getFileFromFullPath(strTxt)
                    lvitms(lngCount).SubItems.Add(proc.MainWindowTitle)
                    lvitms(lngCount).SubItems.Add(strTxt)
                    lngCount += 1
                Catch ex As Exception
                End Try
            Next
            theListView.Items.AddRange(lvitms.ToArray())

            ' Installs a comparer built with column 0 and ascending order, then sorts.
            theListView.ListViewItemSorter = New ListViewItemComparer(0, SortOrder.Ascending)
            theListView.Sort()
            For Each col As ColumnHeader In theListView.Columns
                ' A width of -2 sizes each column to fit both its header and its contents.
                col.Width = -2
            Next

            ' The restore works by position, so after the re-sort the row at that index may be a
            ' different process.
            If theListView.Items.Count > 0 And selectedIndex < theListView.Items.Count Then
                theListView.Items(selectedIndex).Selected = True
                theListView.Items(selectedIndex).Focused = True
                theListView.Items(selectedIndex).EnsureVisible()
            End If
            ' Exit Sub still runs the Finally block, so EndUpdate happens on both the normal path
            ' and the error path.
            Exit Sub
        Catch ex As Exception
            MsgBox("Error loading processes: " & ex.Message, MsgBoxStyle.Exclamation)
        Finally
            theListView.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Returns True at the first process whose path matches and, if requested, whose title matches.
    ''' Any failure gives False.
    ''' </summary>
    Public Function IsProcessRunning(ByVal strProcessPath As String, Optional ByVal bolMatchWindowTitle As Boolean = False, Optional ByVal strWindowTitle As String = "") As Boolean
        Try
            For Each proc As Process In Process.GetProcesses
                Try
                    ' LCase makes the path comparison case-insensitive.
                    If LCase(proc.MainModule.FileName.ToString) = LCase(strProcessPath) Then
                        If bolMatchWindowTitle Then
                            ' The title comparison is exact and case-sensitive.
                            If proc.MainWindowTitle = strWindowTitle Then
                                Return True
                            End If
                        Else
                            Return True
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the main window handle of the first matching process that has a window, not a
    ''' process handle. Nothing (IntPtr.Zero) means no window was found.
    ''' </summary>
    Public Function GetProcessHandle(ByVal strProcessPath As String, Optional ByVal bolMatchWindowTitle As Boolean = False, Optional ByVal strWindowTitle As String = "") As IntPtr
        Try
            For Each proc As Process In Process.GetProcesses
                Try
                    If LCase(proc.MainModule.FileName.ToString) = LCase(strProcessPath) Then
                        If bolMatchWindowTitle Then
                            ' A match whose window handle is still zero is passed over, and the
                            ' search goes on to later processes.
                            If proc.MainWindowTitle = strWindowTitle AndAlso proc.MainWindowHandle <> Nothing Then
                                Return proc.MainWindowHandle
                            End If
                        Else
                            If proc.MainWindowHandle <> Nothing Then
                                Return proc.MainWindowHandle
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Acts on every matching process, not only the first. It returns True if at least one match
    ''' was closed or killed without an exception.
    ''' </summary>
    Public Function KillProcess(ByVal strProcessPath As String, ByVal intGracePeriod As Integer, Optional ByVal bolMatchWindowTitle As Boolean = False, Optional ByVal strWindowTitle As String = "") As Boolean
        Dim bolReturn As Boolean = False
        Dim procTest As Process
        For Each procTest In Process.GetProcesses
            Try
                If LCase(procTest.MainModule.FileName.ToString) = LCase(strProcessPath) Then
                    If bolMatchWindowTitle Then
                        If procTest.MainWindowTitle = strWindowTitle Then
                            ' A positive grace period, in milliseconds, first asks the window to
                            ' close and then kills the process only if it hasn't exited in time.
                            ' Zero or negative kills it at once.
                            If intGracePeriod > 0 Then
                                procTest.CloseMainWindow()
                                If Not procTest.WaitForExit(intGracePeriod) Then
                                    procTest.Kill()
                                End If
                            Else
                                procTest.Kill()
                            End If
                            ' Set only after the close or kill calls return, so a match whose Kill
                            ' throws doesn't count.
                            bolReturn = True
                        End If
                    Else
                        If intGracePeriod > 0 Then
                            procTest.CloseMainWindow()
                            If Not procTest.WaitForExit(intGracePeriod) Then
                                procTest.Kill()
                            End If
                        Else
                            procTest.Kill()
                        End If
                        bolReturn = True
                    End If
                End If
            Catch ex As Exception
            End Try
        Next
        Return bolReturn
    End Function

    ''' <summary>
    ''' Starts the executable with its own folder as the working directory. It can then move and
    ''' resize the window it finds for that path and, optionally, that title.
    ''' </summary>
    Public Function StartProcess(ByVal strProcessPath As String, Optional ByVal strAdditionalCommands As String = "", Optional ByVal theWindowState As ProcessWindowStyle = ProcessWindowStyle.Normal, Optional ByVal bolMoveWindow As Boolean = False, Optional ByVal winX As Integer = 0, Optional ByVal winY As Integer = 0, Optional ByVal winWidth As Integer = 0, Optional ByVal winHeight As Integer = 0, Optional ByVal bolMatchWindow As Boolean = False, Optional ByVal strWindowTitle As String = "") As Boolean
        Try
            Dim appStartInfo As ProcessStartInfo = New ProcessStartInfo With {
                .WorkingDirectory = getFolderFromFullFilePath(strProcessPath),
                .FileName = strProcessPath,
                .Arguments = strAdditionalCommands,
                .WindowStyle = theWindowState
            }
            Process.Start(appStartInfo)
            If bolMoveWindow Then
                ' The half-second pause gives the new process time to create its main window
                ' before the handle lookup. If it isn't up yet, GetProcessHandle returns a zero
                ' handle.
                System.Threading.Thread.Sleep(500)
                Call WindowManip.SetWindowPosAndSize2(GetProcessHandle(strProcessPath, bolMatchWindow, strWindowTitle), winX, winY, winWidth, winHeight)
            End If
            ' True means nothing threw; it doesn't confirm that a window was found or moved.
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
