<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ProgramDetail
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProgramDetail))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.butClose = New System.Windows.Forms.Button()
        Me.butSave = New System.Windows.Forms.Button()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblKeys = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkWindowTitle = New System.Windows.Forms.CheckBox()
        Me.txtWindowTitle = New System.Windows.Forms.TextBox()
        Me.chkCloseOnClose = New System.Windows.Forms.CheckBox()
        Me.chkLaunchOnStart = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboWindowState = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkWindowMoveCheck = New System.Windows.Forms.CheckBox()
        Me.butGetWindowSizePos = New System.Windows.Forms.Button()
        Me.numWindowLeft = New System.Windows.Forms.NumericUpDown()
        Me.numWindowTop = New System.Windows.Forms.NumericUpDown()
        Me.chkWindowMove = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.numWindowHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.numWindowWidth = New System.Windows.Forms.NumericUpDown()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCommands = New System.Windows.Forms.TextBox()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.numCloseGrace = New System.Windows.Forms.NumericUpDown()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.chkAutoRestart = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.butBrowse = New System.Windows.Forms.Button()
        Me.chkEnabled = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lstScheduledItems = New ListViewFlickerFree()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.mnuContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuContextAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextToggleState = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.imlIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.dlgBrowse = New System.Windows.Forms.OpenFileDialog()
        Me.chkFavourite = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numWindowLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWindowTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWindowHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWindowWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCloseGrace, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.mnuContext.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.butClose, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.butSave, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(631, 626)
        Me.TableLayoutPanel1.TabIndex = 7
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.SetColumnSpan(Me.FlowLayoutPanel1, 2)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblTitle)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(631, 32)
        Me.FlowLayoutPanel1.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(3, 3)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(147, 24)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Program Detail"
        '
        'butClose
        '
        Me.butClose.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.butClose.Location = New System.Drawing.Point(345, 576)
        Me.butClose.Margin = New System.Windows.Forms.Padding(30, 3, 3, 3)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(120, 36)
        Me.butClose.TabIndex = 2
        Me.butClose.Text = "Discard && Close"
        Me.butClose.UseVisualStyleBackColor = True
        '
        'butSave
        '
        Me.butSave.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.butSave.Location = New System.Drawing.Point(165, 576)
        Me.butSave.Margin = New System.Windows.Forms.Padding(3, 3, 30, 3)
        Me.butSave.Name = "butSave"
        Me.butSave.Size = New System.Drawing.Size(120, 36)
        Me.butSave.TabIndex = 1
        Me.butSave.Text = "Save && Close"
        Me.butSave.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel2, 2)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.FlowLayoutPanel2, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel2, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel1, 0, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(10, 42)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(10)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 345.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(611, 510)
        Me.TableLayoutPanel2.TabIndex = 7
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Controls.Add(Me.lblKeys)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label8)
        Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(0, 345)
        Me.FlowLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(611, 18)
        Me.FlowLayoutPanel2.TabIndex = 98
        '
        'lblKeys
        '
        Me.lblKeys.AutoSize = True
        Me.lblKeys.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKeys.Location = New System.Drawing.Point(3, 0)
        Me.lblKeys.Name = "lblKeys"
        Me.lblKeys.Size = New System.Drawing.Size(105, 13)
        Me.lblKeys.TabIndex = 0
        Me.lblKeys.Text = "Scheduled Tasks"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(114, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(175, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "(right click to see additional options)"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.chkFavourite)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.chkWindowTitle)
        Me.Panel2.Controls.Add(Me.txtWindowTitle)
        Me.Panel2.Controls.Add(Me.chkCloseOnClose)
        Me.Panel2.Controls.Add(Me.chkLaunchOnStart)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.cboWindowState)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.txtCommands)
        Me.Panel2.Controls.Add(Me.txtID)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.numCloseGrace)
        Me.Panel2.Controls.Add(Me.txtName)
        Me.Panel2.Controls.Add(Me.chkAutoRestart)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.txtPath)
        Me.Panel2.Controls.Add(Me.butBrowse)
        Me.Panel2.Controls.Add(Me.chkEnabled)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(611, 345)
        Me.Panel2.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(27, 201)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(445, 13)
        Me.Label7.TabIndex = 117
        Me.Label7.Text = "Caution: if the window is not visible (minimised, hidden etc.) it will be be dete" &
    "cted as ""closed""."
        '
        'chkWindowTitle
        '
        Me.chkWindowTitle.AutoSize = True
        Me.chkWindowTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWindowTitle.Location = New System.Drawing.Point(9, 181)
        Me.chkWindowTitle.Name = "chkWindowTitle"
        Me.chkWindowTitle.Size = New System.Drawing.Size(247, 17)
        Me.chkWindowTitle.TabIndex = 116
        Me.chkWindowTitle.Text = "Match only if this window title is found:"
        Me.chkWindowTitle.UseVisualStyleBackColor = True
        '
        'txtWindowTitle
        '
        Me.txtWindowTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWindowTitle.Location = New System.Drawing.Point(262, 178)
        Me.txtWindowTitle.MaxLength = 200
        Me.txtWindowTitle.Name = "txtWindowTitle"
        Me.txtWindowTitle.Size = New System.Drawing.Size(343, 20)
        Me.txtWindowTitle.TabIndex = 114
        '
        'chkCloseOnClose
        '
        Me.chkCloseOnClose.AutoSize = True
        Me.chkCloseOnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCloseOnClose.Location = New System.Drawing.Point(225, 145)
        Me.chkCloseOnClose.Name = "chkCloseOnClose"
        Me.chkCloseOnClose.Size = New System.Drawing.Size(204, 17)
        Me.chkCloseOnClose.TabIndex = 113
        Me.chkCloseOnClose.Text = "Close when ProcessMan closes"
        Me.chkCloseOnClose.UseVisualStyleBackColor = True
        '
        'chkLaunchOnStart
        '
        Me.chkLaunchOnStart.AutoSize = True
        Me.chkLaunchOnStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLaunchOnStart.Location = New System.Drawing.Point(9, 145)
        Me.chkLaunchOnStart.Name = "chkLaunchOnStart"
        Me.chkLaunchOnStart.Size = New System.Drawing.Size(210, 17)
        Me.chkLaunchOnStart.TabIndex = 112
        Me.chkLaunchOnStart.Text = "Launch when ProcessMan starts"
        Me.chkLaunchOnStart.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 119)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(266, 13)
        Me.Label14.TabIndex = 111
        Me.Label14.Text = "Time to wait before force-close. 0 = always force close."
        '
        'cboWindowState
        '
        Me.cboWindowState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWindowState.FormattingEnabled = True
        Me.cboWindowState.Items.AddRange(New Object() {"Normal", "Hidden", "Minimized", "Maximized"})
        Me.cboWindowState.Location = New System.Drawing.Point(478, 96)
        Me.cboWindowState.Name = "cboWindowState"
        Me.cboWindowState.Size = New System.Drawing.Size(121, 21)
        Me.cboWindowState.TabIndex = 99
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkWindowMoveCheck)
        Me.GroupBox1.Controls.Add(Me.butGetWindowSizePos)
        Me.GroupBox1.Controls.Add(Me.numWindowLeft)
        Me.GroupBox1.Controls.Add(Me.numWindowTop)
        Me.GroupBox1.Controls.Add(Me.chkWindowMove)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.numWindowHeight)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.numWindowWidth)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(6, 233)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(599, 99)
        Me.GroupBox1.TabIndex = 110
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Window Position and Size"
        '
        'chkWindowMoveCheck
        '
        Me.chkWindowMoveCheck.AutoSize = True
        Me.chkWindowMoveCheck.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWindowMoveCheck.Location = New System.Drawing.Point(355, 19)
        Me.chkWindowMoveCheck.Name = "chkWindowMoveCheck"
        Me.chkWindowMoveCheck.Size = New System.Drawing.Size(226, 17)
        Me.chkWindowMoveCheck.TabIndex = 111
        Me.chkWindowMoveCheck.Text = "Move / size window when checked"
        Me.chkWindowMoveCheck.UseVisualStyleBackColor = True
        '
        'butGetWindowSizePos
        '
        Me.butGetWindowSizePos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butGetWindowSizePos.Location = New System.Drawing.Point(360, 51)
        Me.butGetWindowSizePos.Name = "butGetWindowSizePos"
        Me.butGetWindowSizePos.Size = New System.Drawing.Size(213, 25)
        Me.butGetWindowSizePos.TabIndex = 110
        Me.butGetWindowSizePos.Text = "Get Current (program must be running)"
        Me.butGetWindowSizePos.UseVisualStyleBackColor = True
        '
        'numWindowLeft
        '
        Me.numWindowLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWindowLeft.Location = New System.Drawing.Point(92, 42)
        Me.numWindowLeft.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.numWindowLeft.Minimum = New Decimal(New Integer() {999999, 0, 0, -2147483648})
        Me.numWindowLeft.Name = "numWindowLeft"
        Me.numWindowLeft.Size = New System.Drawing.Size(62, 20)
        Me.numWindowLeft.TabIndex = 101
        '
        'numWindowTop
        '
        Me.numWindowTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWindowTop.Location = New System.Drawing.Point(92, 67)
        Me.numWindowTop.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.numWindowTop.Minimum = New Decimal(New Integer() {999999, 0, 0, -2147483648})
        Me.numWindowTop.Name = "numWindowTop"
        Me.numWindowTop.Size = New System.Drawing.Size(62, 20)
        Me.numWindowTop.TabIndex = 102
        '
        'chkWindowMove
        '
        Me.chkWindowMove.AutoSize = True
        Me.chkWindowMove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWindowMove.Location = New System.Drawing.Point(6, 19)
        Me.chkWindowMove.Name = "chkWindowMove"
        Me.chkWindowMove.Size = New System.Drawing.Size(229, 17)
        Me.chkWindowMove.TabIndex = 109
        Me.chkWindowMove.Text = "Move / size window when launched"
        Me.chkWindowMove.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(8, 44)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 13)
        Me.Label10.TabIndex = 103
        Me.Label10.Text = "Window left:"
        '
        'numWindowHeight
        '
        Me.numWindowHeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWindowHeight.Location = New System.Drawing.Point(269, 67)
        Me.numWindowHeight.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.numWindowHeight.Minimum = New Decimal(New Integer() {999999, 0, 0, -2147483648})
        Me.numWindowHeight.Name = "numWindowHeight"
        Me.numWindowHeight.Size = New System.Drawing.Size(62, 20)
        Me.numWindowHeight.TabIndex = 108
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(8, 69)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(78, 13)
        Me.Label11.TabIndex = 104
        Me.Label11.Text = "Window top:"
        '
        'numWindowWidth
        '
        Me.numWindowWidth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWindowWidth.Location = New System.Drawing.Point(269, 41)
        Me.numWindowWidth.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.numWindowWidth.Minimum = New Decimal(New Integer() {999999, 0, 0, -2147483648})
        Me.numWindowWidth.Name = "numWindowWidth"
        Me.numWindowWidth.Size = New System.Drawing.Size(62, 20)
        Me.numWindowWidth.TabIndex = 107
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(168, 44)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(90, 13)
        Me.Label12.TabIndex = 105
        Me.Label12.Text = "Window width:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(168, 69)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(95, 13)
        Me.Label13.TabIndex = 106
        Me.Label13.Text = "Window height:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(384, 99)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 13)
        Me.Label9.TabIndex = 100
        Me.Label9.Text = "Window state:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(151, 13)
        Me.Label2.TabIndex = 98
        Me.Label2.Text = "Command-line arguments:"
        '
        'txtCommands
        '
        Me.txtCommands.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCommands.Location = New System.Drawing.Point(163, 69)
        Me.txtCommands.MaxLength = 200
        Me.txtCommands.Name = "txtCommands"
        Me.txtCommands.Size = New System.Drawing.Size(445, 20)
        Me.txtCommands.TabIndex = 97
        '
        'txtID
        '
        Me.txtID.Enabled = False
        Me.txtID.Location = New System.Drawing.Point(6, 16)
        Me.txtID.Name = "txtID"
        Me.txtID.ReadOnly = True
        Me.txtID.Size = New System.Drawing.Size(58, 20)
        Me.txtID.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(20, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ID"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(158, 99)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 13)
        Me.Label5.TabIndex = 95
        Me.Label5.Text = "seconds."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(67, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Friendly name"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(6, 99)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(84, 13)
        Me.Label6.TabIndex = 94
        Me.Label6.Text = "Grace period:"
        '
        'numCloseGrace
        '
        Me.numCloseGrace.Location = New System.Drawing.Point(96, 96)
        Me.numCloseGrace.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numCloseGrace.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCloseGrace.Name = "numCloseGrace"
        Me.numCloseGrace.Size = New System.Drawing.Size(56, 20)
        Me.numCloseGrace.TabIndex = 93
        Me.numCloseGrace.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(70, 16)
        Me.txtName.MaxLength = 200
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(266, 20)
        Me.txtName.TabIndex = 4
        '
        'chkAutoRestart
        '
        Me.chkAutoRestart.AutoSize = True
        Me.chkAutoRestart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoRestart.Location = New System.Drawing.Point(435, 145)
        Me.chkAutoRestart.Name = "chkAutoRestart"
        Me.chkAutoRestart.Size = New System.Drawing.Size(171, 17)
        Me.chkAutoRestart.TabIndex = 8
        Me.chkAutoRestart.Text = "Auto-restart if not running"
        Me.chkAutoRestart.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Path:"
        '
        'txtPath
        '
        Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPath.Location = New System.Drawing.Point(45, 43)
        Me.txtPath.MaxLength = 200
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(531, 20)
        Me.txtPath.TabIndex = 6
        '
        'butBrowse
        '
        Me.butBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butBrowse.Location = New System.Drawing.Point(582, 42)
        Me.butBrowse.Name = "butBrowse"
        Me.butBrowse.Size = New System.Drawing.Size(26, 20)
        Me.butBrowse.TabIndex = 7
        Me.butBrowse.Text = "..."
        Me.butBrowse.UseVisualStyleBackColor = True
        '
        'chkEnabled
        '
        Me.chkEnabled.AutoSize = True
        Me.chkEnabled.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnabled.Location = New System.Drawing.Point(342, 18)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(72, 17)
        Me.chkEnabled.TabIndex = 2
        Me.chkEnabled.Text = "Enabled"
        Me.chkEnabled.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lstScheduledItems)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 363)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(611, 147)
        Me.Panel1.TabIndex = 6
        '
        'lstScheduledItems
        '
        Me.lstScheduledItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstScheduledItems.ContextMenuStrip = Me.mnuContext
        Me.lstScheduledItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstScheduledItems.FullRowSelect = True
        Me.lstScheduledItems.Location = New System.Drawing.Point(0, 0)
        Me.lstScheduledItems.Name = "lstScheduledItems"
        Me.lstScheduledItems.Size = New System.Drawing.Size(611, 147)
        Me.lstScheduledItems.SmallImageList = Me.imlIcons
        Me.lstScheduledItems.TabIndex = 97
        Me.lstScheduledItems.UseCompatibleStateImageBehavior = False
        Me.lstScheduledItems.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Task"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Time"
        '
        'mnuContext
        '
        Me.mnuContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContextAdd, Me.ToolStripSeparator1, Me.mnuContextToggleState, Me.mnuContextEdit, Me.mnuContextDelete})
        Me.mnuContext.Name = "mnuContext"
        Me.mnuContext.Size = New System.Drawing.Size(164, 98)
        '
        'mnuContextAdd
        '
        Me.mnuContextAdd.Image = My.Resources.Resources.add16
        Me.mnuContextAdd.Name = "mnuContextAdd"
        Me.mnuContextAdd.Size = New System.Drawing.Size(163, 22)
        Me.mnuContextAdd.Text = "Add a new task"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(160, 6)
        '
        'mnuContextToggleState
        '
        Me.mnuContextToggleState.Image = My.Resources.Resources.ledgreengrey16
        Me.mnuContextToggleState.Name = "mnuContextToggleState"
        Me.mnuContextToggleState.Size = New System.Drawing.Size(163, 22)
        Me.mnuContextToggleState.Text = "Enable / Disable"
        '
        'mnuContextEdit
        '
        Me.mnuContextEdit.Image = My.Resources.Resources.edit16
        Me.mnuContextEdit.Name = "mnuContextEdit"
        Me.mnuContextEdit.Size = New System.Drawing.Size(163, 22)
        Me.mnuContextEdit.Text = "Edit this task"
        '
        'mnuContextDelete
        '
        Me.mnuContextDelete.Image = My.Resources.Resources.delete16
        Me.mnuContextDelete.Name = "mnuContextDelete"
        Me.mnuContextDelete.Size = New System.Drawing.Size(163, 22)
        Me.mnuContextDelete.Text = "Remove this task"
        '
        'imlIcons
        '
        Me.imlIcons.ImageStream = CType(resources.GetObject("imlIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.imlIcons.Images.SetKeyName(0, "arrow_refresh.png")
        Me.imlIcons.Images.SetKeyName(1, "GoIcon16px.png")
        Me.imlIcons.Images.SetKeyName(2, "StopIcon16px.png")
        '
        'chkFavourite
        '
        Me.chkFavourite.AutoSize = True
        Me.chkFavourite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFavourite.Location = New System.Drawing.Point(420, 18)
        Me.chkFavourite.Name = "chkFavourite"
        Me.chkFavourite.Size = New System.Drawing.Size(186, 17)
        Me.chkFavourite.TabIndex = 118
        Me.chkFavourite.Text = "Favourite (add to tray menu)"
        Me.chkFavourite.UseVisualStyleBackColor = True
        '
        'ProgramDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(631, 626)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProgramDetail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Program Detail"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numWindowLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWindowTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWindowHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWindowWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCloseGrace, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.mnuContext.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents lblTitle As Label
    Friend WithEvents butClose As Button
    Friend WithEvents butSave As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents dlgBrowse As OpenFileDialog
    Friend WithEvents txtPath As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txtName As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txtID As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents chkEnabled As CheckBox
    Friend WithEvents butBrowse As Button
    Friend WithEvents chkAutoRestart As CheckBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents numCloseGrace As NumericUpDown
    Friend WithEvents lstScheduledItems As ListViewFlickerFree
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents mnuContext As ContextMenuStrip
    Friend WithEvents mnuContextToggleState As ToolStripMenuItem
    Friend WithEvents mnuContextEdit As ToolStripMenuItem
    Friend WithEvents mnuContextDelete As ToolStripMenuItem
    Friend WithEvents mnuContextAdd As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents FlowLayoutPanel2 As FlowLayoutPanel
    Friend WithEvents lblKeys As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents imlIcons As ImageList
    Friend WithEvents Label2 As Label
    Friend WithEvents txtCommands As TextBox
    Friend WithEvents cboWindowState As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents butGetWindowSizePos As Button
    Friend WithEvents numWindowLeft As NumericUpDown
    Friend WithEvents numWindowTop As NumericUpDown
    Friend WithEvents chkWindowMove As CheckBox
    Friend WithEvents Label10 As Label
    Friend WithEvents numWindowHeight As NumericUpDown
    Friend WithEvents Label11 As Label
    Friend WithEvents numWindowWidth As NumericUpDown
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents chkWindowMoveCheck As CheckBox
    Friend WithEvents chkCloseOnClose As CheckBox
    Friend WithEvents chkLaunchOnStart As CheckBox
    Friend WithEvents chkWindowTitle As CheckBox
    Friend WithEvents txtWindowTitle As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents chkFavourite As CheckBox
End Class
