<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColorPickChannels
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
    pnlDialogBody = New Panel()
    chkMask = New CheckBox()
    chkAlpha = New CheckBox()
    chkBlue = New CheckBox()
    chkGreen = New CheckBox()
    chkRed = New CheckBox()
    PanelBottomBorder = New PictureBox()
    Label1 = New Label()
    cmdCancel = New Button()
    cmdOK = New Button()
    pnlControls = New Panel()
    pnlDialogBody.SuspendLayout()
    CType(PanelBottomBorder, ComponentModel.ISupportInitialize).BeginInit()
    pnlControls.SuspendLayout()
    SuspendLayout()
    ' 
    ' pnlDialogBody
    ' 
    pnlDialogBody.BackColor = Color.Transparent
    pnlDialogBody.Controls.Add(chkMask)
    pnlDialogBody.Controls.Add(chkAlpha)
    pnlDialogBody.Controls.Add(chkBlue)
    pnlDialogBody.Controls.Add(chkGreen)
    pnlDialogBody.Controls.Add(chkRed)
    pnlDialogBody.Controls.Add(PanelBottomBorder)
    pnlDialogBody.Controls.Add(Label1)
    pnlDialogBody.Location = New Point(1, 0)
    pnlDialogBody.Name = "pnlDialogBody"
    pnlDialogBody.Size = New Size(185, 211)
    pnlDialogBody.TabIndex = 14
    ' 
    ' chkMask
    ' 
    chkMask.AutoSize = True
    chkMask.Checked = True
    chkMask.CheckState = CheckState.Checked
    chkMask.Enabled = False
    chkMask.Location = New Point(16, 176)
    chkMask.Name = "chkMask"
    chkMask.Size = New Size(52, 17)
    chkMask.TabIndex = 13
    chkMask.Text = "Mask"
    chkMask.UseVisualStyleBackColor = True
    ' 
    ' chkAlpha
    ' 
    chkAlpha.AutoSize = True
    chkAlpha.Checked = True
    chkAlpha.CheckState = CheckState.Checked
    chkAlpha.Location = New Point(16, 144)
    chkAlpha.Name = "chkAlpha"
    chkAlpha.Size = New Size(53, 17)
    chkAlpha.TabIndex = 12
    chkAlpha.Text = "Alpha"
    chkAlpha.UseVisualStyleBackColor = True
    ' 
    ' chkBlue
    ' 
    chkBlue.AutoSize = True
    chkBlue.Checked = True
    chkBlue.CheckState = CheckState.Checked
    chkBlue.Location = New Point(16, 112)
    chkBlue.Name = "chkBlue"
    chkBlue.Size = New Size(47, 17)
    chkBlue.TabIndex = 11
    chkBlue.Text = "Blue"
    chkBlue.UseVisualStyleBackColor = True
    ' 
    ' chkGreen
    ' 
    chkGreen.AutoSize = True
    chkGreen.Checked = True
    chkGreen.CheckState = CheckState.Checked
    chkGreen.Location = New Point(16, 80)
    chkGreen.Name = "chkGreen"
    chkGreen.Size = New Size(55, 17)
    chkGreen.TabIndex = 10
    chkGreen.Text = "Green"
    chkGreen.UseVisualStyleBackColor = True
    ' 
    ' chkRed
    ' 
    chkRed.AutoSize = True
    chkRed.Checked = True
    chkRed.CheckState = CheckState.Checked
    chkRed.Location = New Point(16, 48)
    chkRed.Name = "chkRed"
    chkRed.Size = New Size(46, 17)
    chkRed.TabIndex = 9
    chkRed.Text = "Red"
    chkRed.UseVisualStyleBackColor = True
    ' 
    ' PanelBottomBorder
    ' 
    PanelBottomBorder.BackColor = SystemColors.ControlDark
    PanelBottomBorder.Dock = DockStyle.Bottom
    PanelBottomBorder.Location = New Point(0, 210)
    PanelBottomBorder.Name = "PanelBottomBorder"
    PanelBottomBorder.Size = New Size(185, 1)
    PanelBottomBorder.TabIndex = 8
    PanelBottomBorder.TabStop = False
    ' 
    ' Label1
    ' 
    Label1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
    Label1.Location = New Point(8, 8)
    Label1.Name = "Label1"
    Label1.Size = New Size(168, 32)
    Label1.TabIndex = 0
    Label1.Text = "Uncheck channels that you want to remove."
    ' 
    ' cmdCancel
    ' 
    cmdCancel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
    cmdCancel.DialogResult = DialogResult.Cancel
    cmdCancel.Location = New Point(96, 8)
    cmdCancel.Name = "cmdCancel"
    cmdCancel.Size = New Size(80, 24)
    cmdCancel.TabIndex = 1
    cmdCancel.Text = "&Cancel"
    cmdCancel.UseVisualStyleBackColor = True
    ' 
    ' cmdOK
    ' 
    cmdOK.Anchor = AnchorStyles.Top Or AnchorStyles.Right
    cmdOK.DialogResult = DialogResult.OK
    cmdOK.Location = New Point(8, 8)
    cmdOK.Name = "cmdOK"
    cmdOK.Size = New Size(80, 24)
    cmdOK.TabIndex = 0
    cmdOK.Text = "&OK"
    cmdOK.UseVisualStyleBackColor = True
    ' 
    ' pnlControls
    ' 
    pnlControls.BackColor = Color.Transparent
    pnlControls.Controls.Add(cmdCancel)
    pnlControls.Controls.Add(cmdOK)
    pnlControls.Location = New Point(1, 211)
    pnlControls.Name = "pnlControls"
    pnlControls.Size = New Size(185, 40)
    pnlControls.TabIndex = 13
    ' 
    ' frmColorPickChannels
    ' 
    AcceptButton = cmdOK
    AutoScaleDimensions = New SizeF(6F, 13F)
    AutoScaleMode = AutoScaleMode.Font
    CancelButton = cmdCancel
    ClientSize = New Size(186, 251)
    Controls.Add(pnlDialogBody)
    Controls.Add(pnlControls)
    Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
    FormBorderStyle = FormBorderStyle.FixedDialog
    MaximizeBox = False
    MinimizeBox = False
    Name = "frmColorPickChannels"
    StartPosition = FormStartPosition.CenterParent
    Text = "Pick Channels"
    pnlDialogBody.ResumeLayout(False)
    pnlDialogBody.PerformLayout()
    CType(PanelBottomBorder, ComponentModel.ISupportInitialize).EndInit()
    pnlControls.ResumeLayout(False)
    ResumeLayout(False)
  End Sub
  Friend WithEvents pnlDialogBody As System.Windows.Forms.Panel
  Friend WithEvents chkMask As System.Windows.Forms.CheckBox
  Friend WithEvents chkAlpha As System.Windows.Forms.CheckBox
  Friend WithEvents chkBlue As System.Windows.Forms.CheckBox
  Friend WithEvents chkGreen As System.Windows.Forms.CheckBox
  Friend WithEvents chkRed As System.Windows.Forms.CheckBox
  Friend WithEvents PanelBottomBorder As System.Windows.Forms.PictureBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents cmdCancel As System.Windows.Forms.Button
  Friend WithEvents cmdOK As System.Windows.Forms.Button
  Friend WithEvents pnlControls As System.Windows.Forms.Panel
End Class
