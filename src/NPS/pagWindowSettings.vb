' Shows window, toolbar and panel options as check boxes and records every change in a settings
' queue supplied by the owning dialog. LoadSettings fills the boxes from stored settings, falling
' back to defaults when a key is absent. Each box's CheckedChanged handler queues its new state
' under the same section and key that LoadSettings reads. The reset button queues an empty value
' for every key found in the suppressed-dialog and suppressed-warning sections.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.Windows.Forms

Public Class pagWindowSettings
    Inherits DialogPage
    Implements IConfigurationEditor

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Every CheckedChanged handler writes into this queue, so it must be assigned before
    ''' LoadSettings runs: setting Checked to a different value raises CheckedChanged.
    ''' </summary>
    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        chkSaveWindowSettings.Checked = NPSSettings.ReadSettingBool("General", "SaveWindowSettings", "True")

        ' When a key is absent, the menu bar, standard toolbar, left panel and right panel start
        ' shown, while the zoom toolbar and bottom panel start hidden.
        chkWindowToolbarsMenuBar.Checked = NPSSettings.ReadSettingBool("Toolbars", "MenuBar", True)
        chkWindowToolbarsStandard.Checked = NPSSettings.ReadSettingBool("Toolbars", "Standard", True)
        chkWindowToolbarsZoom.Checked = NPSSettings.ReadSettingBool("Toolbars", "Zoom", False)
        chkWindowPanelLeft.Checked = NPSSettings.ReadSettingBool("Toolbars", "LeftPanel", True)
        chkWindowPanelBottom.Checked = NPSSettings.ReadSettingBool("Toolbars", "BottomPanel", False)
        chkWindowPanelRight.Checked = NPSSettings.ReadSettingBool("Toolbars", "RightPanel", True)

    End Sub
    ''' <summary>
    ''' The change is only queued here, tagged "NPS", and is not written to the settings directly.
    ''' </summary>
    Private Sub chkWindowToolbarsMenuBar_CheckedChanged(sender As Object, e As EventArgs) Handles chkWindowToolbarsMenuBar.CheckedChanged

        SettingsQueue.Add("Toolbars", "MenuBar", chkWindowToolbarsMenuBar.Checked, "NPS")
    End Sub

    Private Sub chkWindowToolbarsStandard_CheckedChanged(sender As Object, e As EventArgs) Handles chkWindowToolbarsStandard.CheckedChanged

        SettingsQueue.Add("Toolbars", "Standard", chkWindowToolbarsStandard.Checked, "NPS")
    End Sub

    Private Sub chkWindowToolbarsZoom_CheckedChanged(sender As Object, e As EventArgs) Handles chkWindowToolbarsZoom.CheckedChanged

        SettingsQueue.Add("Toolbars", "Zoom", chkWindowToolbarsZoom.Checked, "NPS")
    End Sub

    Private Sub chkWindowPanelLeft_CheckedChanged(sender As Object, e As EventArgs) Handles chkWindowPanelLeft.CheckedChanged

        SettingsQueue.Add("Toolbars", "LeftPanel", chkWindowPanelLeft.Checked, "NPS")
    End Sub

    Private Sub chkWindowPanelBottom_CheckedChanged(sender As Object, e As EventArgs) Handles chkWindowPanelBottom.CheckedChanged

        SettingsQueue.Add("Toolbars", "BottomPanel", chkWindowPanelBottom.Checked, "NPS")
    End Sub

    Private Sub chkWindowPanelRight_CheckedChanged(sender As Object, e As EventArgs) Handles chkWindowPanelRight.CheckedChanged

        SettingsQueue.Add("Toolbars", "RightPanel", chkWindowPanelRight.Checked, "NPS")
    End Sub

    Private Sub chkSaveWindowSettings_CheckedChanged(sender As Object, e As EventArgs) Handles chkSaveWindowSettings.CheckedChanged

        SettingsQueue.Add("General", "SaveWindowSettings", chkSaveWindowSettings.Checked, "NPS")
    End Sub


    Private Sub cmdDialogReset_Click(sender As Object, e As EventArgs) Handles cmdDialogReset.Click
        ' Every dialog and warning the user chose not to see again is shown again after OK.
        For Each key In NPSSettingsMain.GetSection("SuppressDialogs").Keys
            SettingsQueue.Add("SuppressDialogs", key, "", "NPS")
        Next
        For Each key In NPSSettingsMain.GetSection("SuppressWarnings").Keys
            SettingsQueue.Add("SuppressWarnings", key, "", "NPS")
        Next
    End Sub
End Class
