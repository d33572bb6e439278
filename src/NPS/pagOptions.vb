' Options page shown as a dialog page that joins the configuration editors by exposing a settings
' queue and a settings-load entry point through IConfigurationEditor.
Imports NPSShared

Public Class pagOptions
    Inherits DialogPage
    Implements IConfigurationEditor

    ''' <summary>
    ''' Auto-implemented, so it holds whatever queue the caller assigns and stays Nothing until one
    ''' is set.
    ''' </summary>
    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

    Private Sub chkOptionsDebug_CheckedChanged(sender As Object, e As EventArgs) Handles chkOptionsDebug.CheckedChanged

    End Sub

    Private Sub cmdOptionsClearSettings_Click(sender As Object, e As EventArgs) Handles cmdOptionsClearSettings.Click

    End Sub

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings

    End Sub
End Class
