<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelp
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
        Me.lblProgram = New System.Windows.Forms.Label()
        Me.lblUpdate = New System.Windows.Forms.Label()
        Me.butDownload = New System.Windows.Forms.Button()
        Me.butClose = New System.Windows.Forms.Button()
        Me.bgwUpdateCheck = New System.ComponentModel.BackgroundWorker()
        Me.SuspendLayout()
        '
        'lblProgram
        '
        Me.lblProgram.AutoSize = True
        Me.lblProgram.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgram.Location = New System.Drawing.Point(12, 15)
        Me.lblProgram.Name = "lblProgram"
        Me.lblProgram.Size = New System.Drawing.Size(70, 13)
        Me.lblProgram.TabIndex = 0
        Me.lblProgram.Text = "ProcessMan"
        '
        'lblUpdate
        '
        Me.lblUpdate.AutoSize = True
        Me.lblUpdate.Location = New System.Drawing.Point(12, 45)
        Me.lblUpdate.Name = "lblUpdate"
        Me.lblUpdate.Size = New System.Drawing.Size(124, 13)
        Me.lblUpdate.TabIndex = 1
        Me.lblUpdate.Text = "Checking for updates..."
        '
        'butDownload
        '
        Me.butDownload.Enabled = False
        Me.butDownload.Location = New System.Drawing.Point(12, 80)
        Me.butDownload.Name = "butDownload"
        Me.butDownload.Size = New System.Drawing.Size(120, 28)
        Me.butDownload.TabIndex = 2
        Me.butDownload.Text = "Download update"
        Me.butDownload.UseVisualStyleBackColor = True
        '
        'butClose
        '
        Me.butClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butClose.Location = New System.Drawing.Point(252, 80)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(120, 28)
        Me.butClose.TabIndex = 3
        Me.butClose.Text = "Close"
        Me.butClose.UseVisualStyleBackColor = True
        '
        'bgwUpdateCheck
        '
        '
        'frmHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.butClose
        Me.ClientSize = New System.Drawing.Size(384, 121)
        Me.Controls.Add(Me.butClose)
        Me.Controls.Add(Me.butDownload)
        Me.Controls.Add(Me.lblUpdate)
        Me.Controls.Add(Me.lblProgram)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHelp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About ProcessMan"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblProgram As Label
    Friend WithEvents lblUpdate As Label
    Friend WithEvents butDownload As Button
    Friend WithEvents butClose As Button
    Friend WithEvents bgwUpdateCheck As System.ComponentModel.BackgroundWorker
End Class
