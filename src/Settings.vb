''' <summary>
''' A settings dialog that copies option values between its controls and My.Settings, and gives
''' access to database maintenance and a run-at-startup scheduled task. On load it fills the combo
''' boxes, reads the stored settings into the controls, then starts a background check for the
''' startup task. OK saves the settings and closes; Close only closes. The startup checkbox acts on
''' the task scheduler at once, and the field bolRunAtStartup keeps the task's last known state so
''' that showing that state does not create or delete the task.
''' </summary>
Public Class Settings
    Private bolFormIsLoaded As Boolean = False
    ''' <summary>
    ''' Written by the background check and by the checkbox handler, and compared against the
    ''' checkbox to tell a user toggle from the form showing the known state.
    ''' </summary>
    Private bolRunAtStartup As Boolean = False

    Private Sub SaveSettings()
        Try
            ' Save the settings
            My.Settings.Database = txtDatabase.Text
            My.Settings.AutoCheck = chkCheckStatus.Checked
            My.Settings.AlwaysMinimise = chkAlwaysMinimise.Checked
            My.Settings.AutoCheckSeconds = numCheckFrequency.Value
            My.Settings.NicScale = cboNICDisplay.SelectedIndex
            My.Settings.NIC = cboNIC.SelectedItem
            My.Settings.NIC = cboNIC.Text
            My.Settings.ThreshDL = numThreshDL.Value
            My.Settings.ThresholdAction = cboThreshholdTask.SelectedIndex
            My.Settings.ThresholdMaxSeconds = numThreshMaxSecs.Value
            My.Settings.DoubleClickBehavior = cboDoubleClickBehavior.SelectedIndex
            ' Without Save the new values would last only for this run of the program.
            My.Settings.Save()
        Catch ex As Exception
            MsgBox("Error saving settings: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub LoadSettings()
        Try
            ' Load the settings
            txtDatabase.Text = My.Settings.Database
            chkCheckStatus.Checked = My.Settings.AutoCheck
            chkAlwaysMinimise.Checked = My.Settings.AlwaysMinimise
            numCheckFrequency.Value = My.Settings.AutoCheckSeconds
            ' A stored index outside the item range, or a number outside a NumericUpDown's Minimum
            ' to Maximum, throws here, and the catch then skips every later control, which keeps
            ' its designer value.
            cboNICDisplay.SelectedIndex = My.Settings.NicScale
            cboNIC.SelectedItem = My.Settings.NIC
            cboNIC.Text = My.Settings.NIC
            numThreshDL.Value = My.Settings.ThreshDL
            cboThreshholdTask.SelectedIndex = My.Settings.ThresholdAction
            numThreshMaxSecs.Value = My.Settings.ThresholdMaxSeconds
            cboDoubleClickBehavior.SelectedIndex = My.Settings.DoubleClickBehavior
        Catch ex As Exception
            MsgBox("Error loading settings: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub PopulateComboBoxWithDoubleClickOptions()
        cboDoubleClickBehavior.Items.Clear()

        cboDoubleClickBehavior.Items.Add("Edit program details")
        cboDoubleClickBehavior.Items.Add("Run program")
    End Sub

    ''' <summary>
    ''' The combo boxes must be filled before LoadSettings, because SelectedIndex and SelectedItem
    ''' can only pick items that already exist.
    ''' </summary>
    Private Sub Settings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Populate the double-click behaviour options
        PopulateComboBoxWithDoubleClickOptions()

        ' Populate the NIC list
        NICMonitor.PopulateComboboxWithNICs(cboNIC)

        ' Load the settings
        LoadSettings()

        ' Begin checking for the run-at-startup task
        bgwTaskQuery.RunWorkerAsync()

        bolFormIsLoaded = True
    End Sub

    Private Sub butBrowse_Click(sender As Object, e As EventArgs) Handles butBrowse.Click
        ' Let the user choose a different database file
        dlgBrowse.Title = "Select the location of the database"
        dlgBrowse.Filter = "Database File *.db|*.db|All Files *.*|*.*"
        ' Seeding the dialog with the current path opens it at the existing database.
        dlgBrowse.FileName = txtDatabase.Text
        ' On Cancel the text box keeps its old path, and nothing is stored until OK.
        If dlgBrowse.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' They chose a file: Update the form
            txtDatabase.Text = dlgBrowse.FileName
        End If
    End Sub

    Private Sub butOK_Click(sender As Object, e As EventArgs) Handles butOK.Click
        ' Save settings, and close
        SaveSettings()
        ' The form closes even if saving failed, since SaveSettings only reports the error.
        Close()
    End Sub

    Private Sub butClose_Click(sender As Object, e As EventArgs) Handles butClose.Click
        ' Discard settings, and close
        Close()
    End Sub

    Private Sub butVacuum_Click(sender As Object, e As EventArgs) Handles butVacuum.Click
        ' Vacuum the database
        Try
            SQLLiteShared.PMDB.CompactDatabase(True)
        Catch ex As Exception
            MsgBox("Error vacuuming database: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub butBackupDatabase_Click(sender As Object, e As EventArgs) Handles butBackupDatabase.Click
        ' Backup the database
        Try
            SQLLiteShared.PMDB.Backup(False)
        Catch ex As Exception
            MsgBox("Error backing-up database: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on a worker thread, so it only sets the field; the checkbox is updated in
    ''' RunWorkerCompleted on the UI thread.
    ''' </summary>
    Private Sub bgwTaskQuery_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwTaskQuery.DoWork
        ' Check if the AutoStartup task exists
        bolRunAtStartup = TaskScheduler.TaskSchedDoesTaskExist(TaskScheduler.strTaskSchedRunAtStartupName)
    End Sub

    ''' <summary>
    ''' If the check threw, the field keeps its previous value and the checkbox is still enabled
    ''' with that state.
    ''' </summary>
    Private Sub bgwTaskQuery_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwTaskQuery.RunWorkerCompleted
        ' Update the checkbox
        chkRunAtStartup.Checked = bolRunAtStartup
        chkRunAtStartup.Enabled = True
    End Sub

    Private Sub chkRunAtStartup_CheckedChanged(sender As Object, e As EventArgs) Handles chkRunAtStartup.CheckedChanged
        ' This acts at once, not on Save: ticking or unticking creates or deletes the startup task
        ' even if the dialog is then closed with Close. Showing the task's known state does not.
        If chkRunAtStartup.Checked = bolRunAtStartup Then Exit Sub
        ' The field is updated before the scheduler call so that it matches the checkbox.
        bolRunAtStartup = chkRunAtStartup.Checked
        If chkRunAtStartup.Checked Then TaskScheduler.TaskSchedCreateStartupTask() Else TaskScheduler.TaskSchedDeleteTask(TaskScheduler.strTaskSchedRunAtStartupName)
    End Sub
End Class
