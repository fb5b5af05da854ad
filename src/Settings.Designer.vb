<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Settings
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
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numCheckFrequency = New System.Windows.Forms.NumericUpDown()
        Me.chkCheckStatus = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.butBrowse = New System.Windows.Forms.Button()
        Me.txtDatabase = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.butClose = New System.Windows.Forms.Button()
        Me.butOK = New System.Windows.Forms.Button()
        Me.dlgBrowse = New System.Windows.Forms.OpenFileDialog()
        Me.chkAlwaysMinimise = New System.Windows.Forms.CheckBox()
        Me.butVacuum = New System.Windows.Forms.Button()
        Me.butBackupDatabase = New System.Windows.Forms.Button()
        Me.cboNICDisplay = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.numThreshMaxSecs = New System.Windows.Forms.NumericUpDown()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboThreshholdTask = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.numThreshDL = New System.Windows.Forms.NumericUpDown()
        Me.cboNIC = New System.Windows.Forms.ComboBox()
        Me.chkRunAtStartup = New System.Windows.Forms.CheckBox()
        Me.bgwTaskQuery = New System.ComponentModel.BackgroundWorker()
        Me.cboDoubleClickBehavior = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.numCheckFrequency, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numThreshMaxSecs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numThreshDL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(219, 135)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 81
        Me.Label3.Text = "seconds"
        '
        'numCheckFrequency
        '
        Me.numCheckFrequency.Location = New System.Drawing.Point(157, 133)
        Me.numCheckFrequency.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        Me.numCheckFrequency.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numCheckFrequency.Name = "numCheckFrequency"
        Me.numCheckFrequency.Size = New System.Drawing.Size(56, 20)
        Me.numCheckFrequency.TabIndex = 80
        Me.numCheckFrequency.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'chkCheckStatus
        '
        Me.chkCheckStatus.AutoSize = True
        Me.chkCheckStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCheckStatus.Location = New System.Drawing.Point(12, 134)
        Me.chkCheckStatus.Name = "chkCheckStatus"
        Me.chkCheckStatus.Size = New System.Drawing.Size(139, 17)
        Me.chkCheckStatus.TabIndex = 79
        Me.chkCheckStatus.Text = "Check status, every"
        Me.chkCheckStatus.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 83
        Me.Label2.Text = "Database:"
        '
        'butBrowse
        '
        Me.butBrowse.Location = New System.Drawing.Point(445, 56)
        Me.butBrowse.Name = "butBrowse"
        Me.butBrowse.Size = New System.Drawing.Size(28, 20)
        Me.butBrowse.TabIndex = 74
        Me.butBrowse.Text = "..."
        Me.butBrowse.UseVisualStyleBackColor = True
        '
        'txtDatabase
        '
        Me.txtDatabase.Enabled = False
        Me.txtDatabase.Location = New System.Drawing.Point(12, 57)
        Me.txtDatabase.Name = "txtDatabase"
        Me.txtDatabase.Size = New System.Drawing.Size(427, 20)
        Me.txtDatabase.TabIndex = 73
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(485, 30)
        Me.Label1.TabIndex = 84
        Me.Label1.Text = " Settings"
        '
        'butClose
        '
        Me.butClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butClose.Location = New System.Drawing.Point(249, 401)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(110, 38)
        Me.butClose.TabIndex = 87
        Me.butClose.Text = "Close"
        Me.butClose.UseVisualStyleBackColor = True
        '
        'butOK
        '
        Me.butOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butOK.Location = New System.Drawing.Point(126, 401)
        Me.butOK.Name = "butOK"
        Me.butOK.Size = New System.Drawing.Size(110, 38)
        Me.butOK.TabIndex = 86
        Me.butOK.Text = "Save && Close"
        Me.butOK.UseVisualStyleBackColor = True
        '
        'chkAlwaysMinimise
        '
        Me.chkAlwaysMinimise.AutoSize = True
        Me.chkAlwaysMinimise.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAlwaysMinimise.Location = New System.Drawing.Point(12, 195)
        Me.chkAlwaysMinimise.Name = "chkAlwaysMinimise"
        Me.chkAlwaysMinimise.Size = New System.Drawing.Size(242, 17)
        Me.chkAlwaysMinimise.TabIndex = 89
        Me.chkAlwaysMinimise.Text = "Always minimise program when started"
        Me.chkAlwaysMinimise.UseVisualStyleBackColor = True
        '
        'butVacuum
        '
        Me.butVacuum.Location = New System.Drawing.Point(12, 83)
        Me.butVacuum.Name = "butVacuum"
        Me.butVacuum.Size = New System.Drawing.Size(115, 28)
        Me.butVacuum.TabIndex = 90
        Me.butVacuum.Text = "Vacuum Database"
        Me.butVacuum.UseVisualStyleBackColor = True
        '
        'butBackupDatabase
        '
        Me.butBackupDatabase.Location = New System.Drawing.Point(133, 83)
        Me.butBackupDatabase.Name = "butBackupDatabase"
        Me.butBackupDatabase.Size = New System.Drawing.Size(115, 28)
        Me.butBackupDatabase.TabIndex = 91
        Me.butBackupDatabase.Text = "Backup Database"
        Me.butBackupDatabase.UseVisualStyleBackColor = True
        '
        'cboNICDisplay
        '
        Me.cboNICDisplay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNICDisplay.FormattingEnabled = True
        Me.cboNICDisplay.Items.AddRange(New Object() {"MBits", "MBytes"})
        Me.cboNICDisplay.Location = New System.Drawing.Point(198, 315)
        Me.cboNICDisplay.Name = "cboNICDisplay"
        Me.cboNICDisplay.Size = New System.Drawing.Size(102, 21)
        Me.cboNICDisplay.TabIndex = 102
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(416, 318)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(58, 13)
        Me.Label18.TabIndex = 101
        Me.Label18.Text = "seconds."
        '
        'numThreshMaxSecs
        '
        Me.numThreshMaxSecs.Location = New System.Drawing.Point(348, 316)
        Me.numThreshMaxSecs.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numThreshMaxSecs.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numThreshMaxSecs.Name = "numThreshMaxSecs"
        Me.numThreshMaxSecs.Size = New System.Drawing.Size(62, 20)
        Me.numThreshMaxSecs.TabIndex = 100
        Me.numThreshMaxSecs.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(306, 318)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(36, 13)
        Me.Label17.TabIndex = 99
        Me.Label17.Text = ",over"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(19, 344)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(326, 13)
        Me.Label15.TabIndex = 98
        Me.Label15.Text = "Action to perform when DL speed stays below threshold:"
        '
        'cboThreshholdTask
        '
        Me.cboThreshholdTask.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboThreshholdTask.FormattingEnabled = True
        Me.cboThreshholdTask.Items.AddRange(New Object() {"Do nothing", "Shutdown", "Log-off", "Hibernate", "Sleep"})
        Me.cboThreshholdTask.Location = New System.Drawing.Point(22, 360)
        Me.cboThreshholdTask.Name = "cboThreshholdTask"
        Me.cboThreshholdTask.Size = New System.Drawing.Size(202, 21)
        Me.cboThreshholdTask.TabIndex = 97
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(19, 289)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(32, 13)
        Me.Label8.TabIndex = 96
        Me.Label8.Text = "NIC:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(10, 264)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(159, 16)
        Me.Label7.TabIndex = 95
        Me.Label7.Text = "Bandwidth Monitoring:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(19, 318)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(101, 13)
        Me.Label6.TabIndex = 94
        Me.Label6.Text = "Lower threshold:"
        '
        'numThreshDL
        '
        Me.numThreshDL.DecimalPlaces = 2
        Me.numThreshDL.Increment = New Decimal(New Integer() {25, 0, 0, 131072})
        Me.numThreshDL.Location = New System.Drawing.Point(130, 316)
        Me.numThreshDL.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numThreshDL.Name = "numThreshDL"
        Me.numThreshDL.Size = New System.Drawing.Size(62, 20)
        Me.numThreshDL.TabIndex = 93
        Me.numThreshDL.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'cboNIC
        '
        Me.cboNIC.FormattingEnabled = True
        Me.cboNIC.Location = New System.Drawing.Point(57, 286)
        Me.cboNIC.Name = "cboNIC"
        Me.cboNIC.Size = New System.Drawing.Size(216, 21)
        Me.cboNIC.TabIndex = 92
        '
        'chkRunAtStartup
        '
        Me.chkRunAtStartup.AutoSize = True
        Me.chkRunAtStartup.Enabled = False
        Me.chkRunAtStartup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRunAtStartup.Location = New System.Drawing.Point(12, 172)
        Me.chkRunAtStartup.Name = "chkRunAtStartup"
        Me.chkRunAtStartup.Size = New System.Drawing.Size(235, 17)
        Me.chkRunAtStartup.TabIndex = 103
        Me.chkRunAtStartup.Text = "Run ProcessMan at Windows startup"
        Me.chkRunAtStartup.UseVisualStyleBackColor = True
        '
        'bgwTaskQuery
        '
        Me.bgwTaskQuery.WorkerReportsProgress = True
        Me.bgwTaskQuery.WorkerSupportsCancellation = True
        '
        'cboDoubleClickBehavior
        '
        Me.cboDoubleClickBehavior.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDoubleClickBehavior.FormattingEnabled = True
        Me.cboDoubleClickBehavior.Items.AddRange(New Object() {"Do nothing", "Shutdown", "Log-off", "Hibernate", "Sleep"})
        Me.cboDoubleClickBehavior.Location = New System.Drawing.Point(157, 218)
        Me.cboDoubleClickBehavior.Name = "cboDoubleClickBehavior"
        Me.cboDoubleClickBehavior.Size = New System.Drawing.Size(151, 21)
        Me.cboDoubleClickBehavior.TabIndex = 104
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(9, 221)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(142, 13)
        Me.Label4.TabIndex = 105
        Me.Label4.Text = "Double-click behaviour:"
        '
        'Settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(485, 450)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboDoubleClickBehavior)
        Me.Controls.Add(Me.chkRunAtStartup)
        Me.Controls.Add(Me.cboNICDisplay)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.numThreshMaxSecs)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.cboThreshholdTask)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.numThreshDL)
        Me.Controls.Add(Me.cboNIC)
        Me.Controls.Add(Me.butBackupDatabase)
        Me.Controls.Add(Me.butVacuum)
        Me.Controls.Add(Me.chkAlwaysMinimise)
        Me.Controls.Add(Me.butClose)
        Me.Controls.Add(Me.butOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.numCheckFrequency)
        Me.Controls.Add(Me.chkCheckStatus)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.butBrowse)
        Me.Controls.Add(Me.txtDatabase)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Settings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        CType(Me.numCheckFrequency, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numThreshMaxSecs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numThreshDL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numCheckFrequency As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkCheckStatus As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents butBrowse As System.Windows.Forms.Button
    Friend WithEvents txtDatabase As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents butClose As System.Windows.Forms.Button
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents dlgBrowse As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkAlwaysMinimise As System.Windows.Forms.CheckBox
    Friend WithEvents butVacuum As System.Windows.Forms.Button
    Friend WithEvents butBackupDatabase As System.Windows.Forms.Button
    Friend WithEvents cboNICDisplay As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents numThreshMaxSecs As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cboThreshholdTask As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents numThreshDL As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboNIC As System.Windows.Forms.ComboBox
    Friend WithEvents chkRunAtStartup As System.Windows.Forms.CheckBox
    Friend WithEvents bgwTaskQuery As System.ComponentModel.BackgroundWorker
    Friend WithEvents cboDoubleClickBehavior As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
