''' <summary>
''' Empty configuration page that provides a settings queue and a load method that does nothing.
''' </summary>
Public Class pagBlank
    Inherits NPS.DialogPage
    Implements IConfigurationEditor

    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue
    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings

    End Sub
End Class
