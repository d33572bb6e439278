<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfigurationEditorNewSetting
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
        txtValue = New TextBox()
        txtKey = New TextBox()
        cboFile = New ComboBox()
        Label3 = New Label()
        Label2 = New Label()
        Label1 = New Label()
        PanelBottomBorder = New PictureBox()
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
        pnlDialogBody.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        pnlDialogBody.BackColor = Color.Transparent
        pnlDialogBody.Controls.Add(txtValue)
        pnlDialogBody.Controls.Add(txtKey)
        pnlDialogBody.Controls.Add(cboFile)
        pnlDialogBody.Controls.Add(Label3)
        pnlDialogBody.Controls.Add(Label2)
        pnlDialogBody.Controls.Add(Label1)
        pnlDialogBody.Controls.Add(PanelBottomBorder)
        pnlDialogBody.Location = New Point(0, 0)
        pnlDialogBody.Name = "pnlDialogBody"
        pnlDialogBody.Size = New Size(345, 138)
        pnlDialogBody.TabIndex = 10
        ' 
        ' txtValue
        ' 
        txtValue.Location = New Point(64, 96)
        txtValue.Name = "txtValue"
        txtValue.Size = New Size(272, 20)
        txtValue.TabIndex = 14
        ' 
        ' txtKey
        ' 
        txtKey.Location = New Point(64, 56)
        txtKey.Name = "txtKey"
        txtKey.Size = New Size(272, 20)
        txtKey.TabIndex = 13
        ' 
        ' cboFile
        ' 
        cboFile.DropDownStyle = ComboBoxStyle.DropDownList
        cboFile.FormattingEnabled = True
        cboFile.Items.AddRange(New Object() {"NPS", "Paths", "Extensions", "ExtensionSettings"})
        cboFile.Location = New Point(64, 16)
        cboFile.Name = "cboFile"
        cboFile.Size = New Size(272, 21)
        cboFile.TabIndex = 12
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(16, 96)
        Label3.Name = "Label3"
        Label3.Size = New Size(37, 13)
        Label3.TabIndex = 11
        Label3.Text = "Value:"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(16, 56)
        Label2.Name = "Label2"
        Label2.Size = New Size(28, 13)
        Label2.TabIndex = 10
        Label2.Text = "Key:"
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(16, 16)
        Label1.Name = "Label1"
        Label1.Size = New Size(26, 13)
        Label1.TabIndex = 9
        Label1.Text = "File:"
        ' 
        ' PanelBottomBorder
        ' 
        PanelBottomBorder.BackColor = SystemColors.ControlDark
        PanelBottomBorder.Dock = DockStyle.Bottom
        PanelBottomBorder.Location = New Point(0, 137)
        PanelBottomBorder.Name = "PanelBottomBorder"
        PanelBottomBorder.Size = New Size(345, 1)
        PanelBottomBorder.TabIndex = 8
        PanelBottomBorder.TabStop = False
        ' 
        ' cmdCancel
        ' 
        cmdCancel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdCancel.DialogResult = DialogResult.Cancel
        cmdCancel.Location = New Point(169, 8)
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
        cmdOK.Location = New Point(257, 8)
        cmdOK.Name = "cmdOK"
        cmdOK.Size = New Size(80, 24)
        cmdOK.TabIndex = 0
        cmdOK.Text = "&OK"
        cmdOK.UseVisualStyleBackColor = True
        ' 
        ' pnlControls
        ' 
        pnlControls.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        pnlControls.BackColor = Color.Transparent
        pnlControls.Controls.Add(cmdCancel)
        pnlControls.Controls.Add(cmdOK)
        pnlControls.Location = New Point(0, 138)
        pnlControls.Name = "pnlControls"
        pnlControls.Size = New Size(345, 40)
        pnlControls.TabIndex = 9
        ' 
        ' frmConfigurationEditorNewSetting
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(346, 178)
        Controls.Add(pnlDialogBody)
        Controls.Add(pnlControls)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmConfigurationEditorNewSetting"
        StartPosition = FormStartPosition.CenterParent
        Text = "New Setting"
        pnlDialogBody.ResumeLayout(False)
        pnlDialogBody.PerformLayout()
        CType(PanelBottomBorder, ComponentModel.ISupportInitialize).EndInit()
        pnlControls.ResumeLayout(False)
        ResumeLayout(False)
    End Sub
    Friend WithEvents pnlDialogBody As Panel
    Friend WithEvents PanelBottomBorder As PictureBox
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOK As Button
    Friend WithEvents pnlControls As Panel
    Friend WithEvents cboFile As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txtValue As TextBox
    Friend WithEvents txtKey As TextBox
End Class
