Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS
Imports Zentavia.NPS.mdlSkin

Namespace ShellTests
''' <summary>The colour schemes shipped in out/Skins, loaded as NPS loads its skin at start.</summary>
Public Class SkinTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        RestoreSettings()
    End Sub

    <Fact>
    Public Sub LightAndDarkSchemesGiveLightAndDarkTables()
        UseTempSettings("[Interface]" & vbCrLf & "ColorScheme=Acrylic" & vbCrLf & "SchemeVariant=Fire" & vbCrLf & "SchemeMode=Light")
        LoadSkinSettings()
        Assert.False(IsDarkTheme())
        Assert.Equal(Drawing.Color.FromArgb(255, 255, 255).ToArgb(), SkinColorTable.ModernBackground.ToArgb())
        ' Menus and toolbars paint through the scheme's renderer.
        Assert.IsType(Of NPSAcrylicRenderer)(ToolStripManager.Renderer)

        NPSSettings.WriteSetting("Interface.SchemeMode", NPSDarkMode.Dark)
        LoadSkinSettings()
        Assert.True(IsDarkTheme())
        Assert.Equal(Drawing.Color.FromArgb(&H1E, &H1E, &H1E).ToArgb(), SkinColorTable.ModernBackground.ToArgb())
    End Sub

    <Fact>
    Public Sub AMissingSchemeFallsBackToTheShippedOne()
        UseTempSettings("[Interface]" & vbCrLf & "ColorScheme=NoSuchScheme" & vbCrLf & "SchemeMode=Light")
        LoadSkinSettings()
        Assert.Equal("Acrylic", NPSSettings.ReadSettingString("Interface", "ColorScheme", ""))
        Assert.Equal("Fire", NPSSettings.ReadSettingString("Interface", "SchemeVariant", ""))
        Assert.NotEqual(Drawing.Color.Empty, SkinColorTable.WindowBase)
    End Sub
End Class
End Namespace
