<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCrash2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Panel1 = New Panel()
        txtTitle = New RichTextBox()
        BottomPanelTopLine = New PictureBox()
        picIcon = New PictureBox()
        lblInfo1 = New Label()
        cmdDontSend = New Button()
        optRestart = New RadioButton()
        optClose = New RadioButton()
        optIgnore = New RadioButton()
        Label1 = New Label()
        txtErrorDetails = New TextBox()
        cmdClose = New Button()
        cmdRestart = New Button()
        Panel1.SuspendLayout()
        CType(BottomPanelTopLine, ComponentModel.ISupportInitialize).BeginInit()
        CType(picIcon, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' Panel1
        ' 
        Panel1.BackColor = Color.FromArgb(CByte(221), CByte(122), CByte(1))
        Panel1.Controls.Add(txtTitle)
        Panel1.Controls.Add(BottomPanelTopLine)
        Panel1.Controls.Add(picIcon)
        Panel1.Dock = DockStyle.Top
        Panel1.Location = New Point(0, 0)
        Panel1.Margin = New Padding(4)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(639, 94)
        Panel1.TabIndex = 0
        ' 
        ' txtTitle
        ' 
        txtTitle.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        txtTitle.BackColor = Color.FromArgb(CByte(221), CByte(122), CByte(1))
        txtTitle.BorderStyle = BorderStyle.None
        txtTitle.Font = New Font("Segoe UI", 36F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtTitle.ForeColor = Color.White
        txtTitle.Location = New Point(0, 11)
        txtTitle.Margin = New Padding(4)
        txtTitle.Name = "txtTitle"
        txtTitle.ReadOnly = True
        txtTitle.Size = New Size(639, 80)
        txtTitle.TabIndex = 1
        txtTitle.Text = " :(  Well that's different..."
        ' 
        ' BottomPanelTopLine
        ' 
        BottomPanelTopLine.BackColor = SystemColors.ControlDark
        BottomPanelTopLine.Dock = DockStyle.Bottom
        BottomPanelTopLine.Location = New Point(0, 93)
        BottomPanelTopLine.Margin = New Padding(4)
        BottomPanelTopLine.Name = "BottomPanelTopLine"
        BottomPanelTopLine.Size = New Size(639, 1)
        BottomPanelTopLine.TabIndex = 5
        BottomPanelTopLine.TabStop = False
        ' 
        ' picIcon
        ' 
        picIcon.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        picIcon.Location = New Point(577, 20)
        picIcon.Margin = New Padding(4)
        picIcon.Name = "picIcon"
        picIcon.Size = New Size(49, 52)
        picIcon.SizeMode = PictureBoxSizeMode.StretchImage
        picIcon.TabIndex = 1
        picIcon.TabStop = False
        ' 
        ' lblInfo1
        ' 
        lblInfo1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        lblInfo1.Location = New Point(16, 116)
        lblInfo1.Margin = New Padding(4, 0, 4, 0)
        lblInfo1.Name = "lblInfo1"
        lblInfo1.Size = New Size(609, 76)
        lblInfo1.TabIndex = 1
        lblInfo1.Text = "NPS Image Editor was unable to properly handle an error. This should not normally happen, and you should report it as a bug to the developer. The error information below has been logged."
        ' 
        ' cmdDontSend
        ' 
        cmdDontSend.BackColor = Color.FromArgb(CByte(221), CByte(122), CByte(1))
        cmdDontSend.DialogResult = DialogResult.Cancel
        cmdDontSend.FlatStyle = FlatStyle.Flat
        cmdDontSend.Font = New Font("Segoe UI", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        cmdDontSend.ForeColor = Color.White
        cmdDontSend.Location = New Point(440, 396)
        cmdDontSend.Margin = New Padding(4)
        cmdDontSend.Name = "cmdDontSend"
        cmdDontSend.Size = New Size(184, 48)
        cmdDontSend.TabIndex = 14
        cmdDontSend.Text = "Ignore and &Continue"
        cmdDontSend.UseVisualStyleBackColor = False
        ' 
        ' optRestart
        ' 
        optRestart.AutoSize = True
        optRestart.Checked = True
        optRestart.Location = New Point(24, 361)
        optRestart.Margin = New Padding(4)
        optRestart.Name = "optRestart"
        optRestart.Size = New Size(364, 25)
        optRestart.TabIndex = 7
        optRestart.TabStop = True
        optRestart.Text = "Restart NPS and attempt to restore your session."
        optRestart.UseVisualStyleBackColor = True
        optRestart.Visible = False
        ' 
        ' optClose
        ' 
        optClose.AutoSize = True
        optClose.Location = New Point(24, 399)
        optClose.Margin = New Padding(4)
        optClose.Name = "optClose"
        optClose.Size = New Size(103, 25)
        optClose.TabIndex = 8
        optClose.Text = "Close NPS."
        optClose.UseVisualStyleBackColor = True
        optClose.Visible = False
        ' 
        ' optIgnore
        ' 
        optIgnore.AutoSize = True
        optIgnore.Location = New Point(24, 437)
        optIgnore.Margin = New Padding(4)
        optIgnore.Name = "optIgnore"
        optIgnore.Size = New Size(380, 25)
        optIgnore.TabIndex = 9
        optIgnore.Text = "Ignore this error and continue (not recommended)."
        optIgnore.UseVisualStyleBackColor = True
        optIgnore.Visible = False
        ' 
        ' Label1
        ' 
        Label1.Location = New Point(24, 324)
        Label1.Margin = New Padding(4, 0, 4, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(721, 25)
        Label1.TabIndex = 10
        Label1.Text = "Please choose an option below and click ""Continue""."
        Label1.Visible = False
        ' 
        ' txtErrorDetails
        ' 
        txtErrorDetails.BackColor = Color.White
        txtErrorDetails.Font = New Font("Courier New", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtErrorDetails.Location = New Point(16, 192)
        txtErrorDetails.Margin = New Padding(4)
        txtErrorDetails.Multiline = True
        txtErrorDetails.Name = "txtErrorDetails"
        txtErrorDetails.ReadOnly = True
        txtErrorDetails.ScrollBars = ScrollBars.Vertical
        txtErrorDetails.Size = New Size(609, 192)
        txtErrorDetails.TabIndex = 11
        txtErrorDetails.Text = "Operation completed successfully."
        ' 
        ' cmdClose
        ' 
        cmdClose.BackColor = Color.FromArgb(CByte(221), CByte(122), CByte(1))
        cmdClose.DialogResult = DialogResult.Cancel
        cmdClose.FlatStyle = FlatStyle.Flat
        cmdClose.Font = New Font("Segoe UI", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        cmdClose.ForeColor = Color.White
        cmdClose.Location = New Point(272, 396)
        cmdClose.Margin = New Padding(4)
        cmdClose.Name = "cmdClose"
        cmdClose.Size = New Size(160, 48)
        cmdClose.TabIndex = 13
        cmdClose.Text = "Close NPS"
        cmdClose.UseVisualStyleBackColor = False
        ' 
        ' cmdRestart
        ' 
        cmdRestart.BackColor = Color.FromArgb(CByte(221), CByte(122), CByte(1))
        cmdRestart.DialogResult = DialogResult.Cancel
        cmdRestart.FlatStyle = FlatStyle.Flat
        cmdRestart.Font = New Font("Segoe UI", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        cmdRestart.ForeColor = Color.White
        cmdRestart.Location = New Point(15, 396)
        cmdRestart.Margin = New Padding(4)
        cmdRestart.Name = "cmdRestart"
        cmdRestart.Size = New Size(249, 48)
        cmdRestart.TabIndex = 12
        cmdRestart.Text = "&Restart and Attempt Recovery"
        cmdRestart.UseVisualStyleBackColor = False
        ' 
        ' frmCrash2
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        BackColor = Color.White
        CancelButton = cmdDontSend
        ClientSize = New Size(639, 456)
        ControlBox = False
        Controls.Add(cmdDontSend)
        Controls.Add(cmdRestart)
        Controls.Add(cmdClose)
        Controls.Add(txtErrorDetails)
        Controls.Add(Label1)
        Controls.Add(optIgnore)
        Controls.Add(optClose)
        Controls.Add(optRestart)
        Controls.Add(lblInfo1)
        Controls.Add(Panel1)
        Font = New Font("Segoe UI", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        ForeColor = Color.Black
        FormBorderStyle = FormBorderStyle.FixedDialog
        Margin = New Padding(4)
        Name = "frmCrash2"
        ShowIcon = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "NPS"
        TopMost = True
        Panel1.ResumeLayout(False)
        CType(BottomPanelTopLine, ComponentModel.ISupportInitialize).EndInit()
        CType(picIcon, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents txtTitle As RichTextBox
    Friend WithEvents lblInfo1 As Label
    Friend WithEvents cmdDontSend As Button
    Friend WithEvents picIcon As PictureBox
    Friend WithEvents optRestart As RadioButton
    Friend WithEvents optClose As RadioButton
    Friend WithEvents optIgnore As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents txtErrorDetails As TextBox
    Friend WithEvents BottomPanelTopLine As PictureBox
    Friend WithEvents cmdClose As Button
    Friend WithEvents cmdRestart As Button
End Class
