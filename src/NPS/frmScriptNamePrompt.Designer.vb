<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScriptNamePrompt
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
        cmdCancel = New Button()
        pnlControls = New Panel()
        cmdOK = New Button()
        PanelBorder = New PictureBox()
        lblScriptName = New Label()
        txtScriptName = New TextBox()
        pnlDialogBody = New Panel()
        cboCategory = New ComboBox()
        lblCategory = New Label()
        pnlControls.SuspendLayout()
        CType(PanelBorder, ComponentModel.ISupportInitialize).BeginInit()
        pnlDialogBody.SuspendLayout()
        SuspendLayout()
        ' 
        ' cmdCancel
        ' 
        cmdCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        cmdCancel.DialogResult = DialogResult.Cancel
        cmdCancel.Location = New Point(383, 8)
        cmdCancel.Name = "cmdCancel"
        cmdCancel.Size = New Size(80, 24)
        cmdCancel.TabIndex = 2
        cmdCancel.Text = "&Cancel"
        cmdCancel.UseVisualStyleBackColor = True
        ' 
        ' pnlControls
        ' 
        pnlControls.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        pnlControls.Controls.Add(cmdOK)
        pnlControls.Controls.Add(cmdCancel)
        pnlControls.Location = New Point(0, 85)
        pnlControls.Name = "pnlControls"
        pnlControls.Size = New Size(471, 40)
        pnlControls.TabIndex = 24
        ' 
        ' cmdOK
        ' 
        cmdOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        cmdOK.DialogResult = DialogResult.OK
        cmdOK.Location = New Point(295, 8)
        cmdOK.Name = "cmdOK"
        cmdOK.Size = New Size(80, 24)
        cmdOK.TabIndex = 1
        cmdOK.Text = "&OK"
        cmdOK.UseVisualStyleBackColor = True
        ' 
        ' PanelBorder
        ' 
        PanelBorder.BackColor = SystemColors.ControlDark
        PanelBorder.Dock = DockStyle.Bottom
        PanelBorder.Location = New Point(0, 84)
        PanelBorder.Name = "PanelBorder"
        PanelBorder.Size = New Size(471, 1)
        PanelBorder.TabIndex = 19
        PanelBorder.TabStop = False
        ' 
        ' lblScriptName
        ' 
        lblScriptName.Location = New Point(16, 16)
        lblScriptName.Name = "lblScriptName"
        lblScriptName.Size = New Size(100, 16)
        lblScriptName.TabIndex = 8
        lblScriptName.Text = "Script Name:"
        ' 
        ' txtScriptName
        ' 
        txtScriptName.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        txtScriptName.Location = New Point(120, 14)
        txtScriptName.Name = "txtScriptName"
        txtScriptName.ScrollBars = ScrollBars.Vertical
        txtScriptName.Size = New Size(336, 20)
        txtScriptName.TabIndex = 0
        ' 
        ' pnlDialogBody
        ' 
        pnlDialogBody.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        pnlDialogBody.BackColor = Color.Transparent
        pnlDialogBody.Controls.Add(cboCategory)
        pnlDialogBody.Controls.Add(lblCategory)
        pnlDialogBody.Controls.Add(PanelBorder)
        pnlDialogBody.Controls.Add(txtScriptName)
        pnlDialogBody.Controls.Add(lblScriptName)
        pnlDialogBody.Location = New Point(0, 0)
        pnlDialogBody.Name = "pnlDialogBody"
        pnlDialogBody.Size = New Size(471, 85)
        pnlDialogBody.TabIndex = 23
        ' 
        ' cboCategory
        ' 
        cboCategory.FormattingEnabled = True
        cboCategory.Location = New Point(120, 48)
        cboCategory.Name = "cboCategory"
        cboCategory.Size = New Size(336, 21)
        cboCategory.TabIndex = 22
        ' 
        ' lblCategory
        ' 
        lblCategory.Location = New Point(16, 50)
        lblCategory.Name = "lblCategory"
        lblCategory.Size = New Size(100, 16)
        lblCategory.TabIndex = 21
        lblCategory.Text = "Category:"
        ' 
        ' frmScriptNamePrompt
        ' 
        AcceptButton = cmdOK
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = cmdCancel
        ClientSize = New Size(472, 124)
        Controls.Add(pnlControls)
        Controls.Add(pnlDialogBody)
        Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmScriptNamePrompt"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "Script Name"
        pnlControls.ResumeLayout(False)
        CType(PanelBorder, ComponentModel.ISupportInitialize).EndInit()
        pnlDialogBody.ResumeLayout(False)
        pnlDialogBody.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents PanelBorder As System.Windows.Forms.PictureBox
    Friend WithEvents lblScriptName As System.Windows.Forms.Label
    Friend WithEvents txtScriptName As System.Windows.Forms.TextBox
    Friend WithEvents pnlDialogBody As System.Windows.Forms.Panel
    Friend WithEvents lblCategory As Label
    Friend WithEvents cboCategory As ComboBox
End Class
