''' <summary>
''' Configuration editor page whose settings load always selects the first startup instance mode,
''' without reading any stored value.
''' </summary>
Public Class pagStartup
    Implements IConfigurationEditor

    ''' <summary>
    ''' Queue set through the editor interface; this page's shown code never reads or writes it.
    ''' </summary>
    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

    'Settings Load

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        'always use hybrid instancing
        cboStartupInstanceMode.SelectedIndex = 0
    End Sub

    'UI

    Private Sub pagStartup_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub
End Class
