''' <summary>
''' Settings page that loads the scrolling options into its controls and queues each later change
''' into SettingsQueue under the "Scrolling" section tagged "NPS". LoadSettings fills the controls
''' from NPSSettings, and each control's change handler writes its value back to the queue.
''' SettingsQueue must be set before any handler other than the pixel-box one runs, because only
''' that handler checks it for Nothing. Setting controls inside LoadSettings raises their change
''' events, so loading can queue values as well.
''' </summary>
Public Class pagScrolling
    Implements IConfigurationEditor
    Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue
    Public Overloads Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        Dim scrollingMode As NPSScrollWheelMode = NPSSettings.ReadSetting(Of NPSScrollWheelMode)("Scrolling.WheelMode", NPSScrollWheelMode.Smooth)
        ' The four option buttons are listed in the same order that ScrollWheelModeHandler passes
        ' them to BoolsToInt, so one mode value round-trips to the same checked button.
        IntToBools(scrollingMode, optScrollingDisabled.Checked, optScrollingSmooth.Checked, optScrollingDiscrete.Checked, optScrollingAbsolute.Checked, False, False, False, False, False, False)
        txtScrollPixels.Value = NPSSettings.ReadSetting(Of Integer)("Scrolling.WheelDelta", 40)
        chkScrollingAutoScroll.Checked = NPSSettings.ReadSettingBool("Scrolling", "AutoScroll", True)
        ' The default is the control's current state, so with no stored value the checkbox keeps
        ' its designer setting.
        chkScrollingAutoHorizontal.Checked = NPSSettings.ReadSettingBool("Scrolling", "AutoHorizontal", chkScrollingAutoHorizontal.Checked)
        ' Each combo stores its raw SelectedIndex, so the item order in the combo defines what
        ' each stored number means; reordering items changes the meaning of saved values.
        cboScrollingCtrl.SelectedIndex = NPSSettings.ReadSettingInt("Scrolling", "CtrlWheelAction", 4)
        cboScrollingAlt.SelectedIndex = NPSSettings.ReadSettingInt("Scrolling", "AltWheelAction", 5)
        cboScrollingShift.SelectedIndex = NPSSettings.ReadSettingInt("Scrolling", "ShiftWheelAction", 2)
    End Sub

    Private Sub ScrollWheelModeHandler(sender As System.Object, e As EventArgs) Handles optScrollingAbsolute.CheckedChanged, optScrollingDiscrete.CheckedChanged, optScrollingSmooth.CheckedChanged, optScrollingDisabled.CheckedChanged
        ' The enabled states are refreshed before queueing, so they follow the mode now checked.
        UpdateScrollControls()
        SettingsQueue.Add("Scrolling", "WheelMode", ScriptableTypeToText(Of NPSScrollWheelMode)(CType(BoolsToInt(optScrollingDisabled.Checked, optScrollingSmooth.Checked, optScrollingDiscrete.Checked, optScrollingAbsolute.Checked), NPSScrollWheelMode)), "NPS")
    End Sub

    Private Sub UpdateScrollControls()
        ' Disabled mode greys out auto-horizontal and all three modifier-wheel actions, because
        ' they only apply while the wheel scrolls.
        If optScrollingDisabled.Checked = False Then
            chkScrollingAutoHorizontal.Enabled = True
            lblScrollingCtrl.Enabled = True
            lblScrollingAlt.Enabled = True
            lblScrollingShift.Enabled = True
            cboScrollingCtrl.Enabled = True
            cboScrollingAlt.Enabled = True
            cboScrollingShift.Enabled = True
        Else
            chkScrollingAutoHorizontal.Enabled = False
            lblScrollingCtrl.Enabled = False
            lblScrollingAlt.Enabled = False
            lblScrollingShift.Enabled = False
            cboScrollingCtrl.Enabled = False
            cboScrollingAlt.Enabled = False
            cboScrollingShift.Enabled = False
        End If
        ' The pixel amount is only editable in Absolute mode.
        If optScrollingAbsolute.Checked = True Then
            txtScrollPixels.Enabled = True
        Else
            txtScrollPixels.Enabled = False
        End If
    End Sub

    Private Sub chkScrollingAutoHorizontal_CheckedChanged(sender As System.Object, e As EventArgs) Handles chkScrollingAutoHorizontal.CheckedChanged
        SettingsQueue.Add("Scrolling", "AutoHorizontal", chkScrollingAutoHorizontal.Checked, "NPS")
    End Sub

    Private Sub chkScrollingAutoScroll_CheckedChanged(sender As System.Object, e As EventArgs) Handles chkScrollingAutoScroll.CheckedChanged
        SettingsQueue.Add("Scrolling", "AutoScroll", chkScrollingAutoScroll.Checked, "NPS")
    End Sub

    Private Sub cboScrollingCtrl_SelectedIndexChanged(sender As System.Object, e As EventArgs) Handles cboScrollingCtrl.SelectedIndexChanged
        SettingsQueue.Add("Scrolling", "CtrlWheelAction", cboScrollingCtrl.SelectedIndex, "NPS")
    End Sub

    Private Sub cboScrollingAlt_SelectedIndexChanged(sender As System.Object, e As EventArgs) Handles cboScrollingAlt.SelectedIndexChanged
        SettingsQueue.Add("Scrolling", "AltWheelAction", cboScrollingAlt.SelectedIndex, "NPS")
    End Sub

    Private Sub cboScrollingShift_SelectedIndexChanged(sender As System.Object, e As EventArgs) Handles cboScrollingShift.SelectedIndexChanged
        SettingsQueue.Add("Scrolling", "ShiftWheelAction", cboScrollingShift.SelectedIndex, "NPS")
    End Sub

    Private Sub pagScrolling_Load(sender As System.Object, e As EventArgs) Handles MyBase.Load
        ' The pixel box sits 8 pixels right of the Absolute button, following that button's width
        ' at runtime.
        txtScrollPixels.Left = optScrollingAbsolute.Left + optScrollingAbsolute.Width + 8
    End Sub

    Private Sub txtScrollPixels_ValueChanged(sender As System.Object, e As EventArgs) Handles txtScrollPixels.ValueChanged
        ' No value is queued while SettingsQueue is Nothing.
        If SettingsQueue IsNot Nothing Then SettingsQueue.Add("Scrolling", "WheelDelta", txtScrollPixels.Value, "NPS")
    End Sub

End Class
