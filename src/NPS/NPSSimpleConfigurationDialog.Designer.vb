<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class NPSSimpleConfigurationDialog
    Inherits NPSConfigurationDialog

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
        pnlControls = New Panel()
        cmdCancel = New Button()
        cmdOK = New Button()
        SettingsPane = New Panel()
        pnlControls.SuspendLayout()
        SuspendLayout()
        ' 
        ' pnlControls
        ' 
        pnlControls.Controls.Add(cmdCancel)
        pnlControls.Controls.Add(cmdOK)
        pnlControls.Dock = DockStyle.Bottom
        pnlControls.Location = New Point(0, 488)
        pnlControls.Name = "pnlControls"
        pnlControls.Size = New Size(701, 46)
        pnlControls.TabIndex = 195
        ' 
        ' cmdCancel
        ' 
        cmdCancel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdCancel.Location = New Point(600, 9)
        cmdCancel.Name = "cmdCancel"
        cmdCancel.Size = New Size(93, 28)
        cmdCancel.TabIndex = 1
        cmdCancel.Text = "&Cancel"
        cmdCancel.UseVisualStyleBackColor = True
        ' 
        ' cmdOK
        ' 
        cmdOK.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdOK.Location = New Point(497, 9)
        cmdOK.Name = "cmdOK"
        cmdOK.Size = New Size(93, 28)
        cmdOK.TabIndex = 0
        cmdOK.Text = "&OK"
        cmdOK.UseVisualStyleBackColor = True
        ' 
        ' SettingsPane
        ' 
        SettingsPane.BackColor = Color.Transparent
        SettingsPane.Dock = DockStyle.Fill
        SettingsPane.Location = New Point(0, 0)
        SettingsPane.Name = "SettingsPane"
        SettingsPane.Size = New Size(701, 488)
        SettingsPane.TabIndex = 196
        ' 
        ' NPSSimpleConfigurationDialog
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        ClientSize = New Size(701, 534)
        Controls.Add(SettingsPane)
        Controls.Add(pnlControls)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MinimizeBox = False
        Name = "NPSSimpleConfigurationDialog"
        ShowInTaskbar = False
        Text = "NPSSimpleConfigurationDialog"
        pnlControls.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents pnlControls As Panel
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOK As Button
    Friend WithEvents SettingsPane As Panel
End Class
