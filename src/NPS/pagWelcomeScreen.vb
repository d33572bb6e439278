' Settings page for the welcome screen and its tips. LoadSettings copies stored values into the
' controls and lists the files in the tips directory as tip databases. Each control's change
' handler then adds its new value to SettingsQueue under "NPS" instead of writing it directly. The
' reset button is the exception and writes LastTip at once. SettingsQueue must be assigned before
' LoadSettings runs, because loading calls handlers that add to it.
Imports System.IO
Imports Zentavia.NPSShared

Public Class pagWelcomeScreen : Inherits DialogPage : Implements IConfigurationEditor

    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        chkWelcomeScreenEnabled.Checked = NPSSettings.ReadSettingBool("General", "ShowWelcomeScreen", True)
        ' Setting Checked raises CheckedChanged only when the value actually changes, so the
        ' handler is called explicitly to sync the tip controls' enabled state and queue the
        ' loaded value.
        chkWelcomeScreenEnabled_CheckedChanged(Nothing, Nothing)
        chkWelcomeScreenRandomizeTips.Checked = NPSSettings.ReadSettingBool("Tips", "RandomTips", False)
        chkWelcomeScreenHighPriorityTips.Checked = NPSSettings.ReadSettingBool("Tips", "HighPriority", False)
        cboWelcomeScreenTipDatabase.Items.Clear()
        ' Every file in the directory is offered by name, with no extension filter.
        Dim tipDir As DirectoryInfo = New DirectoryInfo(NPSDir("Tips", False, False))
        For Each fItm As FileInfo In tipDir.GetFiles()
            cboWelcomeScreenTipDatabase.Items.Add(fItm.Name)
        Next
        ' Runs after the list is filled, so a stored name that matches a file selects it. A name
        ' with no matching file still shows as plain text.
        cboWelcomeScreenTipDatabase.Text = NPSSettings.ReadSettingString("Tips", "TipFile", "Tips.txt")
    End Sub

    Private Sub chkWelcomeScreenEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkWelcomeScreenEnabled.CheckedChanged
        ' CStr of a Boolean stores "True" or "False", which ReadSettingBool reads back on the next
        ' load.
        SettingsQueue.Add("General", "ShowWelcomeScreen", CStr(chkWelcomeScreenEnabled.Checked), "NPS")
        If chkWelcomeScreenEnabled.Checked Then
            lblWelcomeScreenTipOptions.Enabled = True
            lblWelcomeScreenTipDatabase.Enabled = True
            cboWelcomeScreenTipDatabase.Enabled = True
            chkWelcomeScreenRandomizeTips.Enabled = True
            chkWelcomeScreenRandomizeTips.Enabled = True
            cmdWelcomeScreenResetTips.Enabled = True
        Else
            lblWelcomeScreenTipOptions.Enabled = False
            lblWelcomeScreenTipDatabase.Enabled = False
            cboWelcomeScreenTipDatabase.Enabled = False
            chkWelcomeScreenRandomizeTips.Enabled = False
            chkWelcomeScreenRandomizeTips.Enabled = False
            cmdWelcomeScreenResetTips.Enabled = False
        End If
    End Sub

    Private Sub cmdWelcomeScreenResetTips_Click(sender As Object, e As EventArgs) Handles cmdWelcomeScreenResetTips.Click
        ' The dialog defaults to No, and only an explicit Yes resets the tips.
        If MsgBoxEx("ResetTips", "Reset tips?", "This will reset the current tip to the beginning of the database, and will start tips sequentially from the beginning. This action cannot be undone." + vbCrLf + vbCrLf + "Note that this has no effect if random tips are enabled, although you will lose the saved tip location if you disable random tips.",
                      Text, Enums.NPSDialogButtonFlags.YesNo, Enums.NPSDialogButtonFlags.No, Enums.NPSDialogIcon.Warning, Nothing, True, False, "", "", "", "", "", "", "", "", "", "", Nothing) = DialogResult.Yes Then
            ' Written directly rather than queued, so it persists even if the surrounding dialog
            ' is cancelled.
            NPSSettings.WriteSetting("Tips", "LastTip", "0")
            MsgBoxEx("Tips have been reset.", MsgBoxStyle.Information, Nothing)
        End If
    End Sub

    Private Sub chkWelcomeScreenRandomizeTips_CheckedChanged(sender As Object, e As EventArgs) Handles chkWelcomeScreenRandomizeTips.CheckedChanged
        SettingsQueue.Add("Tips", "RandomTips", CStr(chkWelcomeScreenRandomizeTips.Checked), "NPS")
    End Sub

    Private Sub chkWelcomeScreenHighPriorityTips_CheckedChanged(sender As Object, e As EventArgs) Handles chkWelcomeScreenHighPriorityTips.CheckedChanged
        SettingsQueue.Add("Tips", "HighPriority", CStr(chkWelcomeScreenHighPriorityTips.Checked), "NPS")
    End Sub

    Private Sub cboWelcomeScreenTipDatabase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboWelcomeScreenTipDatabase.SelectedIndexChanged
        ' Fires on selection only, so text typed into the combo is not queued.
        SettingsQueue.Add("Tips", "TipFile", cboWelcomeScreenTipDatabase.Text, "NPS")
    End Sub
End Class
