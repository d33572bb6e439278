' Settings page for layer options. LoadSettings fills the three check boxes and the renderer combo
' box from stored NPS settings. Each control's change handler then queues its new value on
' SettingsQueue under the "Layers" section with the "NPS" tag. SettingsQueue must be assigned
' before any control changes, because every handler calls Add on it.
Partial Public Class pagLayers
    Inherits DialogPage
    Implements IConfigurationEditor
    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue
    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        chkEnableLayers.Checked = NPSSettings.ReadSettingBool("Layers", "Enabled", True)
        chkAlwaysShowLayers.Checked = NPSSettings.ReadSettingBool("Layers", "AlwaysShow", True)
        chkCompactLayerList.Checked = NPSSettings.ReadSettingBool("Layers", "CompactView", False)
        cboLayerRenderer.SelectedIndex = NPSSettings.ReadSetting("Layers.Renderer", NPSLayerRenderer.NPS)
    End Sub

    Private Sub chkEnableLayers_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableLayers.CheckedChanged
        SettingsQueue.Add("Layers", "Enabled", chkEnableLayers.Checked, "NPS")
        ' Only the Enabled toggle marks the queue as needing a restart; the other layer settings
        ' are queued without that flag.
        SettingsQueue.RequiresRestart = True
    End Sub

    Private Sub chkAlwaysShowLayers_CheckedChanged(sender As Object, e As EventArgs) Handles chkAlwaysShowLayers.CheckedChanged
        SettingsQueue.Add("Layers", "AlwaysShow", chkAlwaysShowLayers.Checked, "NPS")
    End Sub

    Private Sub PagLayers_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub ChkCompactLayerList_CheckedChanged(sender As Object, e As EventArgs) Handles chkCompactLayerList.CheckedChanged
        SettingsQueue.Add("Layers", "CompactView", chkCompactLayerList.Checked, "NPS")
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub

    Private Sub cboLayerRenderer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboLayerRenderer.SelectedIndexChanged
        ' The warning label follows every selection change, including the one made when
        ' LoadSettings sets the index.
        If cboLayerRenderer.SelectedIndex = 0 Then
            lblBlendWarning.Visible = True
        Else
            lblBlendWarning.Visible = False
        End If

        ' The index is cast straight to NPSLayerRenderer, so the combo box items must be in the
        ' same order as the enum values. The choice is stored as the text from
        ' ScriptableTypeToText, not as a number.
        SettingsQueue.Add("Layers", "Renderer", ScriptableTypeToText(CType(cboLayerRenderer.SelectedIndex, NPSLayerRenderer)), "NPS")
    End Sub
End Class
