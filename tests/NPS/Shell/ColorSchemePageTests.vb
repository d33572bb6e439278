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
End Class
End Namespace
