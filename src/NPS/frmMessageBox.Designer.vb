<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMessageBox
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
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmMessageBox))
        Me.pnlControls = New Panel()
        Me.cmdHelp = New Button()
        Me.cmdIgnore = New Button()
        Me.cmdRetry = New Button()
        Me.cmdAbort = New Button()
        Me.cmdNo = New Button()
        Me.cmdYes = New Button()
        Me.cmdCancel = New Button()
        Me.cmdOK = New Button()
        Me.chkDoNotShow = New CheckBox()
        Me.picIcon = New PictureBox()
        Me.pnlMessageBody = New Panel()
        Me.txtMessageTitle = New TextBox()
        Me.txtMessageBody = New TextBox()
        Me.PanelBorder = New PictureBox()
        Me.pnlControls.SuspendLayout()
        CType(Me.picIcon, ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMessageBody.SuspendLayout()
        CType(Me.PanelBorder, ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        ' 
        ' pnlControls
        ' 
        Me.pnlControls.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.pnlControls.Controls.Add(Me.cmdHelp)
        Me.pnlControls.Controls.Add(Me.cmdIgnore)
        Me.pnlControls.Controls.Add(Me.cmdRetry)
        Me.pnlControls.Controls.Add(Me.cmdAbort)
        Me.pnlControls.Controls.Add(Me.cmdNo)
        Me.pnlControls.Controls.Add(Me.cmdYes)
        Me.pnlControls.Controls.Add(Me.cmdCancel)
        Me.pnlControls.Controls.Add(Me.cmdOK)
        Me.pnlControls.Controls.Add(Me.chkDoNotShow)
        Me.pnlControls.Location = New Point(0, 152)
        Me.pnlControls.Margin = New Padding(4, 3, 4, 3)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New Size(841, 65)
        Me.pnlControls.TabIndex = 0
        ' 
        ' cmdHelp
        ' 
        Me.cmdHelp.AutoSize = True
        Me.cmdHelp.Location = New Point(728, 21)
        Me.cmdHelp.Margin = New Padding(4, 3, 4, 3)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Padding = New Padding(8, 0, 8, 0)
        Me.cmdHelp.Size = New Size(93, 29)
        Me.cmdHelp.TabIndex = 7
        Me.cmdHelp.Tag = "128"
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        ' 
        ' cmdIgnore
        ' 
        Me.cmdIgnore.AutoSize = True
        Me.cmdIgnore.DialogResult = DialogResult.Ignore
        Me.cmdIgnore.Location = New Point(420, 21)
        Me.cmdIgnore.Margin = New Padding(4, 3, 4, 3)
        Me.cmdIgnore.Name = "cmdIgnore"
        Me.cmdIgnore.Padding = New Padding(8, 0, 8, 0)
        Me.cmdIgnore.Size = New Size(93, 29)
        Me.cmdIgnore.TabIndex = 4
        Me.cmdIgnore.Tag = "64"
        Me.cmdIgnore.Text = "&Ignore"
        Me.cmdIgnore.UseVisualStyleBackColor = True
        ' 
        ' cmdRetry
        ' 
        Me.cmdRetry.AutoSize = True
        Me.cmdRetry.DialogResult = DialogResult.Retry
        Me.cmdRetry.Location = New Point(317, 21)
        Me.cmdRetry.Margin = New Padding(4, 3, 4, 3)
        Me.cmdRetry.Name = "cmdRetry"
        Me.cmdRetry.Padding = New Padding(8, 0, 8, 0)
        Me.cmdRetry.Size = New Size(93, 29)
        Me.cmdRetry.TabIndex = 3
        Me.cmdRetry.Tag = "32"
        Me.cmdRetry.Text = "&Retry"
        Me.cmdRetry.UseVisualStyleBackColor = True
        ' 
        ' cmdAbort
        ' 
        Me.cmdAbort.AutoSize = True
        Me.cmdAbort.DialogResult = DialogResult.Abort
        Me.cmdAbort.Location = New Point(215, 21)
        Me.cmdAbort.Margin = New Padding(4, 3, 4, 3)
        Me.cmdAbort.Name = "cmdAbort"
        Me.cmdAbort.Padding = New Padding(8, 0, 8, 0)
        Me.cmdAbort.Size = New Size(93, 29)
        Me.cmdAbort.TabIndex = 2
        Me.cmdAbort.Tag = "16"
        Me.cmdAbort.Text = "&Abort"
        Me.cmdAbort.UseVisualStyleBackColor = True
        ' 
        ' cmdNo
        ' 
        Me.cmdNo.AutoSize = True
        Me.cmdNo.DialogResult = DialogResult.No
        Me.cmdNo.Location = New Point(112, 21)
        Me.cmdNo.Margin = New Padding(4, 3, 4, 3)
        Me.cmdNo.Name = "cmdNo"
        Me.cmdNo.Padding = New Padding(8, 0, 8, 0)
        Me.cmdNo.Size = New Size(93, 29)
        Me.cmdNo.TabIndex = 1
        Me.cmdNo.Tag = "8"
        Me.cmdNo.Text = "&No"
        Me.cmdNo.UseVisualStyleBackColor = True
        ' 
        ' cmdYes
        ' 
        Me.cmdYes.AutoSize = True
        Me.cmdYes.DialogResult = DialogResult.Yes
        Me.cmdYes.Location = New Point(9, 21)
        Me.cmdYes.Margin = New Padding(4, 3, 4, 3)
        Me.cmdYes.Name = "cmdYes"
        Me.cmdYes.Padding = New Padding(8, 0, 8, 0)
        Me.cmdYes.Size = New Size(93, 29)
        Me.cmdYes.TabIndex = 0
        Me.cmdYes.Tag = "4"
        Me.cmdYes.Text = "&Yes"
        Me.cmdYes.UseVisualStyleBackColor = True
        ' 
        ' cmdCancel
        ' 
        Me.cmdCancel.AutoSize = True
        Me.cmdCancel.DialogResult = DialogResult.Cancel
        Me.cmdCancel.Location = New Point(625, 21)
        Me.cmdCancel.Margin = New Padding(4, 3, 4, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Padding = New Padding(8, 0, 8, 0)
        Me.cmdCancel.Size = New Size(93, 29)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Tag = "2"
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        ' 
        ' cmdOK
        ' 
        Me.cmdOK.AutoSize = True
        Me.cmdOK.DialogResult = DialogResult.OK
        Me.cmdOK.Location = New Point(523, 21)
        Me.cmdOK.Margin = New Padding(4, 3, 4, 3)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Padding = New Padding(8, 0, 8, 0)
        Me.cmdOK.Size = New Size(93, 29)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Tag = "1"
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        ' 
        ' chkDoNotShow
        ' 
        Me.chkDoNotShow.AutoSize = True
        Me.chkDoNotShow.Location = New Point(9, 26)
        Me.chkDoNotShow.Margin = New Padding(4, 3, 4, 3)
        Me.chkDoNotShow.Name = "chkDoNotShow"
        Me.chkDoNotShow.Size = New Size(196, 19)
        Me.chkDoNotShow.TabIndex = 8
        Me.chkDoNotShow.Text = "&Do not show this message again"
        ' 
        ' picIcon
        ' 
        Me.picIcon.BackColor = Color.Transparent
        Me.picIcon.Image = CType(resources.GetObject("picIcon.Image"), Image)
        Me.picIcon.Location = New Point(19, 28)
        Me.picIcon.Margin = New Padding(4, 3, 4, 3)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New Size(37, 37)
        Me.picIcon.SizeMode = PictureBoxSizeMode.StretchImage
        Me.picIcon.TabIndex = 1
        Me.picIcon.TabStop = False
        ' 
        ' pnlMessageBody
        ' 
        Me.pnlMessageBody.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.pnlMessageBody.Controls.Add(Me.txtMessageTitle)
        Me.pnlMessageBody.Controls.Add(Me.txtMessageBody)
        Me.pnlMessageBody.Controls.Add(Me.PanelBorder)
        Me.pnlMessageBody.Controls.Add(Me.picIcon)
        Me.pnlMessageBody.Location = New Point(0, 0)
        Me.pnlMessageBody.Margin = New Padding(4, 3, 4, 3)
        Me.pnlMessageBody.Name = "pnlMessageBody"
        Me.pnlMessageBody.Size = New Size(841, 153)
        Me.pnlMessageBody.TabIndex = 2
        ' 
        ' txtMessageTitle
        ' 
        Me.txtMessageTitle.BorderStyle = BorderStyle.None
        Me.txtMessageTitle.Font = New Font("Segoe UI", 11.25F, FontStyle.Bold)
        Me.txtMessageTitle.ForeColor = SystemColors.ControlText
        Me.txtMessageTitle.Location = New Point(65, 18)
        Me.txtMessageTitle.Margin = New Padding(4, 3, 4, 3)
        Me.txtMessageTitle.Multiline = True
        Me.txtMessageTitle.Name = "txtMessageTitle"
        Me.txtMessageTitle.ReadOnly = True
        Me.txtMessageTitle.Size = New Size(439, 28)
        Me.txtMessageTitle.TabIndex = 6
        Me.txtMessageTitle.Text = "Message Title Goes Here"
        ' 
        ' txtMessageBody
        ' 
        Me.txtMessageBody.BorderStyle = BorderStyle.None
        Me.txtMessageBody.Font = New Font("Segoe UI", 9F)
        Me.txtMessageBody.ForeColor = SystemColors.ControlText
        Me.txtMessageBody.Location = New Point(65, 55)
        Me.txtMessageBody.Margin = New Padding(4, 3, 4, 3)
        Me.txtMessageBody.Multiline = True
        Me.txtMessageBody.Name = "txtMessageBody"
        Me.txtMessageBody.ReadOnly = True
        Me.txtMessageBody.Size = New Size(439, 74)
        Me.txtMessageBody.TabIndex = 5
        Me.txtMessageBody.Text = "Message Text Goes Here"
        ' 
        ' PanelBorder
        ' 
        Me.PanelBorder.BackColor = SystemColors.ControlDark
        Me.PanelBorder.Dock = DockStyle.Bottom
        Me.PanelBorder.Location = New Point(0, 152)
        Me.PanelBorder.Margin = New Padding(4, 3, 4, 3)
        Me.PanelBorder.Name = "PanelBorder"
        Me.PanelBorder.Size = New Size(841, 1)
        Me.PanelBorder.TabIndex = 4
        Me.PanelBorder.TabStop = False
        ' 
        ' frmMessageBox
        ' 
        Me.AutoScaleDimensions = New SizeF(7F, 15F)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(840, 215)
        Me.Controls.Add(Me.pnlMessageBody)
        Me.Controls.Add(Me.pnlControls)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.Margin = New Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMessageBox"
        Me.ShowInTaskbar = False
        Me.Text = "Message Box"
        Me.pnlControls.ResumeLayout(False)
        Me.pnlControls.PerformLayout()
        CType(Me.picIcon, ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMessageBody.ResumeLayout(False)
        Me.pnlMessageBody.PerformLayout()
        CType(Me.PanelBorder, ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents pnlControls As Panel
    Friend WithEvents cmdNo As Button
    Friend WithEvents cmdYes As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdIgnore As Button
    Friend WithEvents cmdRetry As Button
    Friend WithEvents cmdAbort As Button
    Friend WithEvents picIcon As PictureBox
    Friend WithEvents chkDoNotShow As CheckBox
    Friend WithEvents pnlMessageBody As Panel
    Friend WithEvents cmdHelp As Button
    Friend WithEvents PanelBorder As PictureBox
    Friend WithEvents txtMessageBody As TextBox
    Friend WithEvents txtMessageTitle As TextBox
End Class
