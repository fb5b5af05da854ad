''' <summary>
''' Drives the main window's traffic labels on the loopback adapter: scale 0 gives MBits and a 1000
''' threshold keeps the download dark red, while scale 1 gives MBytes and threshold 0 turns it dark
''' green.
''' </summary>
Public Class NetworkTests

    <Fact>
    Public Sub TheStatusBarShowsTrafficInTheChosenUnitRedBelowTheThreshold()
        Dim frm As ProcessMan.Main = Harness.Main()
        Try
            With ProcessMan.My.Settings
                .NIC = "lo"
                .NicScale = 0
                .ThreshDL = 1000
            End With
            Assert.True(WaitFor(Function() frm.stsBarDown.Text.EndsWith(" MBits") AndAlso frm.stsBarDown.ForeColor = Color.DarkRed))
            Assert.EndsWith(" MBits", OnUI(Function() frm.stsBarUp.Text))

            ProcessMan.My.Settings.NicScale = 1
            ProcessMan.My.Settings.ThreshDL = 0
            Assert.True(WaitFor(Function() frm.stsBarDown.Text.EndsWith(" MBytes") AndAlso frm.stsBarDown.ForeColor = Color.DarkGreen))
        Finally
            ' Cleared in Finally so later tests start with no adapter chosen.
            ProcessMan.My.Settings.NIC = ""
        End Try
        Assert.True(WaitFor(Function() frm.stsBarDown.Text = "Please select NIC"))
    End Sub

End Class
