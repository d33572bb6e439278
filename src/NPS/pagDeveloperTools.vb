''' <summary>
''' Shows six developer options as checkboxes, loading each from the "Developer" settings section
''' and writing every change back through the shared SettingsQueue rather than saving it directly.
''' LoadSettings fills the boxes, and each CheckedChanged handler adds its key to the queue and
''' marks that a restart is required. The queue is supplied through the IConfigurationEditor
''' interface, and handlers do nothing while it is Nothing.
''' </summary>
Public Class pagDeveloperTools : Inherits DialogPage : Implements IConfigurationEditor

#Region "Configuration Editor Interface"
    ''' <summary>
    ''' Assigned from outside the page; if it is still Nothing while LoadSettings sets the boxes,
    ''' any change events raised then queue nothing.
    ''' </summary>
    Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        ' Debug menu, extended title and Obsidian highlighting default to the IsDebugBuild(False)
        ' result when no stored value exists, so unsaved installs follow the build type.
        chkDeveloperShowDebugMenu.Checked = NPSSettings.ReadSettingBool("Developer", "DebugMenu", IsDebugBuild(False))
        chkDeveloperShowFeedbackLink.Checked = NPSSettings.ReadSettingBool("Developer", "FeedbackLink", True)
        chkDeveloperExtendedTitle.Checked = NPSSettings.ReadSettingBool("Developer", "ExtendedTitle", IsDebugBuild(False))
        chkDeveloperHighlightObsidianExtensions.Checked = NPSSettings.ReadSettingBool("Developer", "HighlightObsidianExtensions", IsDebugBuild(False))
        ' The two web-view options fall back to the current DebugWebUI and DebugWebControls values
        ' rather than a fixed constant.
        chkDebugWebViews.Checked = NPSSettings.ReadSettingBool("Developer", "DebugWebUI", DebugWebUI)
        chkDebugWebViewDefaultControls.Checked = NPSSettings.ReadSettingBool("Developer", "DebugWebControls", DebugWebControls)
    End Sub

    Private Sub chkDeveloperExtendedTitle_CheckedChanged(sender As Object, e As EventArgs) Handles chkDeveloperExtendedTitle.CheckedChanged
        ' Without this guard, changes made before a queue is attached would throw on the Add call.
        If SettingsQueue IsNot Nothing Then
            ' CStr on a Boolean stores "True" or "False", which ReadSettingBool later reads back
            ' for the same key.
            SettingsQueue.Add("Developer", "ExtendedTitle", CStr(chkDeveloperExtendedTitle.Checked), "NPS")
            ' Every option on this page sets the restart flag, so none takes effect in the running
            ' session.
            SettingsQueue.RequiresRestart = True
        End If
    End Sub

    Private Sub chkDeveloperShowDebugMenu_CheckedChanged(sender As Object, e As EventArgs) Handles chkDeveloperShowDebugMenu.CheckedChanged
        If SettingsQueue IsNot Nothing Then
            SettingsQueue.Add("Developer", "DebugMenu", CStr(chkDeveloperShowDebugMenu.Checked), "NPS")
            SettingsQueue.RequiresRestart = True
        End If
    End Sub

    Private Sub chkDeveloperShowFeedbackLink_CheckedChanged(sender As Object, e As EventArgs) Handles chkDeveloperShowFeedbackLink.CheckedChanged
        If SettingsQueue IsNot Nothing Then
            SettingsQueue.Add("Developer", "FeedbackLink", CStr(chkDeveloperShowFeedbackLink.Checked), "NPS")
            SettingsQueue.RequiresRestart = True
        End If
    End Sub

    Private Sub chkDeveloperHighlightObsidianExtensions_CheckedChanged(sender As Object, e As EventArgs) Handles chkDeveloperHighlightObsidianExtensions.CheckedChanged
        If SettingsQueue IsNot Nothing Then
            SettingsQueue.Add("Developer", "HighlightObsidianExtensions", CStr(chkDeveloperHighlightObsidianExtensions.Checked), "NPS")
            SettingsQueue.RequiresRestart = True
        End If
    End Sub

    Private Sub chkDebugWebViews_CheckedChanged(sender As Object, e As EventArgs) Handles chkDebugWebViews.CheckedChanged
        If SettingsQueue IsNot Nothing Then
            SettingsQueue.Add("Developer", "DebugWebUI", CStr(chkDebugWebViews.Checked), "NPS")
            SettingsQueue.RequiresRestart = True
        End If
    End Sub

    ''' <summary>
    ''' Same queue-and-restart pattern as the handlers above, for the DebugWebControls key.
    ''' </summary>
    Private Sub chkDebugWebViewDefaultControls_CheckedChanged(sender As Object, e As EventArgs) Handles chkDebugWebViewDefaultControls.CheckedChanged
        If SettingsQueue IsNot Nothing Then
            SettingsQueue.Add("Developer", "DebugWebControls", CStr(chkDebugWebViewDefaultControls.Checked), "NPS")
            SettingsQueue.RequiresRestart = True
        End If
    End Sub
#End Region

End Class
