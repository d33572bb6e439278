''' <summary>
''' Edits browser preferences on an options page. LoadSettings fills the controls from stored
''' NPSSettings values, and the change handlers push each edited value into the shared SettingsQueue
''' under the "NPS" tag. The preset buttons only write to the home-page text box, whose TextChanged
''' handler then queues the value.
''' </summary>
Public Class pagBrowser : Inherits DialogPage : Implements IConfigurationEditor

    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

    ''' <summary>
    ''' Setting the controls here can raise their change handlers, which call SettingsQueue.Add, so
    ''' SettingsQueue must be assigned before this runs. The window-settings box is wired to Click,
    ''' so loading it queues nothing.
    ''' </summary>
    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        chkBrowserShowMenu.Checked = NPSSettings.ReadSettingBool("Browser", "ShowMenu", "False")
        txtBrowserHomePage.Text = NPSSettings.ReadSettingString("Browser", "HomePage", "http://zentavia.example/portal.php?action=nps.browserhome")
        chkBrowserDPIEmulation.Checked = NPSSettings.ReadSettingBool("Browser", "DPIEmulation", True)
        chkSaveBrowserWindowSettings.Checked = NPSSettings.ReadSettingBool("General", "SaveBrowserWindowSettings", "True")
    End Sub

    Private Sub cmdBrowserUseBlank_Click(sender As Object, e As EventArgs) Handles cmdBrowserUseBlank.Click
        txtBrowserHomePage.Text = "about:blank"
    End Sub

    Private Sub cmdBrowserUseIE_Click(sender As Object, e As EventArgs) Handles cmdBrowserUseIE.Click
        ' Uses a marker string rather than a web address; it is queued through TextChanged like
        ' any typed text.
        txtBrowserHomePage.Text = "zentaviabrowser:iehome"
    End Sub

    Private Sub chkSaveBrowserWindowSettings_CheckedChanged(sender As Object, e As EventArgs) Handles chkSaveBrowserWindowSettings.Click
        SettingsQueue.Add("General", "SaveBrowserWindowSettings", CStr(chkSaveBrowserWindowSettings.Checked), "NPS")
    End Sub

    ''' <summary>
    ''' Runs on every text change, from typing, the preset buttons or LoadSettings, and passes the
    ''' full current text to Add each time.
    ''' </summary>
    Private Sub txtBrowserHomePage_TextChanged(sender As Object, e As EventArgs) Handles txtBrowserHomePage.TextChanged
        SettingsQueue.Add("Browser", "HomePage", txtBrowserHomePage.Text, "NPS")
    End Sub

    Private Sub cmdInternetOptions_Click(sender As Object, e As EventArgs) Handles cmdInternetOptions.Click
        ' Opens the Windows Internet Options control panel through Rundll32; nothing is queued
        ' here.
        System.Diagnostics.Process.Start("Rundll32.exe", "shell32.dll,Control_RunDLL inetcpl.cpl")
    End Sub

    Private Sub cmdBrowserUseDefault_Click(sender As Object, e As EventArgs) Handles cmdBrowserUseDefault.Click
        txtBrowserHomePage.Text = "http://zentavia.example/portal.php?action=nps.browserhome"
    End Sub

    Sub New()
        InitializeComponent()
    End Sub

    Private Sub PagBrowser_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub chkBrowserShowMenu_CheckedChanged(sender As Object, e As EventArgs) Handles chkBrowserShowMenu.CheckedChanged
        SettingsQueue.Add("Browser", "ShowMenu", CStr(chkBrowserShowMenu.Checked), "NPS")
    End Sub

    Private Sub ChkBrowserDPIEmulation_CheckedChanged(sender As Object, e As EventArgs) Handles chkBrowserDPIEmulation.CheckedChanged
        SettingsQueue.Add("Browser", "DPIEmulation", CStr(chkBrowserDPIEmulation.Checked), "NPS")
        ' Only this handler sets RequiresRestart; the other settings leave it unchanged.
        SettingsQueue.RequiresRestart = True
    End Sub
End Class
