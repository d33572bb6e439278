<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagBrowser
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pagBrowser))
        Me.cmdBrowserUseDefault = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkSaveBrowserWindowSettings = New System.Windows.Forms.CheckBox()
        Me.cmdInternetOptions = New System.Windows.Forms.Button()
        Me.cmdBrowserUseIE = New System.Windows.Forms.Button()
        Me.cmdBrowserUseBlank = New System.Windows.Forms.Button()
        Me.txtBrowserHomePage = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkBrowserShowMenu = New System.Windows.Forms.CheckBox()
        Me.chkBrowserDPIEmulation = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'cmdBrowserUseDefault
        '
        Me.cmdBrowserUseDefault.Location = New System.Drawing.Point(176, 64)
        Me.cmdBrowserUseDefault.Name = "cmdBrowserUseDefault"
        Me.cmdBrowserUseDefault.Size = New System.Drawing.Size(88, 24)
        Me.cmdBrowserUseDefault.TabIndex = 3
        Me.cmdBrowserUseDefault.Text = "Use &Default"
        Me.cmdBrowserUseDefault.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 208)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(464, 32)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "You can configure considerably more browser settings -- including security, conne" &
    "ctions, and more -- through Internet Options. Click the button below to open the" &
    " Internet Options dialog."
        '
        'chkSaveBrowserWindowSettings
        '
        Me.chkSaveBrowserWindowSettings.AutoSize = True
        Me.chkSaveBrowserWindowSettings.Location = New System.Drawing.Point(16, 104)
        Me.chkSaveBrowserWindowSettings.Name = "chkSaveBrowserWindowSettings"
        Me.chkSaveBrowserWindowSettings.Size = New System.Drawing.Size(129, 17)
        Me.chkSaveBrowserWindowSettings.TabIndex = 5
        Me.chkSaveBrowserWindowSettings.Text = "&Save window settings"
        Me.chkSaveBrowserWindowSettings.UseVisualStyleBackColor = True
        '
        'cmdInternetOptions
        '
        Me.cmdInternetOptions.Image = CType(resources.GetObject("cmdInternetOptions.Image"), System.Drawing.Image)
        Me.cmdInternetOptions.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdInternetOptions.Location = New System.Drawing.Point(16, 248)
        Me.cmdInternetOptions.Name = "cmdInternetOptions"
        Me.cmdInternetOptions.Size = New System.Drawing.Size(136, 24)
        Me.cmdInternetOptions.TabIndex = 6
        Me.cmdInternetOptions.Text = "Internet &Options..."
        Me.cmdInternetOptions.UseVisualStyleBackColor = True
        '
        'cmdBrowserUseIE
        '
        Me.cmdBrowserUseIE.Location = New System.Drawing.Point(272, 64)
        Me.cmdBrowserUseIE.Name = "cmdBrowserUseIE"
        Me.cmdBrowserUseIE.Size = New System.Drawing.Size(128, 24)
        Me.cmdBrowserUseIE.TabIndex = 4
        Me.cmdBrowserUseIE.Text = "Use &IE Home Page"
        Me.cmdBrowserUseIE.UseVisualStyleBackColor = True
        '
        'cmdBrowserUseBlank
        '
        Me.cmdBrowserUseBlank.Location = New System.Drawing.Point(80, 64)
        Me.cmdBrowserUseBlank.Name = "cmdBrowserUseBlank"
        Me.cmdBrowserUseBlank.Size = New System.Drawing.Size(88, 24)
        Me.cmdBrowserUseBlank.TabIndex = 2
        Me.cmdBrowserUseBlank.Text = "Use &Blank"
        Me.cmdBrowserUseBlank.UseVisualStyleBackColor = True
        '
        'txtBrowserHomePage
        '
        Me.txtBrowserHomePage.Location = New System.Drawing.Point(80, 40)
        Me.txtBrowserHomePage.Name = "txtBrowserHomePage"
        Me.txtBrowserHomePage.Size = New System.Drawing.Size(376, 20)
        Me.txtBrowserHomePage.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(66, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Home Page:"
        '
        'chkBrowserShowMenu
        '
        Me.chkBrowserShowMenu.AutoSize = True
        Me.chkBrowserShowMenu.Location = New System.Drawing.Point(16, 8)
        Me.chkBrowserShowMenu.Name = "chkBrowserShowMenu"
        Me.chkBrowserShowMenu.Size = New System.Drawing.Size(189, 17)
        Me.chkBrowserShowMenu.TabIndex = 0
        Me.chkBrowserShowMenu.Text = "Show Web Browser in Tools menu"
        Me.chkBrowserShowMenu.UseVisualStyleBackColor = True
        '
        'chkBrowserDPIEmulation
        '
        Me.chkBrowserDPIEmulation.AutoSize = True
        Me.chkBrowserDPIEmulation.Location = New System.Drawing.Point(16, 128)
        Me.chkBrowserDPIEmulation.Name = "chkBrowserDPIEmulation"
        Me.chkBrowserDPIEmulation.Size = New System.Drawing.Size(130, 17)
        Me.chkBrowserDPIEmulation.TabIndex = 7
        Me.chkBrowserDPIEmulation.Text = "System DPI Emulation"
        Me.chkBrowserDPIEmulation.UseVisualStyleBackColor = True
        '
        'pagBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkBrowserDPIEmulation)
        Me.Controls.Add(Me.chkBrowserShowMenu)
        Me.Controls.Add(Me.cmdBrowserUseDefault)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.chkSaveBrowserWindowSettings)
        Me.Controls.Add(Me.cmdInternetOptions)
        Me.Controls.Add(Me.cmdBrowserUseIE)
        Me.Controls.Add(Me.cmdBrowserUseBlank)
        Me.Controls.Add(Me.txtBrowserHomePage)
        Me.Controls.Add(Me.Label4)
        Me.Name = "pagBrowser"
        Me.Size = New System.Drawing.Size(488, 328)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdBrowserUseDefault As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents chkSaveBrowserWindowSettings As CheckBox
    Friend WithEvents cmdInternetOptions As Button
    Friend WithEvents cmdBrowserUseIE As Button
    Friend WithEvents cmdBrowserUseBlank As Button
    Friend WithEvents txtBrowserHomePage As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents chkBrowserShowMenu As CheckBox
    Friend WithEvents chkBrowserDPIEmulation As CheckBox
End Class
