Imports System.Threading

Module TaskScheduler
    Dim strTaskExec As String = "schtasks.exe"
    ''' <summary>
    ''' The task names are public so that callers can pass the same names to TaskSchedDoesTaskExist
    ''' and TaskSchedDeleteTask.
    ''' </summary>
    Public strTaskSchedRunAtStartupName As String = "ProcessMan - Run at startup"
    Public strTaskSchedRepeatedName As String = "ProcessMan - Repeated task"
    Public strTaskSchedDailyName As String = "ProcessMan - Daily"

    ''' <summary>
    ''' Pads hours and minutes to the two digits of the HH:mm form that /st expects: 7 gives "07",
    ''' and 12 stays "12".
    ''' </summary>
    Private Function addLeadingZero(intNumber As Integer) As String
        If intNumber < 10 Then
            Return "0" & intNumber
        Else
            Return intNumber
        End If
    End Function

    Public Sub TaskSchedCreateDailyTask(startTimeHour As Integer, startTimeMinute As Integer, strCommandLine As String)
        Dim strParams As String

        Try
            ' Removes any earlier task with this name before the task is created again under the
            ' same name.
            TaskSchedDeleteTask(strTaskSchedDailyName)

            'schtasks /create /sc daily /mo frequency /st start time /tn "task name" /tr "app location"
            strParams = "/create /sc daily /mo 1 /st " & addLeadingZero(startTimeHour) & ":" & addLeadingZero(startTimeMinute) & " /rl HIGHEST /tn """ & strTaskSchedDailyName & """ /tr ""'" & Application.ExecutablePath & "'" & strCommandLine & """"

            ' The executable path sits in single quotes inside the double-quoted /tr value so that
            ' spaces in the path survive. strCommandLine is appended directly and needs its own
            ' leading space: " -x" gives /tr "'C:\App\a.exe' -x".
            Process.Start(New ProcessStartInfo() With {
                .UseShellExecute = False,
                .CreateNoWindow = True,
                .FileName = strTaskExec,
                .Arguments = strParams}
)
        Catch ex As Exception
            MsgBox("Error adding task: " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)

        End Try
    End Sub

    Public Enum TaskSchedFrequencyType
        Minutes
        Hours
    End Enum

    Public Sub TaskSchedCreateRepeatedTask(intFrequency As Integer, intFrequencyType As TaskSchedFrequencyType, strCommandLine As String)

        Dim strFrequencyType As String = "MINUTE"
        Dim strParams As String


        Try
            TaskSchedDeleteTask(strTaskSchedRepeatedName)

            ' Any value outside the enum keeps the initial "MINUTE". Example: 2 with Hours gives
            ' "/sc HOURLY /mo 2", a run every two hours.
            Select Case intFrequencyType
                Case TaskSchedFrequencyType.Minutes
                    strFrequencyType = "MINUTE"
                Case TaskSchedFrequencyType.Hours
                    strFrequencyType = "HOURLY"
            End Select

            'schtasks /create /sc minute /mo 2 /rl HIGHEST /tn "run taskxyz" /tr "'e:\myprocessman.exe _command_'

            strParams = "/create /sc " & strFrequencyType & " /mo " & intFrequency & " /rl HIGHEST /tn """ & strTaskSchedRepeatedName & """ /tr ""'" & Application.ExecutablePath & "'" & strCommandLine & """"

            ' schtasks is not waited on and its exit code is not read, so only a failure to start
            ' the process reaches the Catch.
            Process.Start(New ProcessStartInfo() With {
                .UseShellExecute = False,
                .CreateNoWindow = True,
                .FileName = strTaskExec,
                .Arguments = strParams
            })
        Catch ex As Exception
            MsgBox("Error adding task: " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        End Try
    End Sub


    Public Sub TaskSchedOpen()

        Try
            Process.Start("taskschd.msc")
        Catch ex As Exception
            MsgBox("Error opening Task Scheduler: " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Public Sub TaskSchedCreateStartupTask()
        'schtasks /create /sc ONLOGON /rl HIGHEST /tn "taskname" /tr "appname"
        Dim strParams As String

        Try

            TaskSchedDeleteTask(strTaskSchedRunAtStartupName)

            Dim taskSchedulerProcessInfo As New ProcessStartInfo
            taskSchedulerProcessInfo.UseShellExecute = False
            taskSchedulerProcessInfo.CreateNoWindow = True
            taskSchedulerProcessInfo.FileName = strTaskExec

            ' The logon task always launches the executable with -min and takes no caller-supplied
            ' arguments.
            strParams = "/create /sc ONLOGON /rl HIGHEST /tn """ & strTaskSchedRunAtStartupName & """ /tr ""'" & Application.ExecutablePath & "' -min"""

            taskSchedulerProcessInfo.Arguments = strParams

            Process.Start(taskSchedulerProcessInfo)

        Catch ex As Exception
            MsgBox("Error adding task: " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub TaskSchedDeleteTask(strName As String)
        'schtasks /delete /tn "task name" /f

        Dim strParams As String

        Try
            ' /f deletes without asking for confirmation. A task that doesn't exist makes schtasks
            ' itself fail, which raises no exception here.
            strParams = "/delete /tn """ & strName & """ /f"

            ' The create calls run this first, so it must finish before they add the task again.
            Process.Start(New ProcessStartInfo() With {
                .UseShellExecute = False,
                .CreateNoWindow = True,
                .FileName = strTaskExec,
                .Arguments = strParams}).WaitForExit()
        Catch ex As Exception
            MsgBox("Error removing task: " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Function TaskSchedDoesTaskExist(strName As String) As Boolean

        Try
            'test for existing task
            'SCHTASKS /Query /TN "task name"

            Dim proc As Process = Process.Start(New ProcessStartInfo() With {
                .UseShellExecute = False,
                .CreateNoWindow = True,
                .FileName = strTaskExec,
                .Arguments = "/Query /TN """ & strName & """"})

            'wait for 2 seconds, refreshing every .5 seconds
            Do
                ' Each pass sleeps half a second and then waits up to two more seconds; the loop
                ' has no overall limit and ends only when schtasks has exited.
                proc.Refresh()
                Thread.Sleep(500)
            Loop Until proc.WaitForExit(2000)

            ' schtasks /Query exits with 0 when the named task is found, so any other code counts
            ' as absent.
            If proc.ExitCode = 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            'assume it doesn't exist
            Return False
        End Try

    End Function
End Module
