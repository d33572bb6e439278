<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagDeveloperTools
    Inherits DialogPage

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pagDeveloperTools))
        chkDeveloperExtendedTitle = New CheckBox()
        chkDeveloperHighlightObsidianExtensions = New CheckBox()
        Label20 = New Label()
        chkDeveloperShowFeedbackLink = New CheckBox()
        chkDeveloperShowDebugMenu = New CheckBox()
        Label8 = New Label()
        chkDeveloperHighlightLegacyExtensions = New CheckBox()
        chkDebugWebViews = New CheckBox()
        chkDebugWebViewDefaultControls = New CheckBox()
        SuspendLayout()
        ' 
        ' chkDeveloperExtendedTitle
        ' 
        chkDeveloperExtendedTitle.AutoSize = True
        chkDeveloperExtendedTitle.Location = New Point(9, 138)
        chkDeveloperExtendedTitle.Margin = New Padding(4, 3, 4, 3)
        chkDeveloperExtendedTitle.Name = "chkDeveloperExtendedTitle"
        chkDeveloperExtendedTitle.Size = New Size(182, 19)
        chkDeveloperExtendedTitle.TabIndex = 6
        chkDeveloperExtendedTitle.Text = "Use extended application title"
        chkDeveloperExtendedTitle.UseVisualStyleBackColor = True
        ' 
        ' chkDeveloperHighlightObsidianExtensions
        ' 
        chkDeveloperHighlightObsidianExtensions.AutoSize = True
        chkDeveloperHighlightObsidianExtensions.Location = New Point(9, 222)
        chkDeveloperHighlightObsidianExtensions.Margin = New Padding(4, 3, 4, 3)
        chkDeveloperHighlightObsidianExtensions.Name = "chkDeveloperHighlightObsidianExtensions"
        chkDeveloperHighlightObsidianExtensions.Size = New Size(465, 19)
        chkDeveloperHighlightObsidianExtensions.TabIndex = 4
        chkDeveloperHighlightObsidianExtensions.Text = "Highlight menu entries of extensions compliant with the Obsidian Extension Model"
        chkDeveloperHighlightObsidianExtensions.UseVisualStyleBackColor = True
        ' 
        ' Label20
        ' 
        Label20.AutoSize = True
        Label20.Location = New Point(9, 194)
        Label20.Margin = New Padding(4, 0, 4, 0)
        Label20.Name = "Label20"
        Label20.Size = New Size(374, 15)
        Label20.TabIndex = 3
        Label20.Text = "Additionally, you can enable and disable specific debug-only options."
        ' 
        ' chkDeveloperShowFeedbackLink
        ' 
        chkDeveloperShowFeedbackLink.AutoSize = True
        chkDeveloperShowFeedbackLink.Checked = True
        chkDeveloperShowFeedbackLink.CheckState = CheckState.Checked
        chkDeveloperShowFeedbackLink.Location = New Point(9, 111)
        chkDeveloperShowFeedbackLink.Margin = New Padding(4, 3, 4, 3)
        chkDeveloperShowFeedbackLink.Name = "chkDeveloperShowFeedbackLink"
        chkDeveloperShowFeedbackLink.Size = New Size(140, 19)
        chkDeveloperShowFeedbackLink.TabIndex = 2
        chkDeveloperShowFeedbackLink.Text = "Show ""Feedback"" link"
        chkDeveloperShowFeedbackLink.UseVisualStyleBackColor = True
        chkDeveloperShowFeedbackLink.Visible = False
        ' 
        ' chkDeveloperShowDebugMenu
        ' 
        chkDeveloperShowDebugMenu.AutoSize = True
        chkDeveloperShowDebugMenu.Checked = True
        chkDeveloperShowDebugMenu.CheckState = CheckState.Checked
        chkDeveloperShowDebugMenu.Location = New Point(9, 83)
        chkDeveloperShowDebugMenu.Margin = New Padding(4, 3, 4, 3)
        chkDeveloperShowDebugMenu.Name = "chkDeveloperShowDebugMenu"
        chkDeveloperShowDebugMenu.Size = New Size(137, 19)
        chkDeveloperShowDebugMenu.TabIndex = 1
        chkDeveloperShowDebugMenu.Text = "Show ""Debug"" menu"
        chkDeveloperShowDebugMenu.UseVisualStyleBackColor = True
        ' 
        ' Label8
        ' 
        Label8.Location = New Point(9, 18)
        Label8.Margin = New Padding(4, 0, 4, 0)
        Label8.Name = "Label8"
        Label8.Size = New Size(532, 55)
        Label8.TabIndex = 0
        Label8.Text = resources.GetString("Label8.Text")
        ' 
        ' chkDeveloperHighlightLegacyExtensions
        ' 
        chkDeveloperHighlightLegacyExtensions.AutoSize = True
        chkDeveloperHighlightLegacyExtensions.Enabled = False
        chkDeveloperHighlightLegacyExtensions.Location = New Point(9, 249)
        chkDeveloperHighlightLegacyExtensions.Margin = New Padding(4, 3, 4, 3)
        chkDeveloperHighlightLegacyExtensions.Name = "chkDeveloperHighlightLegacyExtensions"
        chkDeveloperHighlightLegacyExtensions.Size = New Size(309, 19)
        chkDeveloperHighlightLegacyExtensions.TabIndex = 5
        chkDeveloperHighlightLegacyExtensions.Text = "Highlight menu entries of legacy (NPS 2.x) extensions"
        chkDeveloperHighlightLegacyExtensions.UseVisualStyleBackColor = True
        ' 
        ' chkDebugWebViews
        ' 
        chkDebugWebViews.AutoSize = True
        chkDebugWebViews.Location = New Point(9, 277)
        chkDebugWebViews.Margin = New Padding(4, 3, 4, 3)
        chkDebugWebViews.Name = "chkDebugWebViews"
        chkDebugWebViews.Size = New Size(228, 19)
        chkDebugWebViews.TabIndex = 7
        chkDebugWebViews.Text = "Show debug information in web views"
        chkDebugWebViews.UseVisualStyleBackColor = True
        ' 
        ' chkDebugWebViewDefaultControls
        ' 
        chkDebugWebViewDefaultControls.AutoSize = True
        chkDebugWebViewDefaultControls.Location = New Point(8, 304)
        chkDebugWebViewDefaultControls.Margin = New Padding(4, 3, 4, 3)
        chkDebugWebViewDefaultControls.Name = "chkDebugWebViewDefaultControls"
        chkDebugWebViewDefaultControls.Size = New Size(269, 19)
        chkDebugWebViewDefaultControls.TabIndex = 8
        chkDebugWebViewDefaultControls.Text = "Enable native WebView shortcuts and controls"
        chkDebugWebViewDefaultControls.UseVisualStyleBackColor = True
        ' 
        ' pagDeveloperTools
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(chkDebugWebViewDefaultControls)
        Controls.Add(chkDebugWebViews)
        Controls.Add(chkDeveloperExtendedTitle)
        Controls.Add(chkDeveloperHighlightLegacyExtensions)
        Controls.Add(chkDeveloperHighlightObsidianExtensions)
        Controls.Add(Label20)
        Controls.Add(chkDeveloperShowFeedbackLink)
        Controls.Add(chkDeveloperShowDebugMenu)
        Controls.Add(Label8)
        Margin = New Padding(4, 3, 4, 3)
        Name = "pagDeveloperTools"
        Size = New Size(551, 378)
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents chkDeveloperExtendedTitle As CheckBox
    Friend WithEvents chkDeveloperHighlightObsidianExtensions As CheckBox
    Friend WithEvents Label20 As Label
    Friend WithEvents chkDeveloperShowFeedbackLink As CheckBox
    Friend WithEvents chkDeveloperShowDebugMenu As CheckBox
    Friend WithEvents Label8 As Label
    Friend WithEvents chkDeveloperHighlightLegacyExtensions As CheckBox
    Friend WithEvents chkDebugWebViews As CheckBox
    Friend WithEvents chkDebugWebViewDefaultControls As CheckBox
End Class
