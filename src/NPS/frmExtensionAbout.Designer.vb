<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExtensionAbout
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
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.pnlDialog = New System.Windows.Forms.Panel()
        Me.pnlDescription = New System.Windows.Forms.Panel()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblExtensionVersion = New System.Windows.Forms.Label()
        Me.lblExtensionCopyright = New System.Windows.Forms.Label()
        Me.lblExtensionName = New System.Windows.Forms.Label()
        Me.pnlControls.SuspendLayout()
        Me.pnlDialog.SuspendLayout()
        Me.pnlDescription.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlControls
        '
        Me.pnlControls.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlControls.Controls.Add(Me.cmdClose)
        Me.pnlControls.Location = New System.Drawing.Point(0, 187)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(417, 40)
        Me.pnlControls.TabIndex = 1
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.AutoSize = True
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdClose.Location = New System.Drawing.Point(328, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(80, 24)
        Me.cmdClose.TabIndex = 5
        Me.cmdClose.Tag = "1"
        Me.cmdClose.Text = "&OK"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'pnlDialog
        '
        Me.pnlDialog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDialog.Controls.Add(Me.pnlDescription)
        Me.pnlDialog.Controls.Add(Me.lblExtensionVersion)
        Me.pnlDialog.Controls.Add(Me.lblExtensionCopyright)
        Me.pnlDialog.Controls.Add(Me.lblExtensionName)
        Me.pnlDialog.Location = New System.Drawing.Point(0, 0)
        Me.pnlDialog.Name = "pnlDialog"
        Me.pnlDialog.Size = New System.Drawing.Size(416, 187)
        Me.pnlDialog.TabIndex = 2
        '
        'pnlDescription
        '
        Me.pnlDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDescription.AutoScroll = True
        Me.pnlDescription.BackColor = System.Drawing.Color.Transparent
        Me.pnlDescription.Controls.Add(Me.lblDescription)
        Me.pnlDescription.Location = New System.Drawing.Point(16, 96)
        Me.pnlDescription.Name = "pnlDescription"
        Me.pnlDescription.Size = New System.Drawing.Size(392, 80)
        Me.pnlDescription.TabIndex = 3
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Location = New System.Drawing.Point(0, 0)
        Me.lblDescription.MaximumSize = New System.Drawing.Size(375, 0)
        Me.lblDescription.MinimumSize = New System.Drawing.Size(375, 0)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(375, 13)
        Me.lblDescription.TabIndex = 0
        Me.lblDescription.Text = "This extension does not include additional descriptive information."
        '
        'lblExtensionVersion
        '
        Me.lblExtensionVersion.AutoSize = True
        Me.lblExtensionVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblExtensionVersion.Location = New System.Drawing.Point(16, 40)
        Me.lblExtensionVersion.Name = "lblExtensionVersion"
        Me.lblExtensionVersion.Size = New System.Drawing.Size(71, 13)
        Me.lblExtensionVersion.TabIndex = 2
        Me.lblExtensionVersion.Text = "%VERSION%"
        '
        'lblExtensionCopyright
        '
        Me.lblExtensionCopyright.AutoSize = True
        Me.lblExtensionCopyright.BackColor = System.Drawing.Color.Transparent
        Me.lblExtensionCopyright.Location = New System.Drawing.Point(16, 64)
        Me.lblExtensionCopyright.Name = "lblExtensionCopyright"
        Me.lblExtensionCopyright.Size = New System.Drawing.Size(86, 13)
        Me.lblExtensionCopyright.TabIndex = 1
        Me.lblExtensionCopyright.Text = "%COPYRIGHT%"
        '
        'lblExtensionName
        '
        Me.lblExtensionName.AutoSize = True
        Me.lblExtensionName.BackColor = System.Drawing.Color.Transparent
        Me.lblExtensionName.Location = New System.Drawing.Point(16, 16)
        Me.lblExtensionName.Name = "lblExtensionName"
        Me.lblExtensionName.Size = New System.Drawing.Size(54, 13)
        Me.lblExtensionName.TabIndex = 0
        Me.lblExtensionName.Text = "%NAME%"
        '
        'frmAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(415, 226)
        Me.Controls.Add(Me.pnlDialog)
        Me.Controls.Add(Me.pnlControls)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About %NAME%"
        Me.pnlControls.ResumeLayout(False)
        Me.pnlControls.PerformLayout()
        Me.pnlDialog.ResumeLayout(False)
        Me.pnlDialog.PerformLayout()
        Me.pnlDescription.ResumeLayout(False)
        Me.pnlDescription.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents pnlDialog As System.Windows.Forms.Panel
    Friend WithEvents lblExtensionName As System.Windows.Forms.Label
    Friend WithEvents lblExtensionVersion As System.Windows.Forms.Label
    Friend WithEvents lblExtensionCopyright As System.Windows.Forms.Label
    Friend WithEvents pnlDescription As System.Windows.Forms.Panel
    Friend WithEvents lblDescription As System.Windows.Forms.Label
End Class
