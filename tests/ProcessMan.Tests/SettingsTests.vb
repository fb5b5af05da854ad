''' <summary>
''' Opens the settings dialog, checks on the UI thread that its fields mirror the saved settings and
''' that the adapter list holds the loopback adapter, then sets every control and presses OK. Each
''' new value is read back from My.Settings, with the second NIC display entry becoming scale 1 and
''' a decimal download threshold kept as 2.5. The Finally block puts the check interval back to 10
''' seconds, clears the adapter and sets threshold action and double-click behaviour to 0 whether or
''' not the asserts pass.
''' </summary>
Public Class SettingsTests

    <Fact>
    Public Sub TheDialogShowsTheSettingsAndOkSavesThem()
        Try
            Dim frm As ProcessMan.Settings = OpenSettings()
            OnUI(Sub()
                     Assert.Equal(ProcessMan.My.Settings.Database, frm.txtDatabase.Text)
                     Assert.Equal(CDec(ProcessMan.My.Settings.AutoCheckSeconds), frm.numCheckFrequency.Value)
                     Assert.Equal(ProcessMan.My.Settings.ThresholdAction, frm.cboThreshholdTask.SelectedIndex)
                     ' The adapters of the real "Network Interface" category.
                     Assert.Contains("lo", frm.cboNIC.Items.Cast(Of String))

                     frm.numCheckFrequency.Value = 30
                     frm.cboNIC.Text = "lo"
                     frm.cboNICDisplay.SelectedIndex = 1
                     frm.numThreshDL.Value = 2.5D
                     frm.cboThreshholdTask.SelectedIndex = 2
                     frm.numThreshMaxSecs.Value = 500
                     frm.cboDoubleClickBehavior.SelectedIndex = 1
                 End Sub)
            Dismiss(frm, frm.butOK)
            With ProcessMan.My.Settings
                Assert.Equal(30, .AutoCheckSeconds)
                Assert.Equal("lo", .NIC)
                Assert.Equal(1, .NicScale)
                Assert.Equal(2.5D, .ThreshDL)
                Assert.Equal(2, .ThresholdAction)
                Assert.Equal(500, .ThresholdMaxSeconds)
                Assert.Equal(1, .DoubleClickBehavior)
            End With
        Finally
            With ProcessMan.My.Settings
                .AutoCheckSeconds = 10
                .NIC = ""
                .ThresholdAction = 0
                .DoubleClickBehavior = 0
            End With
        End Try
    End Sub

End Class
