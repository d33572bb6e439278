<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelcomeScreenWeb
	Inherits System.Windows.Forms.UserControl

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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WelcomeScreenWeb))
		WebView = New Microsoft.Web.WebView2.WinForms.WebView2()
		picIcon = New PictureBox()
		tsWelcome = New ToolStrip()
		cmdWelcomeNew = New ToolStripButton()
		cmdWelcomeOpen = New ToolStripSplitButton()
		cmdWelcomePaste = New ToolStripButton()
		cmdWelcomeHelp = New ToolStripButton()
		pnlFallback = New Panel()
		lblInitError = New Label()
		CType(WebView, ComponentModel.ISupportInitialize).BeginInit()
		CType(picIcon, ComponentModel.ISupportInitialize).BeginInit()
		tsWelcome.SuspendLayout()
		pnlFallback.SuspendLayout()
		SuspendLayout()
		' 
		' WebView
		' 
		WebView.AllowExternalDrop = True
		WebView.CreationProperties = Nothing
		WebView.DefaultBackgroundColor = Color.White
		WebView.Dock = DockStyle.Fill
		WebView.Location = New Point(0, 0)
		WebView.Name = "WebView"
		WebView.Size = New Size(574, 490)
		WebView.TabIndex = 1
		WebView.ZoomFactor = 1R
		' 
		' picIcon
		' 
		picIcon.Anchor = AnchorStyles.None
		picIcon.BackColor = Color.Transparent
		picIcon.Image = CType(resources.GetObject("picIcon.Image"), Image)
		picIcon.Location = New Point(270, 197)
		picIcon.Name = "picIcon"
		picIcon.Size = New Size(32, 32)
		picIcon.SizeMode = PictureBoxSizeMode.StretchImage
		picIcon.TabIndex = 97
		picIcon.TabStop = False
		' 
		' tsWelcome
		' 
		tsWelcome.Dock = DockStyle.None
		tsWelcome.Items.AddRange(New ToolStripItem() {cmdWelcomeNew, cmdWelcomeOpen, cmdWelcomePaste, cmdWelcomeHelp})
		tsWelcome.Location = New Point(8, 8)
		tsWelcome.Name = "tsWelcome"
		tsWelcome.Size = New Size(113, 25)
		tsWelcome.TabIndex = 98
		tsWelcome.Text = "ToolStrip1"
		' 
		' cmdWelcomeNew
		' 
		cmdWelcomeNew.DisplayStyle = ToolStripItemDisplayStyle.Image
		cmdWelcomeNew.Image = CType(resources.GetObject("cmdWelcomeNew.Image"), Image)
		cmdWelcomeNew.ImageTransparentColor = Color.Magenta
		cmdWelcomeNew.Name = "cmdWelcomeNew"
		cmdWelcomeNew.Size = New Size(23, 22)
		cmdWelcomeNew.Text = "New"
		' 
		' cmdWelcomeOpen
		' 
		cmdWelcomeOpen.DisplayStyle = ToolStripItemDisplayStyle.Image
		cmdWelcomeOpen.Image = CType(resources.GetObject("cmdWelcomeOpen.Image"), Image)
		cmdWelcomeOpen.ImageTransparentColor = Color.Magenta
		cmdWelcomeOpen.Name = "cmdWelcomeOpen"
		cmdWelcomeOpen.Size = New Size(32, 22)
		cmdWelcomeOpen.Text = "Open"
		' 
		' cmdWelcomePaste
		' 
		cmdWelcomePaste.DisplayStyle = ToolStripItemDisplayStyle.Image
		cmdWelcomePaste.Image = CType(resources.GetObject("cmdWelcomePaste.Image"), Image)
		cmdWelcomePaste.ImageTransparentColor = Color.Magenta
		cmdWelcomePaste.Name = "cmdWelcomePaste"
		cmdWelcomePaste.Size = New Size(23, 22)
		cmdWelcomePaste.Text = "Paste"
		' 
		' cmdWelcomeHelp
		' 
		cmdWelcomeHelp.DisplayStyle = ToolStripItemDisplayStyle.Image
		cmdWelcomeHelp.Image = CType(resources.GetObject("cmdWelcomeHelp.Image"), Image)
		cmdWelcomeHelp.ImageTransparentColor = Color.Magenta
		cmdWelcomeHelp.Name = "cmdWelcomeHelp"
		cmdWelcomeHelp.Size = New Size(23, 22)
		cmdWelcomeHelp.Text = "Help"
		' 
		' pnlFallback
		' 
		pnlFallback.Controls.Add(lblInitError)
		pnlFallback.Controls.Add(tsWelcome)
		pnlFallback.Controls.Add(picIcon)
		pnlFallback.Dock = DockStyle.Fill
		pnlFallback.Location = New Point(0, 0)
		pnlFallback.Name = "pnlFallback"
		pnlFallback.Size = New Size(574, 490)
		pnlFallback.TabIndex = 99
		pnlFallback.Visible = False
		' 
		' lblInitError
		' 
		lblInitError.Anchor = AnchorStyles.None
		lblInitError.Location = New Point(23, 240)
		lblInitError.Name = "lblInitError"
		lblInitError.Size = New Size(529, 107)
		lblInitError.TabIndex = 99
		lblInitError.Text = resources.GetString("lblInitError.Text")
		lblInitError.TextAlign = ContentAlignment.TopCenter
		' 
		' WelcomeScreenWeb
		' 
		AutoScaleDimensions = New SizeF(7F, 15F)
		AutoScaleMode = AutoScaleMode.Font
		Controls.Add(WebView)
		Controls.Add(pnlFallback)
		Name = "WelcomeScreenWeb"
		Size = New Size(574, 490)
		CType(WebView, ComponentModel.ISupportInitialize).EndInit()
		CType(picIcon, ComponentModel.ISupportInitialize).EndInit()
		tsWelcome.ResumeLayout(False)
		tsWelcome.PerformLayout()
		pnlFallback.ResumeLayout(False)
		pnlFallback.PerformLayout()
		ResumeLayout(False)
	End Sub
	Friend WithEvents WebView As Microsoft.Web.WebView2.WinForms.WebView2
	Friend WithEvents picIcon As PictureBox
	Friend WithEvents tsWelcome As ToolStrip
	Friend WithEvents cmdWelcomeNew As ToolStripButton
	Friend WithEvents cmdWelcomePaste As ToolStripButton
	Friend WithEvents cmdWelcomeHelp As ToolStripButton
	Friend WithEvents cmdWelcomeOpen As ToolStripSplitButton
	Friend WithEvents pnlFallback As Panel
	Friend WithEvents lblInitError As Label
End Class
