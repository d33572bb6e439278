<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagOptions
    Inherits DialogPage

    'DialogPage overrides dispose to clean up the component list.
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
        chkOptionsDebug = New CheckBox()
        cmdOptionsClearSettings = New Button()
        RadioButton3 = New RadioButton()
        RadioButton2 = New RadioButton()
        RadioButton1 = New RadioButton()
        optOptionsLoadExtensionsNormally = New RadioButton()
        chkOptionsSaveGlobalSettings = New CheckBox()
        chkOptionsSaveSettings = New CheckBox()
        Label6 = New Label()
        Label5 = New Label()
        SuspendLayout()
        ' 
        ' chkOptionsDebug
        ' 
        chkOptionsDebug.AutoSize = True
        chkOptionsDebug.Enabled = False
        chkOptionsDebug.Location = New Point(9, 157)
        chkOptionsDebug.Margin = New Padding(4, 3, 4, 3)
        chkOptionsDebug.Name = "chkOptionsDebug"
        chkOptionsDebug.Size = New Size(135, 19)
        chkOptionsDebug.TabIndex = 9
        chkOptionsDebug.Text = "Start in &Debug Mode"
        chkOptionsDebug.UseVisualStyleBackColor = True
        ' 
        ' cmdOptionsClearSettings
        ' 
        cmdOptionsClearSettings.Enabled = False
        cmdOptionsClearSettings.Location = New Point(9, 295)
        cmdOptionsClearSettings.Margin = New Padding(4, 3, 4, 3)
        cmdOptionsClearSettings.Name = "cmdOptionsClearSettings"
        cmdOptionsClearSettings.Size = New Size(131, 28)
        cmdOptionsClearSettings.TabIndex = 8
        cmdOptionsClearSettings.Text = "&Clear Settings"
        cmdOptionsClearSettings.UseVisualStyleBackColor = True
        ' 
        ' RadioButton3
        ' 
        RadioButton3.AutoSize = True
        RadioButton3.Enabled = False
        RadioButton3.Location = New Point(9, 65)
        RadioButton3.Margin = New Padding(4, 3, 4, 3)
        RadioButton3.Name = "RadioButton3"
        RadioButton3.Size = New Size(265, 19)
        RadioButton3.TabIndex = 7
        RadioButton3.Text = "&Step-by-step confirmation for each extension"
        RadioButton3.UseVisualStyleBackColor = True
        ' 
        ' RadioButton2
        ' 
        RadioButton2.AutoSize = True
        RadioButton2.Enabled = False
        RadioButton2.Location = New Point(9, 92)
        RadioButton2.Margin = New Padding(4, 3, 4, 3)
        RadioButton2.Name = "RadioButton2"
        RadioButton2.Size = New Size(294, 19)
        RadioButton2.TabIndex = 6
        RadioButton2.Text = "Do not load extensions but load other &components"
        RadioButton2.UseVisualStyleBackColor = True
        ' 
        ' RadioButton1
        ' 
        RadioButton1.AutoSize = True
        RadioButton1.Enabled = False
        RadioButton1.Location = New Point(9, 120)
        RadioButton1.Margin = New Padding(4, 3, 4, 3)
        RadioButton1.Name = "RadioButton1"
        RadioButton1.Size = New Size(328, 19)
        RadioButton1.TabIndex = 5
        RadioButton1.Text = "&Do not load extensions or other components (Safe Mode)"
        RadioButton1.UseVisualStyleBackColor = True
        ' 
        ' optOptionsLoadExtensionsNormally
        ' 
        optOptionsLoadExtensionsNormally.AutoSize = True
        optOptionsLoadExtensionsNormally.Checked = True
        optOptionsLoadExtensionsNormally.Enabled = False
        optOptionsLoadExtensionsNormally.Location = New Point(9, 37)
        optOptionsLoadExtensionsNormally.Margin = New Padding(4, 3, 4, 3)
        optOptionsLoadExtensionsNormally.Name = "optOptionsLoadExtensionsNormally"
        optOptionsLoadExtensionsNormally.Size = New Size(160, 19)
        optOptionsLoadExtensionsNormally.TabIndex = 4
        optOptionsLoadExtensionsNormally.TabStop = True
        optOptionsLoadExtensionsNormally.Text = "Load extensions &normally"
        optOptionsLoadExtensionsNormally.UseVisualStyleBackColor = True
        ' 
        ' chkOptionsSaveGlobalSettings
        ' 
        chkOptionsSaveGlobalSettings.AutoSize = True
        chkOptionsSaveGlobalSettings.Checked = True
        chkOptionsSaveGlobalSettings.CheckState = CheckState.Checked
        chkOptionsSaveGlobalSettings.Enabled = False
        chkOptionsSaveGlobalSettings.Location = New Point(9, 258)
        chkOptionsSaveGlobalSettings.Margin = New Padding(4, 3, 4, 3)
        chkOptionsSaveGlobalSettings.Name = "chkOptionsSaveGlobalSettings"
        chkOptionsSaveGlobalSettings.Size = New Size(207, 19)
        chkOptionsSaveGlobalSettings.TabIndex = 3
        chkOptionsSaveGlobalSettings.Text = "Save &global settings for extensions"
        chkOptionsSaveGlobalSettings.UseVisualStyleBackColor = True
        ' 
        ' chkOptionsSaveSettings
        ' 
        chkOptionsSaveSettings.AutoSize = True
        chkOptionsSaveSettings.Checked = True
        chkOptionsSaveSettings.CheckState = CheckState.Checked
        chkOptionsSaveSettings.Enabled = False
        chkOptionsSaveSettings.Location = New Point(9, 231)
        chkOptionsSaveSettings.Margin = New Padding(4, 3, 4, 3)
        chkOptionsSaveSettings.Name = "chkOptionsSaveSettings"
        chkOptionsSaveSettings.Size = New Size(226, 19)
        chkOptionsSaveSettings.TabIndex = 2
        chkOptionsSaveSettings.Text = "Save &individual settings for extensions"
        chkOptionsSaveSettings.UseVisualStyleBackColor = True
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Font = New Font("Arial", 8F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label6.Location = New Point(9, 18)
        Label6.Margin = New Padding(4, 0, 4, 0)
        Label6.Name = "Label6"
        Label6.Size = New Size(234, 14)
        Label6.TabIndex = 1
        Label6.Text = "NPS Startup and Troubleshooting Options"
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Font = New Font("Arial", 8F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label5.Location = New Point(9, 203)
        Label5.Margin = New Padding(4, 0, 4, 0)
        Label5.Name = "Label5"
        Label5.Size = New Size(157, 14)
        Label5.TabIndex = 0
        Label5.Text = "Extension-specific Settings"
        ' 
        ' pagOptions
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(chkOptionsDebug)
        Controls.Add(cmdOptionsClearSettings)
        Controls.Add(RadioButton3)
        Controls.Add(RadioButton2)
        Controls.Add(RadioButton1)
        Controls.Add(optOptionsLoadExtensionsNormally)
        Controls.Add(chkOptionsSaveGlobalSettings)
        Controls.Add(chkOptionsSaveSettings)
        Controls.Add(Label6)
        Controls.Add(Label5)
        Margin = New Padding(4, 3, 4, 3)
        Name = "pagOptions"
        Size = New Size(551, 378)
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents chkOptionsDebug As CheckBox
    Friend WithEvents cmdOptionsClearSettings As Button
    Friend WithEvents RadioButton3 As RadioButton
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents optOptionsLoadExtensionsNormally As RadioButton
    Friend WithEvents chkOptionsSaveGlobalSettings As CheckBox
    Friend WithEvents chkOptionsSaveSettings As CheckBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label

End Class
