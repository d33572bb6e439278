''' <summary>
''' Typed access to the main INI file; keys take the form Section.Key.
''' </summary>
Public Class NPSAppSettings

    ''' <summary>
    ''' Reads the specified setting from the main .INI file
    ''' </summary>
    ''' <typeparam name="T">The setting type</typeparam>
    ''' <param name="Key">Section.Key</param>
    ''' <param name="DefaultValue">The default value if no setting found</param>
    Public Function ReadSetting(Of T)(Key As String, Optional DefaultValue As T = Nothing) As T
        ' Before LoadConfigurationFiles the default is returned and nothing is read.
        If NPSSettingsMain Is Nothing Then Return DefaultValue

        Try
            ' The default is turned into text as the INI fallback, then parsed back to T. Only
            ' InvalidScriptableTypeException is caught; other errors reach the caller.
            Return TextToScriptableType(Of T)(NPSSettingsMain.GetString(Key, ScriptableTypeToText(Of T)(DefaultValue)))
        Catch ex As InvalidScriptableTypeException
            Return DefaultValue
        End Try
    End Function

    Public Sub WriteSetting(Of T)(Key As String, Value As T)
        ' Writes are dropped silently when the main INI isn't loaded.
        If NPSSettingsMain Is Nothing Then Return

        NPSSettingsMain.WriteString(Key, ScriptableTypeToText(Of T)(Value))
    End Sub

    Public Sub ClearSetting(Key As String)
        ' Assumes LoadConfigurationFiles has run.
        NPSSettingsMain.DeleteValue(Key)
    End Sub

    Public Sub LoadConfigurationFiles()
        ''------------------------------------------
        ''Load the active configuration file(s)
        ''Main settings .INI
        NPSSettingsMain = New INIFile(NPSDir("INIFile", True), True)
        NPSExtensionsConfig = New INIFile(NPSDir("ExtensionsINIFile", True), True)
    End Sub

#Region "Deprecated compatibility functions"
    ' For example, Section "View" and Key "Zoom" give "View.Zoom", while an empty Section gives
    ' just "Zoom". The deprecated readers and WriteSetting all use it.
    Private Shared Function SettingKey(Section As String, Key As String) As String
        Return (If(Section.Length > 0, Section & ".", "")) & Key
    End Function

    Public Function ReadSettingString(Section As String, Key As String, Optional DefaultValue As String = "") As String
        Return ReadSetting(SettingKey(Section, Key), DefaultValue)
    End Function

    Public Function ReadSettingInt(Section As String, Key As String, Optional DefaultValue As Integer = 0) As Integer
        Return ReadSetting(SettingKey(Section, Key), DefaultValue)
    End Function

    Public Function ReadSettingFloat(Section As String, Key As String, Optional DefaultValue As Single = 0) As Single
        Return ReadSetting(SettingKey(Section, Key), DefaultValue)
    End Function

    Public Function ReadSettingBool(Section As String, Key As String, Optional DefaultValue As Boolean = False) As Boolean
        Return ReadSetting(SettingKey(Section, Key), DefaultValue)
    End Function

    Public Sub WriteSetting(Section As String, Key As String, Value As Object)
        Dim FullKey As String = SettingKey(Section, Key)

        If Value Is Nothing Then
            ' Nothing is stored as an empty string.
            WriteSetting(Of String)(FullKey, "")
        ElseIf TypeOf Value Is Boolean Then
            WriteSetting(Of Boolean)(FullKey, Value)
        ElseIf TypeOf Value Is Integer Then
            WriteSetting(Of Integer)(FullKey, Value)
        Else
            ' Other types, Single included, are stored through ToString and so follow the current
            ' culture.
            WriteSetting(Of String)(FullKey, Value.ToString())
        End If

        DebMsg("DEPRECATED: Write setting '" & FullKey & "' successful", NPSDebugMessageType.Warning)
    End Sub

    Public Sub WriteSetting(Setting As AppSettingsObject)
        ' The configuration editor queues "!REMOVE!" for a setting it deletes.
        If Setting.Value = "!REMOVE!" Then ClearSetting(Setting.FullKey) : Return
        WriteSetting(Setting.Section, Setting.Key, Setting.Value)
    End Sub
#End Region

End Class
