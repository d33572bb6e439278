<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIconVariant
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
        Me.pnlDialogBody = New System.Windows.Forms.Panel()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.chkColor1 = New System.Windows.Forms.CheckBox()
        Me.chkColor4 = New System.Windows.Forms.CheckBox()
        Me.chkColor8 = New System.Windows.Forms.CheckBox()
        Me.chkColor16 = New System.Windows.Forms.CheckBox()
        Me.chkColor24 = New System.Windows.Forms.CheckBox()
        Me.chkColor32 = New System.Windows.Forms.CheckBox()
        Me.chkSize256 = New System.Windows.Forms.CheckBox()
        Me.chkSize128 = New System.Windows.Forms.CheckBox()
        Me.chkSize96 = New System.Windows.Forms.CheckBox()
        Me.chkSize64 = New System.Windows.Forms.CheckBox()
        Me.chkSize48 = New System.Windows.Forms.CheckBox()
        Me.chkSize32 = New System.Windows.Forms.CheckBox()
        Me.chkSize24 = New System.Windows.Forms.CheckBox()
        Me.chkSize16 = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PanelBottomBorder = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.pnlDialogBody.SuspendLayout()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDialogBody
        '
        Me.pnlDialogBody.BackColor = System.Drawing.Color.Transparent
        Me.pnlDialogBody.Controls.Add(Me.cmdReset)
        Me.pnlDialogBody.Controls.Add(Me.chkColor1)
        Me.pnlDialogBody.Controls.Add(Me.chkColor4)
        Me.pnlDialogBody.Controls.Add(Me.chkColor8)
        Me.pnlDialogBody.Controls.Add(Me.chkColor16)
        Me.pnlDialogBody.Controls.Add(Me.chkColor24)
        Me.pnlDialogBody.Controls.Add(Me.chkColor32)
        Me.pnlDialogBody.Controls.Add(Me.chkSize256)
        Me.pnlDialogBody.Controls.Add(Me.chkSize128)
        Me.pnlDialogBody.Controls.Add(Me.chkSize96)
        Me.pnlDialogBody.Controls.Add(Me.chkSize64)
        Me.pnlDialogBody.Controls.Add(Me.chkSize48)
        Me.pnlDialogBody.Controls.Add(Me.chkSize32)
        Me.pnlDialogBody.Controls.Add(Me.chkSize24)
        Me.pnlDialogBody.Controls.Add(Me.chkSize16)
        Me.pnlDialogBody.Controls.Add(Me.Label3)
        Me.pnlDialogBody.Controls.Add(Me.Label2)
        Me.pnlDialogBody.Controls.Add(Me.PanelBottomBorder)
        Me.pnlDialogBody.Controls.Add(Me.Label1)
        Me.pnlDialogBody.Location = New System.Drawing.Point(1, 0)
        Me.pnlDialogBody.Name = "pnlDialogBody"
        Me.pnlDialogBody.Size = New System.Drawing.Size(349, 312)
        Me.pnlDialogBody.TabIndex = 14
        '
        'cmdReset
        '
        Me.cmdReset.Location = New System.Drawing.Point(16, 280)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(160, 24)
        Me.cmdReset.TabIndex = 30
        Me.cmdReset.Text = "Reset to Recommended"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'chkColor1
        '
        Me.chkColor1.AutoSize = True
        Me.chkColor1.Location = New System.Drawing.Point(184, 200)
        Me.chkColor1.Name = "chkColor1"
        Me.chkColor1.Size = New System.Drawing.Size(120, 17)
        Me.chkColor1.TabIndex = 29
        Me.chkColor1.Text = "1bpp (monochrome)"
        Me.chkColor1.UseVisualStyleBackColor = True
        '
        'chkColor4
        '
        Me.chkColor4.AutoSize = True
        Me.chkColor4.Location = New System.Drawing.Point(184, 176)
        Me.chkColor4.Name = "chkColor4"
        Me.chkColor4.Size = New System.Drawing.Size(102, 17)
        Me.chkColor4.TabIndex = 28
        Me.chkColor4.Text = "4bpp (16 colors)"
        Me.chkColor4.UseVisualStyleBackColor = True
        '
        'chkColor8
        '
        Me.chkColor8.AutoSize = True
        Me.chkColor8.Location = New System.Drawing.Point(184, 152)
        Me.chkColor8.Name = "chkColor8"
        Me.chkColor8.Size = New System.Drawing.Size(108, 17)
        Me.chkColor8.TabIndex = 27
        Me.chkColor8.Text = "8bpp (256 colors)"
        Me.chkColor8.UseVisualStyleBackColor = True
        '
        'chkColor16
        '
        Me.chkColor16.AutoSize = True
        Me.chkColor16.Location = New System.Drawing.Point(184, 128)
        Me.chkColor16.Name = "chkColor16"
        Me.chkColor16.Size = New System.Drawing.Size(114, 17)
        Me.chkColor16.TabIndex = 26
        Me.chkColor16.Text = "16bpp (High Color)"
        Me.chkColor16.UseVisualStyleBackColor = True
        '
        'chkColor24
        '
        Me.chkColor24.AutoSize = True
        Me.chkColor24.Enabled = False
        Me.chkColor24.Location = New System.Drawing.Point(184, 104)
        Me.chkColor24.Name = "chkColor24"
        Me.chkColor24.Size = New System.Drawing.Size(114, 17)
        Me.chkColor24.TabIndex = 25
        Me.chkColor24.Text = "24bpp (True Color)"
        Me.chkColor24.UseVisualStyleBackColor = True
        '
        'chkColor32
        '
        Me.chkColor32.AutoSize = True
        Me.chkColor32.Location = New System.Drawing.Point(184, 80)
        Me.chkColor32.Name = "chkColor32"
        Me.chkColor32.Size = New System.Drawing.Size(147, 17)
        Me.chkColor32.TabIndex = 24
        Me.chkColor32.Text = "32bpp (True Color ARGB)"
        Me.chkColor32.UseVisualStyleBackColor = True
        '
        'chkSize256
        '
        Me.chkSize256.AutoSize = True
        Me.chkSize256.Location = New System.Drawing.Point(16, 248)
        Me.chkSize256.Name = "chkSize256"
        Me.chkSize256.Size = New System.Drawing.Size(105, 17)
        Me.chkSize256.TabIndex = 23
        Me.chkSize256.Text = "256x256 (others)"
        Me.chkSize256.UseVisualStyleBackColor = True
        '
        'chkSize128
        '
        Me.chkSize128.AutoSize = True
        Me.chkSize128.Location = New System.Drawing.Point(16, 224)
        Me.chkSize128.Name = "chkSize128"
        Me.chkSize128.Size = New System.Drawing.Size(67, 17)
        Me.chkSize128.TabIndex = 22
        Me.chkSize128.Text = "128x128"
        Me.chkSize128.UseVisualStyleBackColor = True
        '
        'chkSize96
        '
        Me.chkSize96.AutoSize = True
        Me.chkSize96.Location = New System.Drawing.Point(16, 200)
        Me.chkSize96.Name = "chkSize96"
        Me.chkSize96.Size = New System.Drawing.Size(55, 17)
        Me.chkSize96.TabIndex = 21
        Me.chkSize96.Text = "96x96"
        Me.chkSize96.UseVisualStyleBackColor = True
        '
        'chkSize64
        '
        Me.chkSize64.AutoSize = True
        Me.chkSize64.Location = New System.Drawing.Point(16, 176)
        Me.chkSize64.Name = "chkSize64"
        Me.chkSize64.Size = New System.Drawing.Size(55, 17)
        Me.chkSize64.TabIndex = 20
        Me.chkSize64.Text = "64x64"
        Me.chkSize64.UseVisualStyleBackColor = True
        '
        'chkSize48
        '
        Me.chkSize48.AutoSize = True
        Me.chkSize48.Location = New System.Drawing.Point(16, 152)
        Me.chkSize48.Name = "chkSize48"
        Me.chkSize48.Size = New System.Drawing.Size(55, 17)
        Me.chkSize48.TabIndex = 19
        Me.chkSize48.Text = "48x48"
        Me.chkSize48.UseVisualStyleBackColor = True
        '
        'chkSize32
        '
        Me.chkSize32.AutoSize = True
        Me.chkSize32.Location = New System.Drawing.Point(16, 128)
        Me.chkSize32.Name = "chkSize32"
        Me.chkSize32.Size = New System.Drawing.Size(55, 17)
        Me.chkSize32.TabIndex = 18
        Me.chkSize32.Text = "32x32"
        Me.chkSize32.UseVisualStyleBackColor = True
        '
        'chkSize24
        '
        Me.chkSize24.AutoSize = True
        Me.chkSize24.Location = New System.Drawing.Point(16, 104)
        Me.chkSize24.Name = "chkSize24"
        Me.chkSize24.Size = New System.Drawing.Size(55, 17)
        Me.chkSize24.TabIndex = 17
        Me.chkSize24.Text = "24x24"
        Me.chkSize24.UseVisualStyleBackColor = True
        '
        'chkSize16
        '
        Me.chkSize16.AutoSize = True
        Me.chkSize16.Location = New System.Drawing.Point(16, 80)
        Me.chkSize16.Name = "chkSize16"
        Me.chkSize16.Size = New System.Drawing.Size(55, 17)
        Me.chkSize16.TabIndex = 16
        Me.chkSize16.Text = "16x16"
        Me.chkSize16.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(176, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Color formats:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Sizes:"
        '
        'PanelBottomBorder
        '
        Me.PanelBottomBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBottomBorder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomBorder.Location = New System.Drawing.Point(0, 311)
        Me.PanelBottomBorder.Name = "PanelBottomBorder"
        Me.PanelBottomBorder.Size = New System.Drawing.Size(349, 1)
        Me.PanelBottomBorder.TabIndex = 8
        Me.PanelBottomBorder.TabStop = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(336, 40)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Generate multiple variations of your icon to have better control over how it disp" & _
            "lays in different scenarios."
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(260, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(171, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'pnlControls
        '
        Me.pnlControls.BackColor = System.Drawing.Color.Transparent
        Me.pnlControls.Controls.Add(Me.cmdCancel)
        Me.pnlControls.Controls.Add(Me.cmdOK)
        Me.pnlControls.Location = New System.Drawing.Point(1, 312)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(349, 40)
        Me.pnlControls.TabIndex = 13
        '
        'frmIconVariant
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(349, 353)
        Me.Controls.Add(Me.pnlDialogBody)
        Me.Controls.Add(Me.pnlControls)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmIconVariant"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Generate Icon Variants"
        Me.pnlDialogBody.ResumeLayout(False)
        Me.pnlDialogBody.PerformLayout()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlControls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlDialogBody As Panel
    Friend WithEvents PanelBottomBorder As PictureBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOK As Button
    Friend WithEvents pnlControls As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents chkSize256 As CheckBox
    Friend WithEvents chkSize128 As CheckBox
    Friend WithEvents chkSize96 As CheckBox
    Friend WithEvents chkSize64 As CheckBox
    Friend WithEvents chkSize48 As CheckBox
    Friend WithEvents chkSize32 As CheckBox
    Friend WithEvents chkSize24 As CheckBox
    Friend WithEvents chkSize16 As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents chkColor1 As CheckBox
    Friend WithEvents chkColor4 As CheckBox
    Friend WithEvents chkColor8 As CheckBox
    Friend WithEvents chkColor16 As CheckBox
    Friend WithEvents chkColor24 As CheckBox
    Friend WithEvents chkColor32 As CheckBox
    Friend WithEvents cmdReset As Button
End Class
