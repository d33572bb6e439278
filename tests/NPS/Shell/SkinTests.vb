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
        ' This selects Acrylic with its Fire variant in Light mode.
        UseTempSettings("[Interface]" & vbCrLf & "ColorScheme=Acrylic" & vbCrLf & "SchemeVariant=Fire" & vbCrLf & "SchemeMode=Light")
        LoadSkinSettings()
        Assert.False(IsDarkTheme())
        ' Light mode gives a white ModernBackground.
        Assert.Equal(Drawing.Color.FromArgb(255, 255, 255).ToArgb(), SkinColorTable.ModernBackground.ToArgb())
        ' Menus and toolbars paint through the scheme's renderer.
        Assert.IsType(Of NPSAcrylicRenderer)(ToolStripManager.Renderer)

        ' Only the mode changes. Reloading the same scheme in Dark mode gives the #1E1E1E
        ' background.
        NPSSettings.WriteSetting("Interface.SchemeMode", NPSDarkMode.Dark)
        LoadSkinSettings()
        Assert.True(IsDarkTheme())
        Assert.Equal(Drawing.Color.FromArgb(&H1E, &H1E, &H1E).ToArgb(), SkinColorTable.ModernBackground.ToArgb())
    End Sub

    ''' <summary>Options' OK re-skins the open window, though the start's hidden splash stands ahead of it in OpenForms.</summary>
    <Fact>
    Public Sub ANewSchemeReachesTheOpenWindowPastTheHiddenSplash()
        UseTempSettings("[Interface]" & vbCrLf & "ColorScheme=Acrylic" & vbCrLf & "SchemeVariant=Fire" & vbCrLf & "SchemeMode=Light")
        LoadSkinSettings()
        Dim frm As New frmPaint(False) With {.InstanceID = "test" & Guid.NewGuid().ToString("N"), .ShowInTaskbar = False,
                                            .CommandLineArgs = New ObjectModel.ReadOnlyCollection(Of String)(New List(Of String))}
        ' The splash is shown and then hidden, so it comes ahead of the main window in OpenForms.
        Using splash As New frmSplash With {.ShowInTaskbar = False}
            splash.Show()
            splash.Hide()
            frm.PreLoad(True)
            frm.Show()
            NPSSettings.WriteSetting("Interface.SchemeMode", NPSDarkMode.Dark)
            ' The re-skin has to reach frmPaint, not stop at the hidden splash.
            SkinUtils.UpdateCurrentSkin()
            ' The paint area takes the Dark table's workspace colour.
            Assert.Equal(SkinColorTable.ApplicationWorkspace.ToArgb(), frm.PaintAreaPanel.BackColor.ToArgb())
            frm.Hide()
            frm.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub AMissingSchemeFallsBackToTheShippedOne()
        ' The named scheme does not exist in out/Skins.
        UseTempSettings("[Interface]" & vbCrLf & "ColorScheme=NoSuchScheme" & vbCrLf & "SchemeMode=Light")
        LoadSkinSettings()
        ' Loading writes the fallback Acrylic scheme and Fire variant back into the settings.
        Assert.Equal("Acrylic", NPSSettings.ReadSettingString("Interface", "ColorScheme", ""))
        Assert.Equal("Fire", NPSSettings.ReadSettingString("Interface", "SchemeVariant", ""))
        ' The fallback still fills the colour table.
        Assert.NotEqual(Drawing.Color.Empty, SkinColorTable.WindowBase)
    End Sub
End Class
End Namespace
