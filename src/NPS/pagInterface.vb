' Loads the Interface settings into this page's controls and queues each later control change into
' SettingsQueue under the "Interface" section with the "NPS" tag. Setting control values in
' LoadSettings can raise the change handlers below, so loading may itself queue values. Changing
' the scale factor also marks the queue as needing a restart.
Imports System.Globalization

Public Class pagInterface
    Implements IConfigurationEditor

    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings

        ' Assigning SelectedIndex raises cboInterfaceD_SelectedIndexChanged, which sets whether
        ' the touch-friendly checkbox is enabled.
        cboInterfaceD.SelectedIndex = 6

        chkInterfaceTouchFriendly.Checked = NPSSettings.ReadSettingBool("Interface", "TouchFriendly", False)

        cboInterfaceGripSize.SelectedIndex = NPSSettings.ReadSettingInt("Interface", "GripSize", 1)

        ' The invariant culture writes the decimal point as ".", whatever the user's locale.
        cboInterfaceScaleFactor.Text = NPSSettings.ReadSettingFloat("Interface", "ScaleFactor", 1.0F).ToString(CultureInfo.InvariantCulture)

        chkPerMonitorScaling.Checked = NPSSettings.ReadSettingBool("Interface", "PerMonitorScaling", True)

    End Sub

    Private Sub chkInterfaceTouchFriendly_CheckedChanged(sender As Object, e As EventArgs) Handles chkInterfaceTouchFriendly.CheckedChanged
        SettingsQueue.Add("Interface", "TouchFriendly", chkInterfaceTouchFriendly.Checked, "NPS")
        ' A Static local keeps its count between calls on this page instance and is never reset,
        ' so the label and combo are enabled only from the second checkbox change onward.
        Static Runs As Integer = 0
        Runs += 1
        If Runs > 1 Then
            lblNPSInterface.Enabled = True
            cboInterfaceD.Enabled = True
        End If
    End Sub

    Private Sub cboInterfaceGripSize_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboInterfaceGripSize.SelectedIndexChanged
        SettingsQueue.Add("Interface", "GripSize", cboInterfaceGripSize.SelectedIndex, "NPS")
    End Sub

    Private Sub cboInterfaceScaleFactor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboInterfaceScaleFactor.SelectedIndexChanged
        SettingsQueue.Add("Interface", "ScaleFactor", cboInterfaceScaleFactor.Text, "NPS")
        SettingsQueue.RequiresRestart = True
    End Sub

    Private Sub cboInterfaceD_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboInterfaceD.SelectedIndexChanged
        ' The names are compared exactly and are case-sensitive, so any other text disables the
        ' checkbox.
        If cboInterfaceD.Text = "Obsidian" Or cboInterfaceD.Text = "Obsidian_v2" Or cboInterfaceD.Text = "Metro" Then
            chkInterfaceTouchFriendly.Enabled = True
        Else
            chkInterfaceTouchFriendly.Enabled = False
        End If
    End Sub

    Private Sub chkPerMonitorScaling_CheckedChanged(sender As Object, e As EventArgs) Handles chkPerMonitorScaling.CheckedChanged
        SettingsQueue.Add("Interface", "PerMonitorScaling", chkPerMonitorScaling.Checked, "NPS")
    End Sub

End Class
