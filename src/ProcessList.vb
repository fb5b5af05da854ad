Public Class ProcessList

    Private Sub ProcessList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Fill the list with the processes running now
        ProcessManip.LoadRunningProcessesIntoListview(lstProcesses)
    End Sub

End Class
