' Settings page for the color picker: LoadSettings copies stored ColorPicker values into the
' controls, and each control's change handler queues its new value in SettingsQueue instead of
' writing it straight away. SettingsQueue must be assigned before LoadSettings runs, because
' LoadSettings calls the dialog-type handler directly, and that handler adds to the queue. Only
' the first dialog type keeps the other options enabled.
Partial Public Class pagColorPicker
    Inherits DialogPage
    Implements IConfigurationEditor

    Public Sub New()
        'This call is required by the designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        ' dt starts at zero, so a stored value that matches none of the cases falls back to the
        ' first item. The lowercase comparison lets "System" and "SYSTEM" both match.
        Dim dt As NPSColorDialogType
        Select Case LCase(NPSSettings.ReadSettingString("ColorPicker", "DialogType", "NPS"))
            Case "nps"
                dt = NPSColorDialogType.NPS
            Case "system"
                dt = NPSColorDialogType.System
            Case "quickeval"
                dt = NPSColorDialogType.QuickEval
        End Select
        ' The enum value is used directly as the combo index, so the enum order must match the
        ' order of the combo items.
        cboColorPickerDialogType.SelectedIndex = dt
        ' Only "simple", in any letter case, picks index 1; any other value, including the
        ' "Advanced" default, picks index 0.
        cboColorPickerDialogView.SelectedIndex = IIf(LCase(NPSSettings.ReadSettingString("ColorPicker", "DialogView", "Advanced")) = "simple", 1, 0)
        chkColorPickerMenuBar.Checked = NPSSettings.ReadSettingBool("ColorPicker", "MenuBar", "True")
        chkColorPickerStatusBar.Checked = NPSSettings.ReadSettingBool("ColorPicker", "StatusBar", "True")
        chkColorPickerShowSolidColor.Checked = NPSSettings.ReadSettingBool("ColorPicker", "SolidColor", "True")
        ' If reading or converting the stored mode throws, the first mode in the list is selected.
        Try
            cboColorPickerColorMode.SelectedIndex = NPSSettings.ReadSetting(Of NPSColorMode)("ColorPicker.ColorMode", NPSColorMode.TrueColor)
        Catch
            cboColorPickerColorMode.SelectedIndex = 0
        End Try

        ' Called explicitly because setting SelectedIndex to its current value raises no event.
        ' This keeps the enabled state in line with the loaded type.
        Call cboColorPickerDialogType_SelectedIndexChanged(cboColorPickerDialogType, Nothing)
        SetFlatAppearance(cmdColorPickerResetBalloonTips)
    End Sub

    Private Sub cboColorPickerDialogType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboColorPickerDialogType.SelectedIndexChanged
        Dim stat As Boolean
        ' Index 0 (NPS) enables the options below; System and QuickEval disable them all.
        stat = cboColorPickerDialogType.SelectedIndex = 0
        lblColorPickerColorMode.Enabled = stat
        lblColorPickerDialogView.Enabled = stat
        cboColorPickerColorMode.Enabled = stat
        cboColorPickerDialogView.Enabled = stat
        chkColorPickerMenuBar.Enabled = stat
        chkColorPickerStatusBar.Enabled = stat
        chkColorPickerShowSolidColor.Enabled = stat
        cmdColorPickerResetBalloonTips.Enabled = stat
        ' dt stays empty if the index is outside the three known types, for example -1 when
        ' nothing is selected.
        Dim dt As String = ""
        Select Case CType(cboColorPickerDialogType.SelectedIndex, NPSColorDialogType)
            Case NPSColorDialogType.NPS
                dt = "NPS"
            Case NPSColorDialogType.System
                dt = "System"
            Case NPSColorDialogType.QuickEval
                dt = "QuickEval"
        End Select
        SettingsQueue.Add("ColorPicker", "DialogType", dt, "NPS")
    End Sub

    Private Sub cmdColorPickerResetBalloonTips_Click(sender As Object, e As EventArgs) Handles cmdColorPickerResetBalloonTips.Click
        SettingsQueue.Add("ColorPicker", "BalloonDisplayed", "False", "NPS")
    End Sub

    Private Sub cboColorPickerDialogView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboColorPickerDialogView.SelectedIndexChanged
        SettingsQueue.Add("ColorPicker", "DialogView", IIf(cboColorPickerDialogView.SelectedIndex = 1, "Simple", "Advanced"), "NPS")
    End Sub

    Private Sub chkColorPickerMenuBar_CheckedChanged(sender As Object, e As EventArgs) Handles chkColorPickerMenuBar.CheckedChanged
        SettingsQueue.Add("ColorPicker", "MenuBar", chkColorPickerMenuBar.Checked, "NPS")
    End Sub

    Private Sub cboColorPickerColorMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboColorPickerColorMode.SelectedIndexChanged
        ' The selected index goes through ScriptableTypeToText, so a text value is queued rather
        ' than the index itself.
        SettingsQueue.Add("ColorPicker", "ColorMode", ScriptableTypeToText(Of NPSColorMode)(cboColorPickerColorMode.SelectedIndex), "NPS")
    End Sub

    Private Sub chkColorPickerShowSolidColor_CheckedChanged(sender As Object, e As EventArgs) Handles chkColorPickerShowSolidColor.CheckedChanged
        SettingsQueue.Add("ColorPicker", "SolidColor", chkColorPickerShowSolidColor.Checked, "NPS")
    End Sub

    Private Sub chkColorPickerStatusBar_CheckedChanged(sender As Object, e As EventArgs) Handles chkColorPickerStatusBar.CheckedChanged
        SettingsQueue.Add("ColorPicker", "StatusBar", chkColorPickerStatusBar.Checked, "NPS")
    End Sub

    Private Sub pagColorPicker_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
