<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPaletteNewSwatch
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
    Me.lblColor = New System.Windows.Forms.Label()
    Me.mnuCColorPicker = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.mnuCColorPickerNPS = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuCColorPickerSystem = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuCColorPickerQuickEval = New System.Windows.Forms.ToolStripMenuItem()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.txtColorName = New System.Windows.Forms.TextBox()
    Me.txtColorExpression = New System.Windows.Forms.TextBox()
    Me.lblR = New System.Windows.Forms.Label()
    Me.lblG = New System.Windows.Forms.Label()
    Me.lblB = New System.Windows.Forms.Label()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.cmdOK = New System.Windows.Forms.Button()
    Me.cmdCancel = New System.Windows.Forms.Button()
    Me.Panel2 = New System.Windows.Forms.Panel()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.picEvalStatus = New System.Windows.Forms.PictureBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.cboColorFormat = New System.Windows.Forms.ComboBox()
    Me.PanelBorder = New System.Windows.Forms.PictureBox()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.mnuCColorPicker.SuspendLayout()
    Me.Panel1.SuspendLayout()
    Me.Panel2.SuspendLayout()
    CType(Me.picEvalStatus, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PanelBorder, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'lblColor
    '
    Me.lblColor.BackColor = System.Drawing.SystemColors.Control
    Me.lblColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblColor.ContextMenuStrip = Me.mnuCColorPicker
    Me.lblColor.Location = New System.Drawing.Point(16, 24)
    Me.lblColor.Name = "lblColor"
    Me.lblColor.Size = New System.Drawing.Size(56, 56)
    Me.lblColor.TabIndex = 0
    Me.ToolTip1.SetToolTip(Me.lblColor, "Click to edit color")
    '
    'mnuCColorPicker
    '
    Me.mnuCColorPicker.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCColorPickerNPS, Me.mnuCColorPickerSystem, Me.mnuCColorPickerQuickEval})
    Me.mnuCColorPicker.Name = "mnuCColorPicker"
    Me.mnuCColorPicker.Size = New System.Drawing.Size(193, 70)
    '
    'mnuCColorPickerNPS
    '
    Me.mnuCColorPickerNPS.Name = "mnuCColorPickerNPS"
    Me.mnuCColorPickerNPS.Size = New System.Drawing.Size(192, 22)
    Me.mnuCColorPickerNPS.Text = "NPS Color Picker"
    '
    'mnuCColorPickerSystem
    '
    Me.mnuCColorPickerSystem.Name = "mnuCColorPickerSystem"
    Me.mnuCColorPickerSystem.Size = New System.Drawing.Size(192, 22)
    Me.mnuCColorPickerSystem.Text = "Windows Color Dialog"
    '
    'mnuCColorPickerQuickEval
    '
    Me.mnuCColorPickerQuickEval.Name = "mnuCColorPickerQuickEval"
    Me.mnuCColorPickerQuickEval.Size = New System.Drawing.Size(192, 22)
    Me.mnuCColorPickerQuickEval.Text = "Quick Evaluator"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(112, 16)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(131, 13)
    Me.Label2.TabIndex = 8
    Me.Label2.Text = "Color description (optional)"
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(112, 120)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(184, 13)
    Me.Label3.TabIndex = 9
    Me.Label3.Text = "Color expression (how color is stored):"
    '
    'txtColorName
    '
    Me.txtColorName.Location = New System.Drawing.Point(112, 32)
    Me.txtColorName.Name = "txtColorName"
    Me.txtColorName.Size = New System.Drawing.Size(304, 20)
    Me.txtColorName.TabIndex = 1
    '
    'txtColorExpression
    '
    Me.txtColorExpression.Location = New System.Drawing.Point(112, 136)
    Me.txtColorExpression.Name = "txtColorExpression"
    Me.txtColorExpression.Size = New System.Drawing.Size(304, 20)
    Me.txtColorExpression.TabIndex = 2
    '
    'lblR
    '
    Me.lblR.AutoSize = True
    Me.lblR.Location = New System.Drawing.Point(40, 96)
    Me.lblR.Name = "lblR"
    Me.lblR.Size = New System.Drawing.Size(13, 13)
    Me.lblR.TabIndex = 13
    Me.lblR.Text = "0"
    '
    'lblG
    '
    Me.lblG.AutoSize = True
    Me.lblG.Location = New System.Drawing.Point(40, 120)
    Me.lblG.Name = "lblG"
    Me.lblG.Size = New System.Drawing.Size(13, 13)
    Me.lblG.TabIndex = 14
    Me.lblG.Text = "0"
    '
    'lblB
    '
    Me.lblB.AutoSize = True
    Me.lblB.Location = New System.Drawing.Point(40, 144)
    Me.lblB.Name = "lblB"
    Me.lblB.Size = New System.Drawing.Size(13, 13)
    Me.lblB.TabIndex = 15
    Me.lblB.Text = "0"
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label4.Location = New System.Drawing.Point(16, 96)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(20, 13)
    Me.Label4.TabIndex = 16
    Me.Label4.Text = "R:"
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label5.Location = New System.Drawing.Point(16, 120)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(20, 13)
    Me.Label5.TabIndex = 17
    Me.Label5.Text = "G:"
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label6.Location = New System.Drawing.Point(16, 144)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(19, 13)
    Me.Label6.TabIndex = 18
    Me.Label6.Text = "B:"
    '
    'Panel1
    '
    Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Panel1.Controls.Add(Me.cmdOK)
    Me.Panel1.Controls.Add(Me.cmdCancel)
    Me.Panel1.Location = New System.Drawing.Point(0, 184)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(447, 40)
    Me.Panel1.TabIndex = 19
    '
    'cmdOK
    '
    Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.cmdOK.Location = New System.Drawing.Point(272, 8)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.Size = New System.Drawing.Size(80, 24)
    Me.cmdOK.TabIndex = 0
    Me.cmdOK.Text = "&OK"
    Me.cmdOK.UseVisualStyleBackColor = True
    '
    'cmdCancel
    '
    Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.cmdCancel.Location = New System.Drawing.Point(360, 8)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.Size = New System.Drawing.Size(80, 24)
    Me.cmdCancel.TabIndex = 3
    Me.cmdCancel.Text = "&Cancel"
    Me.cmdCancel.UseVisualStyleBackColor = True
    '
    'Panel2
    '
    Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Panel2.BackColor = System.Drawing.Color.Transparent
    Me.Panel2.Controls.Add(Me.Label7)
    Me.Panel2.Controls.Add(Me.picEvalStatus)
    Me.Panel2.Controls.Add(Me.Label1)
    Me.Panel2.Controls.Add(Me.cboColorFormat)
    Me.Panel2.Controls.Add(Me.PanelBorder)
    Me.Panel2.Controls.Add(Me.Label6)
    Me.Panel2.Controls.Add(Me.Label5)
    Me.Panel2.Controls.Add(Me.Label4)
    Me.Panel2.Controls.Add(Me.lblB)
    Me.Panel2.Controls.Add(Me.lblG)
    Me.Panel2.Controls.Add(Me.lblR)
    Me.Panel2.Controls.Add(Me.txtColorExpression)
    Me.Panel2.Controls.Add(Me.txtColorName)
    Me.Panel2.Controls.Add(Me.Label3)
    Me.Panel2.Controls.Add(Me.Label2)
    Me.Panel2.Controls.Add(Me.lblColor)
    Me.Panel2.Location = New System.Drawing.Point(0, 0)
    Me.Panel2.Name = "Panel2"
    Me.Panel2.Size = New System.Drawing.Size(447, 184)
    Me.Panel2.TabIndex = 20
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Location = New System.Drawing.Point(16, 8)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(34, 13)
    Me.Label7.TabIndex = 27
    Me.Label7.Text = "Color:"
    '
    'picEvalStatus
    '
    Me.picEvalStatus.Location = New System.Drawing.Point(424, 136)
    Me.picEvalStatus.Name = "picEvalStatus"
    Me.picEvalStatus.Size = New System.Drawing.Size(16, 16)
    Me.picEvalStatus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.picEvalStatus.TabIndex = 26
    Me.picEvalStatus.TabStop = False
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Enabled = False
    Me.Label1.Location = New System.Drawing.Point(112, 64)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(66, 13)
    Me.Label1.TabIndex = 25
    Me.Label1.Text = "Color format:"
    '
    'cboColorFormat
    '
    Me.cboColorFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboColorFormat.Enabled = False
    Me.cboColorFormat.FormattingEnabled = True
    Me.cboColorFormat.Items.AddRange(New Object() {"(No change)", "Named Colors (HTML fallback)", "HTML", "rgba", "hsla", "ARGB", "RGB", "RGB Triplet", "HSL", "HSV", "YUV", "CMY", "CMYK", "Win32"})
    Me.cboColorFormat.Location = New System.Drawing.Point(112, 80)
    Me.cboColorFormat.Name = "cboColorFormat"
    Me.cboColorFormat.Size = New System.Drawing.Size(304, 21)
    Me.cboColorFormat.TabIndex = 24
    '
    'PanelBorder
    '
    Me.PanelBorder.BackColor = System.Drawing.SystemColors.ControlDark
    Me.PanelBorder.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.PanelBorder.Location = New System.Drawing.Point(0, 183)
    Me.PanelBorder.Name = "PanelBorder"
    Me.PanelBorder.Size = New System.Drawing.Size(447, 1)
    Me.PanelBorder.TabIndex = 19
    Me.PanelBorder.TabStop = False
    '
    'frmPaletteNewSwatch
    '
    Me.AcceptButton = Me.cmdOK
    Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    Me.CancelButton = Me.cmdCancel
    Me.ClientSize = New System.Drawing.Size(447, 224)
    Me.Controls.Add(Me.Panel2)
    Me.Controls.Add(Me.Panel1)
    Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmPaletteNewSwatch"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Add Palette Entry"
    Me.mnuCColorPicker.ResumeLayout(False)
    Me.Panel1.ResumeLayout(False)
    Me.Panel2.ResumeLayout(False)
    Me.Panel2.PerformLayout()
    CType(Me.picEvalStatus, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PanelBorder, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents lblColor As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents txtColorName As System.Windows.Forms.TextBox
  Friend WithEvents txtColorExpression As System.Windows.Forms.TextBox
  Friend WithEvents lblR As System.Windows.Forms.Label
  Friend WithEvents lblG As System.Windows.Forms.Label
  Friend WithEvents lblB As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents Panel2 As System.Windows.Forms.Panel
  Friend WithEvents cmdCancel As System.Windows.Forms.Button
  Friend WithEvents cmdOK As System.Windows.Forms.Button
  Friend WithEvents PanelBorder As System.Windows.Forms.PictureBox
  Friend WithEvents mnuCColorPicker As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents mnuCColorPickerNPS As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents mnuCColorPickerSystem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents mnuCColorPickerQuickEval As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents cboColorFormat As System.Windows.Forms.ComboBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents picEvalStatus As System.Windows.Forms.PictureBox
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
