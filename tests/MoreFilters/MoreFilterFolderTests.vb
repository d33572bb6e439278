Imports Xunit
Imports Zentavia.NPS.ExtensionModel

Namespace MoreFilters
''' <summary>
''' Each plug-in's Extensions/&lt;namespace&gt;/ folder holds what NPS's loader reads (mdlObsidianExtensionModel.LoadExtension,
''' frmPaint.ExecExtension): its DLL, extension.ini naming the filter class, and its parameter view.
''' </summary>
Public Class MoreFilterFolderTests
    ''' <summary>
    ''' Every type in MoreFilterTests.Types gets one theory case here. The gradient filter is added
    ''' separately because that list does not contain it.
    ''' </summary>
    Public Shared ReadOnly Property Folders As TheoryData(Of Type)
        Get
            Dim d As New TheoryData(Of Type) From {GetType(Filter.RenderGradient.RenderGradient)}
            For Each t In MoreFilterTests.Types
                d.Add(t)
            Next
            Return d
        End Get
    End Property

    <Theory, MemberData(NameOf(Folders))>
    Public Sub FolderHoldsDllIniAndAViewOfExactlyTheDefaultParameters(t As Type)
        Dim name = t.Assembly.GetName().Name
        ' The folder is named after the filter type's namespace, not its assembly. The DLL is
        ' expected under the assembly's name inside that folder.
        Dim dir = IO.Path.Combine(OutputFolderTests.OutDir, "Extensions", t.Namespace)
        Assert.True(IO.File.Exists(IO.Path.Combine(dir, name & ".dll")))
        Assert.False(IO.File.Exists(IO.Path.Combine(dir, "ZentaviaNPS.dll")))
        ' Keys are stored as "Section.Key" and matched case-insensitively. A later duplicate key
        ' overwrites an earlier one.
        Dim ini As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim section = ""
        For Each line In IO.File.ReadAllLines(IO.Path.Combine(dir, "extension.ini"))
            If line.StartsWith("[") Then section = line.Trim("["c, "]"c) : Continue For
            ' The key is the text before the first "=", and the value is everything after it, so a
            ' value may itself contain "=". Nothing is trimmed, so "Key = Value" would keep its
            ' spaces.
            If line.Contains("=") Then ini(section & "." & line.Split("="c)(0)) = line.Substring(line.IndexOf("="c) + 1)
        Next
        Assert.Equal("Filter", ini("General.Type"))
        Assert.Equal("$auto$", ini("General.ExecutableName"))
        Assert.Equal(t.FullName, ini("General.ClassName"))
        Assert.NotEmpty(ini("Filter.Category"))
        ' Make is called through reflection with an empty parameter array, so the list holds the
        ' filter's default parameters. "Channels." keys are left out, and the rest are sorted so
        ' the order in which a view lists them does not matter.
        Dim params = CType(GetType(FilterKit).GetMethod("Make").MakeGenericMethod(t).Invoke(Nothing, {New String() {}}), INPSFilter).Parameters.Keys.
            Where(Function(k) Not k.StartsWith("Channels.")).OrderBy(Function(k) k).ToList()
        ' A Simple UI must name exactly these parameters in its JSON definition. For a WinForms
        ' UI, Definition is a type name in the plug-in's assembly, and GetType throws if that type
        ' is absent. Any other value must be "None", with no non-channel parameters at all.
        Select Case ini("UI.Type")
            Case "Simple"
                Dim json = IO.File.ReadAllText(IO.Path.Combine(dir, ini("UI.Definition")))
                ' The pattern needs exactly one space after the colon, so JSON written as
                ' "paramName":"x" would find no names.
                Dim shown = Text.RegularExpressions.Regex.Matches(json, """paramName"": ""([^""]+)""").Cast(Of Text.RegularExpressions.Match).
                    Select(Function(m) m.Groups(1).Value).OrderBy(Function(k) k).ToList()
                Assert.Equal(params, shown)
            Case "WinForms"
                Assert.Contains(GetType(INPSFormsUI), t.Assembly.GetType(ini("UI.Definition"), True).GetInterfaces())
            Case Else
                Assert.Equal("None", ini("UI.Type"))
                Assert.Empty(params)
        End Select
    End Sub
End Class
End Namespace
