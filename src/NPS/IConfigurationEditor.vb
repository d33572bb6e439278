''' <summary>
''' Editor contract holding an NPSSettingsQueue and a call that loads settings.
''' </summary>
Public Interface IConfigurationEditor
    Property SettingsQueue() As NPSSettingsQueue
    Sub LoadSettings()
End Interface
