<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagHelpConfiguration
    Inherits DialogPage

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pagHelpConfiguration))
        Me.Label50 = New System.Windows.Forms.Label()
        Me.chkHelpUseOnlineHelp = New System.Windows.Forms.CheckBox()
        Me.cboHelpConfigurationFilename = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(8, 120)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(432, 72)
        Me.Label50.TabIndex = 4
        Me.Label50.Text = resources.GetString("Label50.Text")
        '
        'chkHelpUseOnlineHelp
        '
        Me.chkHelpUseOnlineHelp.AutoSize = True
        Me.chkHelpUseOnlineHelp.Location = New System.Drawing.Point(8, 96)
        Me.chkHelpUseOnlineHelp.Name = "chkHelpUseOnlineHelp"
        Me.chkHelpUseOnlineHelp.Size = New System.Drawing.Size(196, 17)
        Me.chkHelpUseOnlineHelp.TabIndex = 3
        Me.chkHelpUseOnlineHelp.Text = "Use &online help instead of local help"
        Me.chkHelpUseOnlineHelp.UseVisualStyleBackColor = True
        '
        'cboHelpConfigurationFilename
        '
        Me.cboHelpConfigurationFilename.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHelpConfigurationFilename.FormattingEnabled = True
        Me.cboHelpConfigurationFilename.Location = New System.Drawing.Point(8, 24)
        Me.cboHelpConfigurationFilename.Name = "cboHelpConfigurationFilename"
        Me.cboHelpConfigurationFilename.Size = New System.Drawing.Size(392, 21)
        Me.cboHelpConfigurationFilename.TabIndex = 2
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(8, 8)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(88, 13)
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "Default Help File:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(351, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Note that not all help files and formats fully support context sensitive help."
        '
        'pagHelpConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label50)
        Me.Controls.Add(Me.chkHelpUseOnlineHelp)
        Me.Controls.Add(Me.cboHelpConfigurationFilename)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label7)
        Me.Name = "pagHelpConfiguration"
        Me.Size = New System.Drawing.Size(472, 200)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label50 As Label
    Friend WithEvents chkHelpUseOnlineHelp As CheckBox
    Friend WithEvents cboHelpConfigurationFilename As ComboBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Label7 As Label
End Class
