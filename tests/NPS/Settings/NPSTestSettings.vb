Imports System.IO
Imports Zentavia.NPS

Namespace ShellTests
''' <summary>Points NPS's settings (paths.ini, nps.ini) at a fresh folder for one test.</summary>
Friend Module NPSTestSettings
    Friend ReadOnly Property OutDir As String
        Get
            Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "out"))
        End Get
    End Property

    ''' <summary>
    ''' Writes paths.ini ([Paths] into the new folder, the shipped ConfigurationDialogs and Skins of
    ''' out/ with its tips and help, and the given [URLs]) and nps.ini (the given text), and loads them as NPS does.
    ''' </summary>
    Friend Function UseTempSettings(Optional NpsIni As String = "", Optional Urls As IDictionary(Of String, String) = Nothing) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "nps-test-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir & "Temp")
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
        If Urls IsNot Nothing Then paths.AddRange(Urls.Select(Function(kv) kv.Key & "=" & kv.Value))
        File.WriteAllLines(dir & "paths.ini", paths)
        File.WriteAllText(dir & "nps.ini", NpsIni)
        mdlSettings.NPSSettingsPaths = New INIFile(dir & "paths.ini", True)
        mdlAppCore.AppPath = dir
        mdlSettings.NPSSettings.LoadConfigurationFiles()
        Return dir
    End Function
End Module
End Namespace
