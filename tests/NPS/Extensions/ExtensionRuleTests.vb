Imports System.IO
Imports Xunit
Imports Zentavia.NPS
Imports NPS.Tests.ShellTests

Namespace ExtensionsTests
''' <summary>What LoadExtensions makes of an Extensions folder: a folder without extension.ini, version limits, a disabled extension.</summary>
Public Class ExtensionRuleTests

    <Fact>
    Public Sub LoadExtensions_SkipsFoldersWithoutIniAndMarksVersionLimitsAndDisabled()
        ' UseTempSettings comes from the imported ShellTests module and returns the temporary
        ' settings folder.
        Dim dir As String = UseTempSettings()
        Dim ext As String = Path.Combine(dir, "Ext")
        ' Each pair is a folder name and an extra line for its extension.ini. The NoIni folder
        ' gets no ini at all.
        For Each pair In {({"NoIni", ""}), ({"Future", "MinNPSVersion=99.0.0"}), ({"Past", "MaxNPSVersion=0.0.1"}), ({"Off", ""}), ({"Fine", ""})}
            Directory.CreateDirectory(Path.Combine(ext, pair(0)))
            If pair(0) <> "NoIni" Then
                File.WriteAllText(Path.Combine(ext, pair(0), "extension.ini"), "[General]" & vbCrLf & "Type=Filter" & vbCrLf & "Name=" & pair(0) & vbCrLf & pair(1) & vbCrLf & "[Filter]" & vbCrLf & "Category=Test" & vbCrLf)
            End If
        Next
        ' Listing Off=True under DisabledExtensions disables the extension named Off.
        File.WriteAllText(Path.Combine(dir, "extensions.ini"), "[DisabledExtensions]" & vbCrLf & "Off=True" & vbCrLf)
        mdlSettings.NPSSettingsPaths.WriteString("Paths", "Extensions", ext)
        ' The Extensions path is written first and the configuration is reloaded afterwards, so
        ' LoadExtensions reads the new folder.
        mdlSettings.NPSSettings.LoadConfigurationFiles()
        NPSExtensions.Clear()
        LoadExtensions()
        ' NoIni is skipped. Extensions that are disabled or version-incompatible are still listed,
        ' only flagged. The names are sorted, so load order does not matter.
        Assert.Equal({"Fine", "Future", "Off", "Past"}, NPSExtensions.Select(Function(e) e.InternalName).OrderBy(Function(n) n).ToArray())
        Dim byName = NPSExtensions.ToDictionary(Function(e) e.InternalName)
        Assert.True(byName("Future").VersionIncompatible)
        Assert.True(byName("Past").VersionIncompatible)
        Assert.True(byName("Off").Disabled)
        Assert.False(byName("Fine").Disabled OrElse byName("Fine").VersionIncompatible)
        ' The menu parent is made from the Type and the Category: Filter\Test.
        Assert.Equal("Filter\Test", byName("Fine").Menu.Parent)
        ' The list is emptied again so that later tests do not see these extensions.
        NPSExtensions.Clear()
    End Sub

    <Fact>
    Public Sub Script_StopEndsARepeatLoopAndTheNextLoopRuns()
        Dim script As New NPSScriptInterpreter(Nothing)
        Dim runs As Integer = 0
        ' The first MethodInvoked sets AbortScript, so the five-time repeat runs its body only
        ' once.
        AddHandler script.MethodInvoked, Sub(s, e)
                                             runs += 1
                                             If runs = 1 Then script.AbortScript = True
                                         End Sub
        For Each line In {"repeat 5", "tick", "endrepeat"}
            script.ExecAction(line)
        Next
        Assert.Equal(1, runs)
        ' With AbortScript cleared, a new loop runs in full: two more runs, three in total.
        script.AbortScript = False
        For Each line In {"repeat 2", "tick", "endrepeat"}
            script.ExecAction(line)
        Next
        Assert.Equal(3, runs)
    End Sub

    <Fact>
    Public Sub Script_ALoopWhoseBodyFailsLetsTheNextLoopRun()
        Dim script As New NPSScriptInterpreter(Nothing)
        Dim runs As Integer = 0
        AddHandler script.MethodInvoked, Sub(s, e) runs += 1
        script.ExecAction("repeat 2")
        ' The loop body "set x" fails when endrepeat runs it. The test expects an exception there
        ' and no MethodInvoked.
        script.ExecAction("set x")
        Assert.ThrowsAny(Of Exception)(Function() script.ExecAction("endrepeat"))
        For Each line In {"repeat 2", "tick", "endrepeat"}
            script.ExecAction(line)
        Next
        ' Only the second loop's two runs count, which shows that the failed loop left nothing
        ' behind to block it.
        Assert.Equal(2, runs)
    End Sub

    <Fact>
    Public Sub Host_InputBoxExReturnsWhatIsTyped()
        Dim Timers As New List(Of System.Windows.Forms.Timer)
        OnForm(Of frmInputBox)(Timers, Sub(f)
                                           f.txtInput.Text = "Star"
                                           f.cmdOK.PerformClick()
                                       End Sub)
        ' InputBoxEx shows the input box, which the OnForm action fills with "Star" and confirms.
        Assert.Equal("Star", New ExtensionHost(Nothing).InputBoxEx("Name"))
        ' This test keeps its own timer list, so it disposes the timers itself.
        Timers.ForEach(Sub(t) t.Dispose())
    End Sub
End Class
End Namespace
