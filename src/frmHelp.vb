Public Class frmHelp

    Private Sub frmHelp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblProgram.Text = My.Application.Info.ProductName & " v" & Common.ProgVersion(False)
        lblUpdate.Text = "Checking for updates..."
        butDownload.Enabled = False

        ' The web request can take a while, so it runs on a worker thread. The dialog is shown
        ' again from the same instance, so each opening checks anew.
        If Not bgwUpdateCheck.IsBusy Then bgwUpdateCheck.RunWorkerAsync()
    End Sub

    Private Sub bgwUpdateCheck_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwUpdateCheck.DoWork
        UpdateChecker.WebsiteVersion = UpdateChecker.GetWebsiteVersion()
        UpdateChecker.WebsiteUpgradeAvailable = UpdateChecker.IsUpdateAvailable(UpdateChecker.WebsiteVersion)
    End Sub

    Private Sub bgwUpdateCheck_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwUpdateCheck.RunWorkerCompleted
        lblUpdate.Text = UpdateChecker.GetVersionInfoText(UpdateChecker.WebsiteVersion)
        butDownload.Enabled = UpdateChecker.WebsiteUpgradeAvailable
    End Sub

    Private Sub butDownload_Click(sender As Object, e As EventArgs) Handles butDownload.Click
        UpdateChecker.DownloadUpdate()
    End Sub

    Private Sub butClose_Click(sender As Object, e As EventArgs) Handles butClose.Click
        Close()
    End Sub

End Class
