<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProcessList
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
        Me.lstProcesses = New ProcessMan.ListViewFlickerFree()
        Me.colProgram = New System.Windows.Forms.ColumnHeader()
        Me.colWindowTitle = New System.Windows.Forms.ColumnHeader()
        Me.colPath = New System.Windows.Forms.ColumnHeader()
        Me.SuspendLayout()
        '
        'lstProcesses
        '
        Me.lstProcesses.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colProgram, Me.colWindowTitle, Me.colPath})
        Me.lstProcesses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstProcesses.FullRowSelect = True
        Me.lstProcesses.HideSelection = False
        Me.lstProcesses.Location = New System.Drawing.Point(0, 0)
        Me.lstProcesses.MultiSelect = False
        Me.lstProcesses.Name = "lstProcesses"
        Me.lstProcesses.Size = New System.Drawing.Size(684, 411)
        Me.lstProcesses.TabIndex = 0
        Me.lstProcesses.UseCompatibleStateImageBehavior = False
        Me.lstProcesses.View = System.Windows.Forms.View.Details
        '
        'colProgram
        '
        Me.colProgram.Text = "Program"
        '
        'colWindowTitle
        '
        Me.colWindowTitle.Text = "Window title"
        '
        'colPath
        '
        Me.colPath.Text = "Path"
        '
        'ProcessList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 411)
        Me.Controls.Add(Me.lstProcesses)
        Me.Name = "ProcessList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Running processes"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lstProcesses As ListViewFlickerFree
    Friend WithEvents colProgram As ColumnHeader
    Friend WithEvents colWindowTitle As ColumnHeader
    Friend WithEvents colPath As ColumnHeader
End Class
