''' <summary>
''' Settings page for help that fills the help-file combo from GetHelpFiles, ensures the stored
''' HelpFile value appears in it, and shows the online-help flag. Changes are not written directly:
''' each edit queues a Help setting for the "NPS" target in SettingsQueue.
''' </summary>
Public Class pagHelpConfiguration
    Implements IConfigurationEditor
    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        cboHelpConfigurationFilename.Items.Clear()
        cboHelpConfigurationFilename.Items.AddRange(GetHelpFiles().ToArray())

        ' Ensure that the setting is properly populated
        Dim hpf = NPSSettings.ReadSettingString("Help", "HelpFile", "Online Copy")

        ' A stored value that is non-empty and not among the found files is inserted at the top,
        ' so the default "Online Copy" still shows when GetHelpFiles does not return it.
        If Not cboHelpConfigurationFilename.Items.Contains(hpf) And hpf <> "" Then
            cboHelpConfigurationFilename.Items.Insert(0, hpf)
        End If

        cboHelpConfigurationFilename.Text = hpf

        chkHelpUseOnlineHelp.Checked = NPSSettings.ReadSettingBool("Help", "OnlineHelpEnabled", True)
    End Sub
    Private Sub cboHelpConfigurationFilename_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboHelpConfigurationFilename.SelectedIndexChanged
        SettingsQueue.Add("Help", "HelpFile", cboHelpConfigurationFilename.Text, "NPS")
    End Sub

    Private Sub chkHelpUseOnlineHelp_CheckedChanged(sender As Object, e As EventArgs) Handles chkHelpUseOnlineHelp.CheckedChanged
        SettingsQueue.Add("Help", "OnlineHelpEnabled", chkHelpUseOnlineHelp.Checked, "NPS")
    End Sub
End Class
