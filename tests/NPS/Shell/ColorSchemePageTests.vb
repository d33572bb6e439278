Imports Xunit
Imports Zentavia.NPS

Namespace ShellTests
Public Class ColorSchemePageTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        RestoreSettings()
    End Sub

    ''' <summary>The shipped Fire.light.ini and Fire.dark.ini are one variant "Fire": the page shows the stored one, and OK keeps it.</summary>
    <Fact>
    Public Sub ColorSchemePageShowsAndKeepsTheStoredVariant()
        UseTempSettings("[Interface]" & vbCrLf & "ColorScheme=Acrylic" & vbCrLf & "SchemeVariant=Fire")
        Using dlg As New NPSSimpleConfigurationDialog("pagColorScheme", "Color Scheme") With {.ShowInTaskbar = False}
            Dim pag = CType(dlg.CurPage, pagColorScheme)
            Assert.Equal({"Fire"}, pag.cboSchemeVariant.Items.Cast(Of Object).Select(Function(i) CStr(i)))
            Assert.Equal("Fire", pag.cboSchemeVariant.Text)
            dlg.Show()
            dlg.cmdOK.PerformClick()
        End Using
        Assert.Equal("Fire", NPSSettings.ReadSettingString("Interface", "SchemeVariant", ""))
    End Sub

    ''' <summary>The page sizes its sample window from the panel's background image: the sample (menu, toolbar, panels, status bar) fits in it.</summary>
    <Fact>
    Public Sub ColorSchemePageShowsTheWholeSampleWindow()
        UseTempSettings("[Interface]" & vbCrLf & "ColorScheme=Acrylic")
        Using dlg As New NPSSimpleConfigurationDialog("pagColorScheme", "Color Scheme") With {.ShowInTaskbar = False}
            Dim pag = CType(dlg.CurPage, pagColorScheme)
            dlg.Show()
            Assert.True(pag.SampleWindowPanel.ClientRectangle.Contains(pag.SampleToolStripContainer.Bounds), pag.SampleWindowPanel.Size.ToString())
        End Using
    End Sub
    ''' <summary>Choosing a variant previews that variant's own colours (a light/dark pair too), and the running skin keeps its renderers.</summary>
    <Fact>
    Public Sub ColorSchemePagePreviewsTheChosenVariant()
        Dim dir As String = UseTempSettings("[Interface]" & vbCrLf & "ColorScheme=Plain" & vbCrLf & "SchemeVariant=Grey")
        mdlSettings.NPSSettingsPaths.WriteString("Paths", "Skins", dir & "Skins")
        Dim plain As String = dir & "Skins" & IO.Path.DirectorySeparatorChar & "Plain" & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(plain)
        For Each f In {"Grey.ini|#808080", "Blue.light.ini|#0000FF", "Blue.dark.ini|#0000FF"}
            IO.File.WriteAllText(plain & f.Split("|"c)(0), "[ColorTable]" & vbCrLf & "ApplicationWorkspace=" & f.Split("|"c)(1))
        Next
        Dim live = mdlSkin.NPSProRender, render As New Windows.Forms.ToolStripProfessionalRenderer
        mdlSkin.NPSProRender = render
        Using dlg As New NPSSimpleConfigurationDialog("pagColorScheme", "Color Scheme") With {.ShowInTaskbar = False}
            Dim pag = CType(dlg.CurPage, pagColorScheme)
            Assert.Equal(Drawing.Color.Gray.ToArgb, pag.SampleToolStripContainer.ContentPanel.BackColor.ToArgb)
            pag.cboSchemeVariant.SelectedItem = "Blue"
            Assert.Equal(Drawing.Color.Blue.ToArgb, pag.SampleToolStripContainer.ContentPanel.BackColor.ToArgb)
        End Using
        Assert.Same(render, mdlSkin.NPSProRender)
        mdlSkin.NPSProRender = live
    End Sub
    ''' <summary>The page opens without a skins folder, and a scheme folder that holds no variant file can be chosen.</summary>
    <Fact>
    Public Sub ColorSchemePageTakesMissingSkinsAndASchemeWithoutVariants()
        Dim dir As String = UseTempSettings("[Interface]" & vbCrLf & "ColorScheme=Acrylic")
        mdlSettings.NPSSettingsPaths.WriteString("Paths", "Skins", dir & "Skins")
        Using dlg As New NPSSimpleConfigurationDialog("pagColorScheme", "Color Scheme") With {.ShowInTaskbar = False}
            Dim pag = CType(dlg.CurPage, pagColorScheme)
            Assert.Equal(0, pag.cboColorScheme.Items.Count)
            IO.Directory.CreateDirectory(dir & "Skins" & IO.Path.DirectorySeparatorChar & "Plain")
            pag.LoadSettings()
            pag.cboColorScheme.SelectedItem = "Plain"
            Assert.False(pag.cboSchemeVariant.Enabled)
        End Using
    End Sub
End Class
End Namespace
