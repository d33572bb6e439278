''' <summary>
''' Settings page for the updater. LoadSettings copies the stored mode, check frequency, channel and
''' skip-validation flag into the controls, and each control's change handler queues its new value
''' in SettingsQueue under the "Updater" section instead of writing it at once. Setting a selection
''' in LoadSettings can raise those handlers, so SettingsQueue must be assigned first. The page also
''' listens to the shared update notifier and refreshes the clear-update button whenever the update
''' status changes.
''' </summary>
Public Class pagUpdate : Inherits DialogPage : Implements IConfigurationEditor

    Private WithEvents UpdateNotifier As NPSUpdateNotifier = mdlUpdater.UpdateNotifier

    Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings


        Dim updateMode = NPSSettings.ReadSettingInt("Updater", "Mode", NPSUpdateMode.NotifyWhenAvailable)


        IntToBools(updateMode, optUpdateDisable.Checked, optUpdateCheckOnly.Checked, optUpdateDownloadOnly.Checked, optUpdateFullyAuto.Checked)

        ' Stored frequencies -1, 0, 7 and 30 map to list positions 0 to 3; the default 7 selects
        ' position 2. Any other stored value leaves the list selection unchanged.
        Dim scheduleTime = NPSSettings.ReadSettingInt("Updater", "Frequency", 7)
        Select Case scheduleTime
            Case -1
                cboUpdateSchedule.SelectedIndex = 0
            Case 0
                cboUpdateSchedule.SelectedIndex = 1
            Case 7
                cboUpdateSchedule.SelectedIndex = 2
            Case 30
                cboUpdateSchedule.SelectedIndex = 3
        End Select

        chkSkipValidation.Checked = NPSSettings.ReadSettingBool("Updater", "SkipValidation", False)

        ' The stored mode has already been applied, so a saved automatic mode stays checked even
        ' though its options are disabled here.
        If Not InstallVariantAllowsAutoUpdate() Then
            optUpdateDownloadOnly.Enabled = False
            optUpdateFullyAuto.Enabled = False
            lblNoAutoUpdate.Visible = True
            chkSkipValidation.Enabled = False
        End If

        ' Sets the clear-update button's initial state from the update folder.
        UpdateControls()

        ' The default channel is converted to text because the stored value is compared and saved
        ' as the combo box text.
        cboUpdateChannel.Text = NPSSettings.ReadSettingString("Updater", "Channel", CStr(GetDefaultUpdateChannel()))

        SetFlatAppearance(cmdClearCurrentUpdate)
        SetFlatAppearance(cmdResetSkipped)

    End Sub




    Private Sub optUpdateDisable_CheckedChanged(sender As Object, e As EventArgs) Handles optUpdateDisable.CheckedChanged
        SettingsQueue.Add("Updater", "Mode", CStr(NPSUpdateMode.Disabled), "NPS")
    End Sub

    Private Sub optUpdateCheckOnly_CheckedChanged(sender As Object, e As EventArgs) Handles optUpdateCheckOnly.CheckedChanged
        SettingsQueue.Add("Updater", "Mode", CStr(NPSUpdateMode.NotifyWhenAvailable), "NPS")
    End Sub

    Private Sub optUpdateDownloadOnly_CheckedChanged(sender As Object, e As EventArgs) Handles optUpdateDownloadOnly.CheckedChanged
        SettingsQueue.Add("Updater", "Mode", CStr(NPSUpdateMode.DownloadAutomaticallyNoInstall), "NPS")
    End Sub

    Private Sub optUpdateFullyAuto_CheckedChanged(sender As Object, e As EventArgs) Handles optUpdateFullyAuto.CheckedChanged
        SettingsQueue.Add("Updater", "Mode", CStr(NPSUpdateMode.Automatic), "NPS")
    End Sub

    Private Sub cboUpdateSchedule_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboUpdateSchedule.SelectedIndexChanged
        ' This table must keep the same order as the Select Case in LoadSettings, or the saved
        ' frequency would not match the selected entry.
        Dim scheduleTimes() As Integer = {-1, 0, 7, 30}
        ' A SelectedIndex of -1 (no selection) is ignored, so nothing is queued.
        If cboUpdateSchedule.SelectedIndex < 0 OrElse cboUpdateSchedule.SelectedIndex > scheduleTimes.Length - 1 Then Return
        SettingsQueue.Add("Updater", "Frequency", CStr(scheduleTimes(cboUpdateSchedule.SelectedIndex)), "NPS")
    End Sub

    Private Sub cboUpdateChannel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboUpdateChannel.SelectedIndexChanged
        SettingsQueue.Add("Updater", "Channel", cboUpdateChannel.Text, "NPS")
    End Sub

    Private Sub cmdResetSkipped_Click(sender As Object, e As EventArgs) Handles cmdResetSkipped.Click
        UiResetSkippedUpdates()
    End Sub
    Private Sub cmdClearCurrentUpdate_Click(sender As Object, e As EventArgs) Handles cmdClearCurrentUpdate.Click
        UiClearUpdateData()
    End Sub

    Private Sub pagUpdate_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' The notifier outlives the settings dialog; a disposed page no longer follows it.
        UpdateNotifier = Nothing
    End Sub

    Private Sub UpdateStatusChanged(sender As Object, e As UpdateEventArgs) Handles UpdateNotifier.UpdateStatuseChanged
        ' The notifier can raise this event off the UI thread; Invoke runs the refresh on the
        ' control's thread and waits for it to finish.
        If InvokeRequired Then
            Invoke(Sub() UpdateControls())
            Return
        End If
        UpdateControls()
    End Sub

    Private Sub UpdateControls()
        Dim u = UpdateNotifier.UpdateData
        UpdateNotifier.GetUpdateStatus()
        ' The button is enabled only when the folder exists and holds at least one file directly
        ' inside it; subfolders alone leave it disabled.
        Dim updateDir = New IO.DirectoryInfo(NPSDir("Update", False, False))
        If updateDir.Exists AndAlso updateDir.GetFiles.Length > 0 Then
            cmdClearCurrentUpdate.Enabled = True
        Else
            cmdClearCurrentUpdate.Enabled = False
        End If
    End Sub

    Private Sub chkSkipValidation_CheckedChanged(sender As Object, e As EventArgs) Handles chkSkipValidation.CheckedChanged
        ' CStr on a Boolean queues "True" or "False".
        SettingsQueue.Add("Updater", "SkipValidation", CStr(chkSkipValidation.Checked), "NPS")
    End Sub

End Class
