Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace ColourTests
''' <summary>Palette dialogs: generate from an image (frmGeneratePalette), edit an indexed palette, add a swatch.</summary>
Public Class IndexedPaletteTests
    Implements IDisposable

    ''' <summary>
    ''' Holds the timers handed to OnForm by the tests in this class. Dispose disposes each one once
    ''' the test is over.
    ''' </summary>
    Private ReadOnly Timers As New List(Of Timer)

    Public Sub New()
        ' xUnit creates a new instance of the class for every test, so each test starts on the
        ' temporary settings.
        NPSTestSettings.UseTempSettings()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each t In Timers
            t.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Builds a 4 x 4 image in which each row has one colour, chosen by i \ 4. Row 0 is red, row 1
    ''' lime, row 2 blue and row 3 white, so i = 6 lands at x = 2, y = 1 and is lime. That makes
    ''' exactly four distinct colours.
    ''' </summary>
    Private Shared Function FourColourImage() As FastBitmap
        Dim bmp As New Bitmap(4, 4, Imaging.PixelFormat.Format32bppArgb)
        For i = 0 To 15
            bmp.SetPixel(i Mod 4, i \ 4, {Color.Red, Color.Lime, Color.Blue, Color.White}(i \ 4))
        Next
        Return New FastBitmap(bmp)
    End Function

    <Fact>
    Public Sub GeneratePaletteFromImageOrFixed()
        OnForm(Of frmGeneratePalette)(Timers, Sub(f)
                                          f.optGenerate.Checked = True
                                          f.cboGenerateMethod.SelectedIndex = 0 ' median cut
                                          ' The test asks for eight colours from an image that has
                                          ' only four. With transparency allowed, the expected
                                          ' result is those four plus Transparent, five entries in
                                          ' all.
                                          f.txtNumColors.Value = 8
                                          f.chkAllowTransparency.Checked = True
                                          f.chkEditAfterCreating.Checked = False
                                          f.cmdOK.PerformClick()
                                      End Sub)
        Dim pal = mdlLayerHelpers.PromptForIndexedPalette(FourColourImage())
        ' Both sides are compared as sorted ARGB values. Sorting makes the order of the result
        ' irrelevant. Using ARGB avoids Color equality, which also compares the colour's name and
        ' so would treat Color.Red and an equal unnamed colour as different.
        Assert.Equal({Color.Red, Color.Lime, Color.Blue, Color.White, Color.Transparent}.Select(Function(c) c.ToArgb).OrderBy(Function(v) v),
                     pal.Select(Function(c) c.ToArgb).OrderBy(Function(v) v))

        OnForm(Of frmGeneratePalette)(Timers, Sub(f)
                                          f.optFixed.Checked = True
                                          f.cboFixedPalette.SelectedIndex = 1 ' VGA
                                          f.chkEditAfterCreating.Checked = False
                                          f.chkAllowTransparency.Checked = False
                                          f.cmdOK.PerformClick()
                                      End Sub)
        ' The fixed palette at index 1 must give exactly 16 entries, whatever colours the image
        ' holds.
        Assert.Equal(16, mdlLayerHelpers.PromptForIndexedPalette(FourColourImage()).Count)
    End Sub

    <Fact>
    Public Sub EditorSortsRemovesDuplicatesAndKeepsOnOK()
        ' Red appears twice. After the brightness sort and the deduplication, the test expects one
        ' entry each for Black, Red and White, in that order.
        Dim ed As New frmIndexedPaletteEditor With {.Palette = New List(Of Color) From {Color.White, Color.Red, Color.Black, Color.Red}}
        OnForm(Of frmIndexedPaletteEditor)(Timers, Sub(f)
                                                f.mnuSortBrightness.PerformClick()
                                                f.chkReIndex.Checked = True
                                                f.mnuDeduplicate.PerformClick()
                                                f.cmdOK.PerformClick()
                                            End Sub)
        ' The OnForm action is registered before this call because ShowDialog does not return
        ' until the dialog closes. The action's OK click is what ends the dialog.
        Assert.Equal(DialogResult.OK, ed.ShowDialog())
        Assert.Equal({Color.Black.ToArgb, Color.Red.ToArgb, Color.White.ToArgb}, ed.Palette.Select(Function(c) c.ToArgb))
    End Sub

    <Fact>
    Public Sub NewSwatchTakesAColourFromTheQuickEvaluator()
        ' Two dialogs are answered in advance. The quick evaluator opened from the swatch dialog's
        ' menu takes "lime" from the input box. The swatch dialog is then given the name "Leaf"
        ' and confirmed.
        OnForm(Of frmInputBox)(Timers, Sub(f)
                                   f.txtInput.Text = "lime"
                                   f.DialogResult = DialogResult.OK
                               End Sub)
        OnForm(Of frmPaletteNewSwatch)(Timers, Sub(f)
                                           f.mnuCColorPickerQuickEval.PerformClick()
                                           f.txtColorName.Text = "Leaf"
                                           f.cmdOK.PerformClick()
                                       End Sub)
        ' The swatch starts as "#FF0000" named "Red". Both values must be replaced by what the
        ' dialogs entered.
        Dim si = New frmPaletteNewSwatch().ShowDialog("#FF0000", "Red", New NPSPaletteInfo)
        Assert.Equal(DialogResult.OK, si.DialogResult)
        ' The stored colour is passed through mdlColor.ResolveColor before it is compared as ARGB.
        Assert.Equal(Color.Lime.ToArgb, mdlColor.ResolveColor(si.Color).ToArgb)
        Assert.Equal("Leaf", si.Name)
    End Sub

    <Fact>
    Public Sub TrimOnAnEmptyPaletteChangesNothing()
        Using ed As New frmIndexedPaletteEditor With {.Palette = New List(Of Color)}
            ed.Show()
            ' The palette has no entries at all, so Trim must leave it empty and not throw.
            ed.mnuTrim.PerformClick()
            Assert.Empty(ed.Palette)
        End Using
    End Sub
End Class
End Namespace
