Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace ShellTests
''' <summary>Options pages whose values the program reads back under its own names.</summary>
Public Class DrawingPageTests
    Implements IDisposable

    ''' <summary>
    ''' OnForm is handed this list, and Dispose releases each timer in it once the test has
    ''' finished.
    ''' </summary>
    Private ReadOnly Timers As New List(Of Timer)

    ''' <summary>
    ''' After each test, any extensions loaded from the test folder are dropped and the settings are
    ''' pointed back at what they were before UseTempSettings.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each t In Timers : t.Dispose() : Next
        NPSExtensions.Clear()
        RestoreSettings()
    End Sub

    <Fact>
    Public Sub DrawingPageShowsAndStoresTheModesAndToolTheCanvasReads()
        ' The stored Blend mode shows as the Overlay option. This key is read through the same
        ' section and key names that the test later asserts on.
        UseTempSettings("[Drawing]" & vbCrLf & "TransparencyEditingMode=Alpha" & vbCrLf & "SelectionCompositingMode=Blend")
        Using dlg As New NPSSimpleConfigurationDialog("pagDrawing", "Drawing") With {.ShowInTaskbar = False}
            Dim pag = CType(dlg.CurPage, pagDrawing)
            ' The page already shows the stored values after construction, before the dialog is
            ' shown.
            Assert.True(pag.optDrawingTransparencyEditingModeAlpha.Checked)
            Assert.True(pag.optDrawingTransparencySelectionOverlay.Checked)
            dlg.Show()
            pag.optDrawingTransparencyEditingModeKeyed.Checked = True
            pag.optDrawingTransparencySelectionReplace.Checked = True
            ' The combo holds display text. The stored "Rectangle" string is turned back into
            ' NPSDrawingTool.BasicRectangle by TextToScriptableType.
            pag.cboDrawingDefaultTool.SelectedItem = "Rectangle"
            dlg.cmdOK.PerformClick()
        End Using
        ' frmPaint.LoadSettings reads these keys.
        Assert.Equal(NPSTransparencyEditingMode.Keyed, NPSSettings.ReadSetting(Of NPSTransparencyEditingMode)("Drawing.TransparencyEditingMode", NPSTransparencyEditingMode.Alpha))
        ' Each default differs from the value the page should have written, so a key that was
        ' never written fails the assert.
        Assert.Equal(NPSCompositingMode.Overwrite, NPSSettings.ReadSetting(Of NPSCompositingMode)("Drawing.SelectionCompositingMode", NPSCompositingMode.Blend))
        Assert.Equal(NPSDrawingTool.BasicRectangle, TextToScriptableType(Of NPSDrawingTool)(NPSSettings.ReadSetting(Of String)("Drawing.DefaultTool", "")))
    End Sub

    <Fact>
    Public Sub OptionsSwitchLoadsTheExtensionsItsFiltersPageLists()
        Dim dir = UseTempSettings()
        ' This creates Ext/Fine/extension.ini, which declares a Filter-type extension named Fine
        ' in category Test.
        Dim ext = Path.Combine(dir, "Ext", "Fine")
        Directory.CreateDirectory(ext)
        File.WriteAllText(Path.Combine(ext, "extension.ini"), "[General]" & vbCrLf & "Type=Filter" & vbCrLf & "Name=Fine" & vbCrLf & "[Filter]" & vbCrLf & "Category=Test" & vbCrLf)
        ' The Extensions path goes into the in-memory paths settings, so it takes effect without
        ' rewriting paths.ini.
        mdlSettings.NPSSettingsPaths.WriteString("Paths", "Extensions", Path.Combine(dir, "Ext"))
        ' The extension list is cleared so that the next load reads from the new Ext folder.
        NPSExtensions.Clear()
        Dim listed As New List(Of String)
        ' When the options dialog appears, this handler copies the item texts of the Filters page
        ' list and then closes the dialog, which lets RunFeatureSwitch return.
        OnForm(Of NPSNavigatorConfigurationDialog)(Timers, Sub(f)
                                                               listed.AddRange(CType(f.PageList("pagFilters"), pagFilters).lvwFilters.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                                               f.Close()
                                                           End Sub)
        ' The /options switch is run with no further arguments.
        RunFeatureSwitch("/options", "", New ObjectModel.ReadOnlyCollection(Of String)(New List(Of String)))
        ' Exactly one filter is listed, and it is the extension written above.
        Assert.Equal({"Fine"}, listed.ToArray())
    End Sub
End Class
End Namespace
