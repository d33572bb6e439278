Imports Xunit
Imports Zentavia.NPS

Namespace ExtensionsTests
''' <summary>The script editor lists every value of the modes it offers; each name of a mode writes as the script reads it.</summary>
Public Class ScriptValueTests
    <Fact>
    Public Sub ModeValueLists_HaveAScriptNameForEveryMember()
        Assert.Equal({"Blend", "Overwrite"}, GetValueList(Of mdlGraphics.NPSCompositingMode)().Distinct().ToArray())
        Assert.Equal({"Alpha", "Keyed", "Opaque"}, GetValueList(Of mdlGraphics.NPSTransparencyEditingMode)().Distinct().ToArray())
        Assert.Equal("Overwrite", ScriptableTypeToText(mdlGraphics.NPSCompositingMode.Copy))
        Assert.Equal("Opaque", ScriptableTypeToText(mdlGraphics.NPSTransparencyEditingMode.Visible))
    End Sub
End Class
End Namespace
