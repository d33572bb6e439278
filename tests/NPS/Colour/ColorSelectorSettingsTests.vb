Imports Xunit
Imports Zentavia.NPS

Namespace ColourTests
''' <summary>Managing the colour dialog's selector pages (Settings, Manage Color Selectors).</summary>
Public Class ColorSelectorSettingsTests
    <Fact>
    Public Sub HiddenSelectorsLeaveTheDialog()
        ' Temporary settings come first, so visibility is read from a fresh state.
        NPSTestSettings.UseTempSettings()
        ' True includes hidden selectors; False below gives only the shown ones.
        Dim all = mdlColorPicker.GetAllColorSelectors(True)
        ' Some mixers are hidden until switched on.
        Assert.False(mdlColorPicker.GetAllColorSelectors(False).ContainsKey("pagMixerXYZ"))
        Assert.True(all.ContainsKey("pagMixerXYZ"))

        Using dlg As New NPSSimpleConfigurationDialog("pagColorSelectors", "Manage Color Selectors") With {.ShowInTaskbar = False}
            dlg.Show()
            Dim pag = CType(dlg.CurPage, pagColorSelectors)
            ' The indices assume the list shows selectors in key order; the count check only backs
            ' up their number.
            Dim ids = all.Keys.ToList
            Assert.Equal(all.Count, pag.lstColorSelectors.Items.Count)
            pag.lstColorSelectors.SetItemChecked(ids.IndexOf("pagWeb"), False)
            pag.lstColorSelectors.SetItemChecked(ids.IndexOf("pagMixerXYZ"), True)
            ' OK stores the new visibility, which is read again below.
            dlg.cmdOK.PerformClick()
        End Using
        Dim shown = mdlColorPicker.GetAllColorSelectors(False)
        Assert.False(shown.ContainsKey("pagWeb"))
        Assert.True(shown.ContainsKey("pagMixerXYZ"))
        ' A selector that was not touched stays shown.
        Assert.True(shown.ContainsKey("pagMixerHSL"))
    End Sub
End Class
End Namespace
