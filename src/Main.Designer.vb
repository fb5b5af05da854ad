Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.timSecond = New System.Windows.Forms.Timer(Me.components)
        Me.sysTray = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.mnuTray = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTrayOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrayClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.bgwProcessChecker = New System.ComponentModel.BackgroundWorker()
        Me.imlIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.stsBar = New System.Windows.Forms.StatusStrip()
        Me.stsBarText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsBarText2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsBarDown = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsBarUp = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsBarAction = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsBarProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.bgwProcessScheduler = New System.ComponentModel.BackgroundWorker()
        Me.bgwProcessSchedules = New System.ComponentModel.BackgroundWorker()
        Me.mnuMain = New System.Windows.Forms.ToolStrip()
        Me.mnuMainAdd = New System.Windows.Forms.ToolStripButton()
        Me.mnuMainRefresh = New System.Windows.Forms.ToolStripButton()
        Me.mnuMainAutoCheck = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMainBatchLaunch = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuMainBatchLaunchFavourites = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMainBatchLaunchSpecified = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMainBatchLaunchEnabled = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMainBatchLaunchAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMainBatchClose = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuMainBatchCloseFavourites = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMainBatchCloseSpecified = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMainBatchCloseEnabled = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMainBatchCloseAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMainViewProcesses = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMainSettings = New System.Windows.Forms.ToolStripButton()
        Me.mnuMainHelp = New System.Windows.Forms.ToolStripButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lstProcesses = New ProcessMan.ListViewFlickerFree()
        Me.colProgram = New System.Windows.Forms.ColumnHeader()
        Me.colInfo = New System.Windows.Forms.ColumnHeader()
        Me.colAutoRestart = New System.Windows.Forms.ColumnHeader()
        Me.colNextEvent = New System.Windows.Forms.ColumnHeader()
        Me.colWindowPos = New System.Windows.Forms.ColumnHeader()
        Me.colLaunchOnStart = New System.Windows.Forms.ColumnHeader()
        Me.mnuContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuContextStartNow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextStopNow = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextWindowSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextToggleState = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextBrowse = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.dlgBrowse = New System.Windows.Forms.OpenFileDialog()
        Me.bgwKillProcessManual = New System.ComponentModel.BackgroundWorker()
        Me.bgwNICTraffic = New System.ComponentModel.BackgroundWorker()
        Me.bgwLaunchAll = New System.ComponentModel.BackgroundWorker()
        Me.bgwCloseOnClose = New System.ComponentModel.BackgroundWorker()
        Me.bgwBatchLaunchManual = New System.ComponentModel.BackgroundWorker()
        Me.bgwBatchCloseManual = New System.ComponentModel.BackgroundWorker()
        Me.mnuTrayRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTray.SuspendLayout()
        Me.stsBar.SuspendLayout()
        Me.mnuMain.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.mnuContext.SuspendLayout()
        Me.SuspendLayout()
        '
        'timSecond
        '
        Me.timSecond.Interval = 1000
        '
        'sysTray
        '
        Me.sysTray.ContextMenuStrip = Me.mnuTray
        Me.sysTray.Icon = CType(resources.GetObject("sysTray.Icon"), System.Drawing.Icon)
        Me.sysTray.Text = "ProcessMan"
        Me.sysTray.Visible = True
        '
        'mnuTray
        '
        Me.mnuTray.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTrayOpen, Me.mnuTrayRefresh, Me.mnuTrayClose})
        Me.mnuTray.Name = "mnuTray"
        Me.mnuTray.Size = New System.Drawing.Size(181, 92)
        '
        'mnuTrayOpen
        '
        Me.mnuTrayOpen.Name = "mnuTrayOpen"
        Me.mnuTrayOpen.Size = New System.Drawing.Size(180, 22)
        Me.mnuTrayOpen.Text = "Open"
        '
        'mnuTrayClose
        '
        Me.mnuTrayClose.Name = "mnuTrayClose"
        Me.mnuTrayClose.Size = New System.Drawing.Size(180, 22)
        Me.mnuTrayClose.Text = "Close"
        '
        'bgwProcessChecker
        '
        Me.bgwProcessChecker.WorkerReportsProgress = True
        Me.bgwProcessChecker.WorkerSupportsCancellation = True
        '
        'imlIcons
        '
        Me.imlIcons.ImageStream = CType(resources.GetObject("imlIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.imlIcons.Images.SetKeyName(0, "ledgrey.png")
        Me.imlIcons.Images.SetKeyName(1, "ledgreen.png")
        Me.imlIcons.Images.SetKeyName(2, "ledred.png")
        '
        'stsBar
        '
        Me.stsBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stsBarText, Me.stsBarText2, Me.stsBarDown, Me.stsBarUp, Me.stsBarAction, Me.stsBarProgress})
        Me.stsBar.Location = New System.Drawing.Point(0, 321)
        Me.stsBar.Name = "stsBar"
        Me.stsBar.Size = New System.Drawing.Size(862, 25)
        Me.stsBar.TabIndex = 2
        Me.stsBar.Text = "StatusStrip1"
        '
        'stsBarText
        '
        Me.stsBarText.Name = "stsBarText"
        Me.stsBarText.Size = New System.Drawing.Size(562, 20)
        Me.stsBarText.Spring = True
        Me.stsBarText.Text = "Program loaded."
        Me.stsBarText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'stsBarText2
        '
        Me.stsBarText2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.stsBarText2.Name = "stsBarText2"
        Me.stsBarText2.Size = New System.Drawing.Size(123, 20)
        Me.stsBarText2.Text = "Auto-check disabled."
        '
        'stsBarDown
        '
        Me.stsBarDown.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.stsBarDown.Image = My.Resources.Resources.Download
        Me.stsBarDown.Name = "stsBarDown"
        Me.stsBarDown.Size = New System.Drawing.Size(32, 20)
        Me.stsBarDown.Text = "-"
        '
        'stsBarUp
        '
        Me.stsBarUp.Image = My.Resources.Resources.Upload
        Me.stsBarUp.Name = "stsBarUp"
        Me.stsBarUp.Size = New System.Drawing.Size(28, 20)
        Me.stsBarUp.Text = "-"
        '
        'stsBarAction
        '
        Me.stsBarAction.Name = "stsBarAction"
        Me.stsBarAction.Size = New System.Drawing.Size(0, 20)
        '
        'stsBarProgress
        '
        Me.stsBarProgress.Name = "stsBarProgress"
        Me.stsBarProgress.Size = New System.Drawing.Size(100, 19)
        '
        'bgwProcessScheduler
        '
        Me.bgwProcessScheduler.WorkerReportsProgress = True
        Me.bgwProcessScheduler.WorkerSupportsCancellation = True
        '
        'bgwProcessSchedules
        '
        Me.bgwProcessSchedules.WorkerReportsProgress = True
        Me.bgwProcessSchedules.WorkerSupportsCancellation = True
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMainAdd, Me.mnuMainRefresh, Me.mnuMainAutoCheck, Me.ToolStripSeparator1, Me.mnuMainBatchLaunch, Me.mnuMainBatchClose, Me.ToolStripSeparator4, Me.mnuMainViewProcesses, Me.ToolStripSeparator2, Me.mnuMainSettings, Me.mnuMainHelp})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(862, 25)
        Me.mnuMain.TabIndex = 3
        Me.mnuMain.Text = "ToolStrip1"
        '
        'mnuMainAdd
        '
        Me.mnuMainAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mnuMainAdd.Image = My.Resources.Resources.add16
        Me.mnuMainAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuMainAdd.Name = "mnuMainAdd"
        Me.mnuMainAdd.Size = New System.Drawing.Size(23, 22)
        Me.mnuMainAdd.Text = "Add a program"
        '
        'mnuMainRefresh
        '
        Me.mnuMainRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mnuMainRefresh.Image = My.Resources.Resources.refresh16
        Me.mnuMainRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuMainRefresh.Name = "mnuMainRefresh"
        Me.mnuMainRefresh.Size = New System.Drawing.Size(23, 22)
        Me.mnuMainRefresh.Text = "Refresh / Check now"
        '
        'mnuMainAutoCheck
        '
        Me.mnuMainAutoCheck.AutoToolTip = False
        Me.mnuMainAutoCheck.Image = My.Resources.Resources.MagGlass16px
        Me.mnuMainAutoCheck.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuMainAutoCheck.Name = "mnuMainAutoCheck"
        Me.mnuMainAutoCheck.Size = New System.Drawing.Size(89, 22)
        Me.mnuMainAutoCheck.Text = "Auto-check"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'mnuMainBatchLaunch
        '
        Me.mnuMainBatchLaunch.AutoToolTip = False
        Me.mnuMainBatchLaunch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuMainBatchLaunch.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMainBatchLaunchFavourites, Me.mnuMainBatchLaunchSpecified, Me.mnuMainBatchLaunchEnabled, Me.mnuMainBatchLaunchAll})
        Me.mnuMainBatchLaunch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuMainBatchLaunch.Name = "mnuMainBatchLaunch"
        Me.mnuMainBatchLaunch.Size = New System.Drawing.Size(89, 22)
        Me.mnuMainBatchLaunch.Text = "Batch launch"
        '
        'mnuMainBatchLaunchFavourites
        '
        Me.mnuMainBatchLaunchFavourites.Name = "mnuMainBatchLaunchFavourites"
        Me.mnuMainBatchLaunchFavourites.Size = New System.Drawing.Size(288, 22)
        Me.mnuMainBatchLaunchFavourites.Text = "Launch all favourites"
        '
        'mnuMainBatchLaunchSpecified
        '
        Me.mnuMainBatchLaunchSpecified.Name = "mnuMainBatchLaunchSpecified"
        Me.mnuMainBatchLaunchSpecified.Size = New System.Drawing.Size(288, 22)
        Me.mnuMainBatchLaunchSpecified.Text = "Launch all specified on ProcessMan start"
        '
        'mnuMainBatchLaunchEnabled
        '
        Me.mnuMainBatchLaunchEnabled.Name = "mnuMainBatchLaunchEnabled"
        Me.mnuMainBatchLaunchEnabled.Size = New System.Drawing.Size(288, 22)
        Me.mnuMainBatchLaunchEnabled.Text = "Launch all enabled"
        '
        'mnuMainBatchLaunchAll
        '
        Me.mnuMainBatchLaunchAll.Name = "mnuMainBatchLaunchAll"
        Me.mnuMainBatchLaunchAll.Size = New System.Drawing.Size(288, 22)
        Me.mnuMainBatchLaunchAll.Text = "Launch all"
        '
        'mnuMainBatchClose
        '
        Me.mnuMainBatchClose.AutoToolTip = False
        Me.mnuMainBatchClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuMainBatchClose.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMainBatchCloseFavourites, Me.mnuMainBatchCloseSpecified, Me.mnuMainBatchCloseEnabled, Me.mnuMainBatchCloseAll})
        Me.mnuMainBatchClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuMainBatchClose.Name = "mnuMainBatchClose"
        Me.mnuMainBatchClose.Size = New System.Drawing.Size(80, 22)
        Me.mnuMainBatchClose.Text = "Batch close"
        '
        'mnuMainBatchCloseFavourites
        '
        Me.mnuMainBatchCloseFavourites.Name = "mnuMainBatchCloseFavourites"
        Me.mnuMainBatchCloseFavourites.Size = New System.Drawing.Size(282, 22)
        Me.mnuMainBatchCloseFavourites.Text = "Close all favourites"
        '
        'mnuMainBatchCloseSpecified
        '
        Me.mnuMainBatchCloseSpecified.Name = "mnuMainBatchCloseSpecified"
        Me.mnuMainBatchCloseSpecified.Size = New System.Drawing.Size(282, 22)
        Me.mnuMainBatchCloseSpecified.Text = "Close all specified on ProcessMan close"
        '
        'mnuMainBatchCloseEnabled
        '
        Me.mnuMainBatchCloseEnabled.Name = "mnuMainBatchCloseEnabled"
        Me.mnuMainBatchCloseEnabled.Size = New System.Drawing.Size(282, 22)
        Me.mnuMainBatchCloseEnabled.Text = "Close all enabled"
        '
        'mnuMainBatchCloseAll
        '
        Me.mnuMainBatchCloseAll.Name = "mnuMainBatchCloseAll"
        Me.mnuMainBatchCloseAll.Size = New System.Drawing.Size(282, 22)
        Me.mnuMainBatchCloseAll.Text = "Close all"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'mnuMainViewProcesses
        '
        Me.mnuMainViewProcesses.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mnuMainViewProcesses.Image = My.Resources.Resources.Program16px
        Me.mnuMainViewProcesses.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuMainViewProcesses.Name = "mnuMainViewProcesses"
        Me.mnuMainViewProcesses.Size = New System.Drawing.Size(23, 22)
        Me.mnuMainViewProcesses.Text = "View running processes"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'mnuMainSettings
        '
        Me.mnuMainSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mnuMainSettings.Image = My.Resources.Resources.settings16
        Me.mnuMainSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuMainSettings.Name = "mnuMainSettings"
        Me.mnuMainSettings.Size = New System.Drawing.Size(23, 22)
        Me.mnuMainSettings.Text = "Settings"
        '
        'mnuMainHelp
        '
        Me.mnuMainHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mnuMainHelp.Image = My.Resources.Resources.help
        Me.mnuMainHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuMainHelp.Name = "mnuMainHelp"
        Me.mnuMainHelp.Size = New System.Drawing.Size(23, 22)
        Me.mnuMainHelp.Text = "About"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lstProcesses)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 25)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(862, 296)
        Me.Panel1.TabIndex = 4
        '
        'lstProcesses
        '
        Me.lstProcesses.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colProgram, Me.colInfo, Me.colAutoRestart, Me.colNextEvent, Me.colWindowPos, Me.colLaunchOnStart})
        Me.lstProcesses.ContextMenuStrip = Me.mnuContext
        Me.lstProcesses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstProcesses.FullRowSelect = True
        Me.lstProcesses.Location = New System.Drawing.Point(0, 0)
        Me.lstProcesses.Name = "lstProcesses"
        Me.lstProcesses.Size = New System.Drawing.Size(862, 296)
        Me.lstProcesses.SmallImageList = Me.imlIcons
        Me.lstProcesses.TabIndex = 1
        Me.lstProcesses.UseCompatibleStateImageBehavior = False
        Me.lstProcesses.View = System.Windows.Forms.View.Details
        '
        'colProgram
        '
        Me.colProgram.Text = "Program"
        Me.colProgram.Width = 150
        '
        'colInfo
        '
        Me.colInfo.Text = "Info"
        Me.colInfo.Width = 150
        '
        'colAutoRestart
        '
        Me.colAutoRestart.Text = "Auto-restart"
        Me.colAutoRestart.Width = 80
        '
        'colNextEvent
        '
        Me.colNextEvent.Text = "Next scheduled event"
        Me.colNextEvent.Width = 150
        '
        'colWindowPos
        '
        Me.colWindowPos.Text = "Window pos"
        '
        'colLaunchOnStart
        '
        Me.colLaunchOnStart.Text = "Auto-launch/close"
        '
        'mnuContext
        '
        Me.mnuContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContextStartNow, Me.mnuContextStopNow, Me.ToolStripSeparator3, Me.mnuContextWindowSize, Me.mnuContextToggleState, Me.mnuContextBrowse, Me.ToolStripSeparator6, Me.mnuContextEdit, Me.mnuContextDelete})
        Me.mnuContext.Name = "mnuContext"
        Me.mnuContext.Size = New System.Drawing.Size(234, 170)
        '
        'mnuContextStartNow
        '
        Me.mnuContextStartNow.Image = My.Resources.Resources.GoIcon16px
        Me.mnuContextStartNow.Name = "mnuContextStartNow"
        Me.mnuContextStartNow.Size = New System.Drawing.Size(233, 22)
        Me.mnuContextStartNow.Text = "Start this program now"
        '
        'mnuContextStopNow
        '
        Me.mnuContextStopNow.Image = My.Resources.Resources.StopIcon16px
        Me.mnuContextStopNow.Name = "mnuContextStopNow"
        Me.mnuContextStopNow.Size = New System.Drawing.Size(233, 22)
        Me.mnuContextStopNow.Text = "Stop this program now"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(230, 6)
        '
        'mnuContextWindowSize
        '
        Me.mnuContextWindowSize.Image = My.Resources.Resources.application_cascade
        Me.mnuContextWindowSize.Name = "mnuContextWindowSize"
        Me.mnuContextWindowSize.Size = New System.Drawing.Size(233, 22)
        Me.mnuContextWindowSize.Text = "Position and size window now"
        '
        'mnuContextToggleState
        '
        Me.mnuContextToggleState.Image = My.Resources.Resources.ledgreengrey16
        Me.mnuContextToggleState.Name = "mnuContextToggleState"
        Me.mnuContextToggleState.Size = New System.Drawing.Size(233, 22)
        Me.mnuContextToggleState.Text = "Enable / Disable"
        '
        'mnuContextBrowse
        '
        Me.mnuContextBrowse.Image = My.Resources.Resources.folder
        Me.mnuContextBrowse.Name = "mnuContextBrowse"
        Me.mnuContextBrowse.Size = New System.Drawing.Size(233, 22)
        Me.mnuContextBrowse.Text = "Browse to folder"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(230, 6)
        '
        'mnuContextEdit
        '
        Me.mnuContextEdit.Image = My.Resources.Resources.edit16
        Me.mnuContextEdit.Name = "mnuContextEdit"
        Me.mnuContextEdit.Size = New System.Drawing.Size(233, 22)
        Me.mnuContextEdit.Text = "Edit this program"
        '
        'mnuContextDelete
        '
        Me.mnuContextDelete.Image = My.Resources.Resources.delete16
        Me.mnuContextDelete.Name = "mnuContextDelete"
        Me.mnuContextDelete.Size = New System.Drawing.Size(233, 22)
        Me.mnuContextDelete.Text = "Remove this program"
        '
        'bgwNICTraffic
        '
        Me.bgwNICTraffic.WorkerReportsProgress = True
        Me.bgwNICTraffic.WorkerSupportsCancellation = True
        '
        'bgwLaunchAll
        '
        Me.bgwLaunchAll.WorkerReportsProgress = True
        Me.bgwLaunchAll.WorkerSupportsCancellation = True
        '
        'bgwCloseOnClose
        '
        Me.bgwCloseOnClose.WorkerReportsProgress = True
        Me.bgwCloseOnClose.WorkerSupportsCancellation = True
        '
        'bgwBatchLaunchManual
        '
        Me.bgwBatchLaunchManual.WorkerReportsProgress = True
        Me.bgwBatchLaunchManual.WorkerSupportsCancellation = True
        '
        'bgwBatchCloseManual
        '
        Me.bgwBatchCloseManual.WorkerReportsProgress = True
        Me.bgwBatchCloseManual.WorkerSupportsCancellation = True
        '
        'mnuTrayRefresh
        '
        Me.mnuTrayRefresh.Name = "mnuTrayRefresh"
        Me.mnuTrayRefresh.Size = New System.Drawing.Size(180, 22)
        Me.mnuTrayRefresh.Text = "Refresh"
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(862, 346)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.mnuMain)
        Me.Controls.Add(Me.stsBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Main"
        Me.Text = "ProcessMan"
        Me.mnuTray.ResumeLayout(False)
        Me.stsBar.ResumeLayout(False)
        Me.stsBar.PerformLayout()
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.mnuContext.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents timSecond As Timer
    Friend WithEvents sysTray As NotifyIcon
    Friend WithEvents bgwProcessChecker As System.ComponentModel.BackgroundWorker
    Friend WithEvents lstProcesses As ListViewFlickerFree
    Friend WithEvents colProgram As ColumnHeader
    Friend WithEvents colInfo As ColumnHeader
    Friend WithEvents colAutoRestart As ColumnHeader
    Friend WithEvents colNextEvent As ColumnHeader
    Friend WithEvents imlIcons As ImageList
    Friend WithEvents stsBar As StatusStrip
    Friend WithEvents stsBarText As ToolStripStatusLabel
    Friend WithEvents stsBarText2 As ToolStripStatusLabel
    Friend WithEvents bgwProcessScheduler As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgwProcessSchedules As System.ComponentModel.BackgroundWorker
    Friend WithEvents mnuMain As ToolStrip
    Friend WithEvents mnuMainAdd As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents mnuMainSettings As ToolStripButton
    Friend WithEvents Panel1 As Panel
    Friend WithEvents mnuContext As ContextMenuStrip
    Friend WithEvents mnuContextEdit As ToolStripMenuItem
    Friend WithEvents mnuContextDelete As ToolStripMenuItem
    Friend WithEvents dlgBrowse As OpenFileDialog
    Friend WithEvents mnuContextToggleState As ToolStripMenuItem
    Friend WithEvents mnuMainRefresh As ToolStripButton
    Friend WithEvents mnuMainViewProcesses As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents mnuMainAutoCheck As ToolStripButton
    Friend WithEvents mnuContextStartNow As ToolStripMenuItem
    Friend WithEvents mnuContextStopNow As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents bgwKillProcessManual As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgwNICTraffic As System.ComponentModel.BackgroundWorker
    Friend WithEvents stsBarDown As ToolStripStatusLabel
    Friend WithEvents stsBarUp As ToolStripStatusLabel
    Friend WithEvents stsBarAction As ToolStripStatusLabel
    Friend WithEvents stsBarProgress As ToolStripProgressBar
    Friend WithEvents mnuContextWindowSize As ToolStripMenuItem
    Friend WithEvents bgwLaunchAll As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgwCloseOnClose As System.ComponentModel.BackgroundWorker
    Friend WithEvents colWindowPos As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLaunchOnStart As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuMainBatchLaunch As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuMainBatchLaunchSpecified As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainBatchLaunchEnabled As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainBatchLaunchAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainBatchClose As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMainBatchCloseSpecified As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainBatchCloseEnabled As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainBatchCloseAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bgwBatchLaunchManual As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgwBatchCloseManual As System.ComponentModel.BackgroundWorker
    Friend WithEvents mnuMainHelp As ToolStripButton
    Friend WithEvents mnuTray As ContextMenuStrip
    Friend WithEvents mnuTrayOpen As ToolStripMenuItem
    Friend WithEvents mnuTrayClose As ToolStripMenuItem
    Friend WithEvents mnuMainBatchLaunchFavourites As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainBatchCloseFavourites As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextBrowse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTrayRefresh As System.Windows.Forms.ToolStripMenuItem
End Class
