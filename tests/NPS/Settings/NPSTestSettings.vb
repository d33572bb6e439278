Imports System.IO
Imports Zentavia.NPS

''' <summary>Points NPS's settings (paths.ini, nps.ini) at a fresh folder for one test.</summary>
Friend Module NPSTestSettings
    Friend ReadOnly Property OutDir As String
        Get
            Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "out"))
        End Get
    End Property

    Private Saved As Tuple(Of INIFile, String, INIFile, INIFile)

    ''' <summary>
    ''' Writes paths.ini ([Paths] into the new folder, the shipped ConfigurationDialogs and Skins of
    ''' out/ with its tips and help, and the given [URLs]) and nps.ini (the given text), and loads them as NPS does.
    ''' </summary>
    Friend Function UseTempSettings(Optional NpsIni As String = "", Optional Urls As IDictionary(Of String, String) = Nothing) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "nps-test-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        Directory.CreateDirectory(dir & "Temp") ' later tests (a canvas's undo files) write there
        Dim paths As New List(Of String) From {
            "[Paths]",
            "INIFile=" & dir & "nps.ini",
            "ExtensionsINIFile=" & dir & "extensions.ini",
            "Temp=" & dir & "Temp",
            "Update=" & dir & "Update",
            "ConfigurationDialogs=" & Path.Combine(OutDir, "ConfigurationDialogs"),
            "Skins=" & Path.Combine(OutDir, "Skins"),
            "Tips=" & Path.Combine(OutDir, "Tips"),
            "Help=" & Path.Combine(OutDir, "Help"),
            "[URLs]"}
        ' Every address NPSURL gives stays on this machine (a closed port unless a test names its server).
        For Each key In {"Update", "UpdateFormUI", "Portal", "FeedbackForm", "FeedbackForm2", "FeedbackFormUI", "OnlineHelp", "uiredir"}
            If Urls Is Nothing OrElse Not Urls.ContainsKey(key) Then paths.Add(key & "=http://127.0.0.1:1/")
        Next
        If Urls IsNot Nothing Then paths.AddRange(Urls.Select(Function(kv) kv.Key & "=" & kv.Value))
        File.WriteAllLines(dir & "paths.ini", paths)
        If Saved Is Nothing Then Saved = Tuple.Create(mdlSettings.NPSSettingsPaths, mdlAppCore.AppPath, mdlSettings.NPSSettingsMain, mdlSettings.NPSExtensionsConfig)
        File.WriteAllText(dir & "nps.ini", NpsIni)
        Directory.CreateDirectory(dir & "Temp")
        mdlSettings.NPSSettingsPaths = New INIFile(dir & "paths.ini", True)
        mdlAppCore.AppPath = dir
        mdlSettings.NPSSettings.LoadConfigurationFiles()
        Return dir
    End Function

    ''' <summary>Puts back the settings the other tests run with.</summary>
    Friend Sub RestoreSettings()
        ' With no settings before (a test run's start), the last folder's stay for the tests that follow.
        If Saved Is Nothing OrElse Saved.Item1 Is Nothing Then Return
        mdlSettings.NPSSettingsPaths = Saved.Item1
        mdlAppCore.AppPath = Saved.Item2
        mdlSettings.NPSSettingsMain = Saved.Item3
        mdlSettings.NPSExtensionsConfig = Saved.Item4
        Saved = Nothing
    End Sub
End Module
