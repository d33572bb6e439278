Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit
Imports Zentavia.NPS.ExtensionModel

Namespace Filters

Public Class ExtensionFolderTests
    ''' <summary>
    ''' Every Extensions/&lt;name&gt;/ folder holds one DLL (no ZentaviaNPS.dll) and an extension.ini whose class loads
    ''' as an INPSFilter of the namespace &lt;name&gt; (the name scripts call, e.g. filter.InvertColors); a filter whose SetDefaultParams sets parameters has a view: a WinForms class, or a Simple .json
    ''' that lists exactly those parameters (Channels.* may be left to the dialog's channel picker when it is shown).
    ''' </summary>
    <Fact>
    Public Sub EveryExtensionFolderHoldsWhatTheHostReads()
        Dim dirs = Directory.GetDirectories(Path.Combine(OutputFolderTests.OutDir, "Extensions"))
        Assert.NotEmpty(dirs)
        For Each folder In dirs
            Dim name = Path.GetFileName(folder)
            Dim ini = ReadIni(Path.Combine(folder, "extension.ini"))
            Dim dll = Directory.GetFiles(folder, "*.dll").Single
            Assert.False(File.Exists(Path.Combine(folder, "ZentaviaNPS.dll")), name)
            Assert.Equal("filter", ini("general.type").ToLower)
            Assert.NotEmpty(ini("general.name"))
            Assert.NotEmpty(ini("filter.category"))
            Dim asm = Reflection.Assembly.LoadFile(dll)
            Dim cls = ini("general.classname")
            If cls = "$auto$" Then cls = asm.GetExportedTypes.First(Function(t) GetType(INPSFilter).IsAssignableFrom(t)).FullName
            Assert.StartsWith(name & ".", cls)
            Dim f = CType(Activator.CreateInstance(asm.GetType(cls, True)), INPSFilter)
            If TypeOf f Is INPSHostedExtension Then CType(f, INPSHostedExtension).ExtensionHost = New TestHost
            f.SetDefaultParams()
            Dim params = f.Parameters.Keys.ToList
            Dim uiType = If(ini.ContainsKey("ui.type"), ini("ui.type").ToLower, "none")
            If uiType = "winforms" Then
                Assert.True(GetType(INPSFormsUI).IsAssignableFrom(asm.GetType(ini("ui.definition"), True)), name)
            ElseIf params.Any(Function(p) Not p.StartsWith("Channels.")) Then
                Assert.Equal("simple", uiType)
                Dim listed = Regex.Matches(File.ReadAllText(Path.Combine(folder, ini("ui.definition"))), """paramName""\s*:\s*""([^""]+)""").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToList
                Assert.Equal(listed.Distinct.Count, listed.Count)
                Assert.Empty(listed.Except(params))
                Dim left = params.Except(listed).ToList
                Assert.True(left.All(Function(p) p.StartsWith("Channels.")), name & ": " & String.Join(", ", left))
                If left.Any Then Assert.False(ini.ContainsKey("ui.hidechannelpicker") AndAlso CBool(ini("ui.hidechannelpicker")), name)
            End If
        Next
    End Sub

    Private Shared Function ReadIni(file As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String), section = ""
        For Each line In IO.File.ReadAllLines(file).Select(Function(l) l.Trim)
            If line.StartsWith("[") Then
                section = line.Trim("["c, "]"c).ToLower
            ElseIf line.Contains("=") Then
                d(section & "." & line.Substring(0, line.IndexOf("=")).Trim.ToLower) = line.Substring(line.IndexOf("=") + 1).Trim
            End If
        Next
        Return d
    End Function
End Class
End Namespace
