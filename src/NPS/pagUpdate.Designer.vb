<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagUpdate
    Inherits Zentavia.NPS.DialogPage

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        cboUpdateChannel = New ComboBox()
        Label42 = New Label()
        cboUpdateSchedule = New ComboBox()
        Label41 = New Label()
        Panel6 = New Panel()
        optUpdateFullyAuto = New RadioButton()
        optUpdateDownloadOnly = New RadioButton()
        optUpdateCheckOnly = New RadioButton()
        optUpdateDisable = New RadioButton()
        Label40 = New Label()
        cmdResetSkipped = New Button()
        lblNoAutoUpdate = New Label()
        cmdClearCurrentUpdate = New Button()
        chkSkipValidation = New CheckBox()
        Panel6.SuspendLayout()
        SuspendLayout()
        ' 
        ' cboUpdateChannel
        ' 
        cboUpdateChannel.DropDownStyle = ComboBoxStyle.DropDownList
        cboUpdateChannel.FormattingEnabled = True
        cboUpdateChannel.Items.AddRange(New Object() {"release", "beta", "nightly"})
        cboUpdateChannel.Location = New Point(16, 232)
        cboUpdateChannel.Name = "cboUpdateChannel"
        cboUpdateChannel.Size = New Size(384, 21)
        cboUpdateChannel.TabIndex = 9
        ' 
        ' Label42
        ' 
        Label42.AutoSize = True
        Label42.Location = New Point(16, 216)
        Label42.Name = "Label42"
        Label42.Size = New Size(86, 13)
        Label42.TabIndex = 8
        Label42.Text = "Update channel:"
        ' 
        ' cboUpdateSchedule
        ' 
        cboUpdateSchedule.DropDownStyle = ComboBoxStyle.DropDownList
        cboUpdateSchedule.FormattingEnabled = True
        cboUpdateSchedule.Items.AddRange(New Object() {"Every time the program starts", "Once a day", "Once a week", "Once a month"})
        cboUpdateSchedule.Location = New Point(16, 184)
        cboUpdateSchedule.Name = "cboUpdateSchedule"
        cboUpdateSchedule.Size = New Size(384, 21)
        cboUpdateSchedule.TabIndex = 7
        ' 
        ' Label41
        ' 
        Label41.AutoSize = True
        Label41.Location = New Point(16, 168)
        Label41.Name = "Label41"
        Label41.Size = New Size(140, 13)
        Label41.TabIndex = 6
        Label41.Text = "When to check for updates:"
        ' 
        ' Panel6
        ' 
        Panel6.Controls.Add(optUpdateFullyAuto)
        Panel6.Controls.Add(optUpdateDownloadOnly)
        Panel6.Controls.Add(optUpdateCheckOnly)
        Panel6.Controls.Add(optUpdateDisable)
        Panel6.Location = New Point(8, 40)
        Panel6.Name = "Panel6"
        Panel6.Size = New Size(400, 106)
        Panel6.TabIndex = 5
        ' 
        ' optUpdateFullyAuto
        ' 
        optUpdateFullyAuto.AutoSize = True
        optUpdateFullyAuto.Location = New Point(8, 72)
        optUpdateFullyAuto.Name = "optUpdateFullyAuto"
        optUpdateFullyAuto.Size = New Size(186, 17)
        optUpdateFullyAuto.TabIndex = 4
        optUpdateFullyAuto.TabStop = True
        optUpdateFullyAuto.Text = "Automatically download and install"
        optUpdateFullyAuto.UseVisualStyleBackColor = True
        ' 
        ' optUpdateDownloadOnly
        ' 
        optUpdateDownloadOnly.AutoSize = True
        optUpdateDownloadOnly.Location = New Point(8, 48)
        optUpdateDownloadOnly.Name = "optUpdateDownloadOnly"
        optUpdateDownloadOnly.Size = New Size(251, 17)
        optUpdateDownloadOnly.TabIndex = 3
        optUpdateDownloadOnly.TabStop = True
        optUpdateDownloadOnly.Text = "Download automatically, prompt before installing"
        optUpdateDownloadOnly.UseVisualStyleBackColor = True
        ' 
        ' optUpdateCheckOnly
        ' 
        optUpdateCheckOnly.AutoSize = True
        optUpdateCheckOnly.Location = New Point(8, 24)
        optUpdateCheckOnly.Name = "optUpdateCheckOnly"
        optUpdateCheckOnly.Size = New Size(235, 17)
        optUpdateCheckOnly.TabIndex = 2
        optUpdateCheckOnly.TabStop = True
        optUpdateCheckOnly.Text = "Check for updates and notify when available"
        optUpdateCheckOnly.UseVisualStyleBackColor = True
        ' 
        ' optUpdateDisable
        ' 
        optUpdateDisable.AutoSize = True
        optUpdateDisable.Location = New Point(8, 0)
        optUpdateDisable.Name = "optUpdateDisable"
        optUpdateDisable.Size = New Size(146, 17)
        optUpdateDisable.TabIndex = 1
        optUpdateDisable.TabStop = True
        optUpdateDisable.Text = "Do not check for updates"
        optUpdateDisable.UseVisualStyleBackColor = True
        ' 
        ' Label40
        ' 
        Label40.AutoSize = True
        Label40.Font = New Font("Arial", 8F, FontStyle.Bold, GraphicsUnit.Point, 0)
        Label40.Location = New Point(8, 16)
        Label40.Name = "Label40"
        Label40.Size = New Size(176, 14)
        Label40.TabIndex = 0
        Label40.Text = "Automatic Update Preferences"
        ' 
        ' cmdResetSkipped
        ' 
        cmdResetSkipped.Location = New Point(16, 288)
        cmdResetSkipped.Name = "cmdResetSkipped"
        cmdResetSkipped.Size = New Size(144, 24)
        cmdResetSkipped.TabIndex = 10
        cmdResetSkipped.Text = "&Reset skipped updates"
        cmdResetSkipped.UseVisualStyleBackColor = True
        ' 
        ' lblNoAutoUpdate
        ' 
        lblNoAutoUpdate.AutoSize = True
        lblNoAutoUpdate.BackColor = Color.FromArgb(CByte(255), CByte(224), CByte(192))
        lblNoAutoUpdate.BorderStyle = BorderStyle.FixedSingle
        lblNoAutoUpdate.Location = New Point(16, 136)
        lblNoAutoUpdate.Name = "lblNoAutoUpdate"
        lblNoAutoUpdate.Padding = New Padding(4)
        lblNoAutoUpdate.Size = New Size(377, 23)
        lblNoAutoUpdate.TabIndex = 5
        lblNoAutoUpdate.Text = "The current installation type does not support automatically installing updates"
        lblNoAutoUpdate.Visible = False
        ' 
        ' cmdClearCurrentUpdate
        ' 
        cmdClearCurrentUpdate.Enabled = False
        cmdClearCurrentUpdate.Location = New Point(168, 288)
        cmdClearCurrentUpdate.Name = "cmdClearCurrentUpdate"
        cmdClearCurrentUpdate.Size = New Size(120, 24)
        cmdClearCurrentUpdate.TabIndex = 11
        cmdClearCurrentUpdate.Text = "&Clear Update Data"
        cmdClearCurrentUpdate.UseVisualStyleBackColor = True
        ' 
        ' chkSkipValidation
        ' 
        chkSkipValidation.AutoSize = True
        chkSkipValidation.Location = New Point(16, 264)
        chkSkipValidation.Name = "chkSkipValidation"
        chkSkipValidation.Size = New Size(279, 17)
        chkSkipValidation.TabIndex = 12
        chkSkipValidation.Text = "Allow installation of unverified files (not recommended)"
        chkSkipValidation.UseVisualStyleBackColor = True
        ' 
        ' pagUpdate
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(chkSkipValidation)
        Controls.Add(cmdClearCurrentUpdate)
        Controls.Add(lblNoAutoUpdate)
        Controls.Add(cmdResetSkipped)
        Controls.Add(cboUpdateChannel)
        Controls.Add(Label42)
        Controls.Add(cboUpdateSchedule)
        Controls.Add(Label41)
        Controls.Add(Panel6)
        Controls.Add(Label40)
        Name = "pagUpdate"
        Size = New Size(472, 320)
        Panel6.ResumeLayout(False)
        Panel6.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents cboUpdateChannel As ComboBox
    Friend WithEvents Label42 As Label
    Friend WithEvents cboUpdateSchedule As ComboBox
    Friend WithEvents Label41 As Label
    Friend WithEvents Panel6 As Panel
    Friend WithEvents optUpdateFullyAuto As RadioButton
    Friend WithEvents optUpdateDownloadOnly As RadioButton
    Friend WithEvents optUpdateCheckOnly As RadioButton
    Friend WithEvents optUpdateDisable As RadioButton
    Friend WithEvents Label40 As Label
    Friend WithEvents cmdResetSkipped As Button
    Friend WithEvents lblNoAutoUpdate As Label
    Friend WithEvents cmdClearCurrentUpdate As Button
    Friend WithEvents chkSkipValidation As CheckBox
End Class
