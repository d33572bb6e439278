Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace ColourTests
''' <summary>The colour dialogs as every colour box opens them (mdlColorPicker.ShowColorDialog).</summary>
Public Class ColorDialogTests
    Implements IDisposable

    ''' <summary>
    ''' OnForm receives this list with each call, and Dispose releases every timer in it once the
    ''' test ends, so no timer keeps ticking after its test.
    ''' </summary>
    Private ReadOnly Timers As New List(Of Timer)
    ''' <summary>
    ''' Opaque start colour (R 200, G 100, B 50), written #C86432 in HTML form. The quick evaluator
    ''' test expects to see that text.
    ''' </summary>
    Private Shared ReadOnly Start As Color = Color.FromArgb(255, 200, 100, 50)

    Public Sub New()
        ' xUnit builds a new instance for every test, so each test starts on temporary settings.
        NPSTestSettings.UseTempSettings()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each t In Timers
            t.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Invokes a non-public instance method of frmColor by name through reflection and returns what
    ''' it returns. The name must match exactly one such method, or GetMethod gives Nothing (or
    ''' throws on an overload) and the call fails.
    ''' </summary>
    Private Shared Function Call_(f As frmColor, name As String, ParamArray args() As Object) As Object
        Return GetType(frmColor).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, args)
    End Function

    Private Shared Function Loaded(f As frmColor) As Boolean
        ' Readiness test for OnForm: the loading panel is gone and the selector tab strip has been
        ' filled. Without it an action could run on a dialog whose pages are not built yet.
        Return Not f.pnlLoading.Visible AndAlso f.tsSColorTabs.Items.Count > 0
    End Function

    Private Shared Function Near(expected As Color, actual As Color) As Boolean
        ' Largest difference of any one RGB channel. Example: (200,100,50) against (205,96,50)
        ' gives 5 and passes; against (200,100,59) it gives 9 and fails. Alpha must match exactly.
        Dim d = Math.Max(Math.Abs(CInt(expected.R) - actual.R), Math.Max(Math.Abs(CInt(expected.G) - actual.G), Math.Abs(CInt(expected.B) - actual.B)))
        Return d <= 8 AndAlso expected.A = actual.A
    End Function

    <Fact>
    Public Sub NpsDialog_EveryPageKeepsTheColour_OkAndCancel()
        Dim pages As New List(Of String)
        OnForm(Of frmColor)(Timers, AddressOf Loaded,
            Sub(f)
                ' Each selector page shows the dialog's colour and gives it back (gradients to the pixel).
                For Each id In mdlColorPicker.GetAllColorSelectors(True).Keys
                    Call_(f, "LoadSelectorByName", id)
                    ' A page that moves the colour by more than 8 on any channel is left out, so
                    ' the final comparison fails and names no page.
                    If Near(Start, f.CurColor) Then pages.Add(id)
                    ' Resets the colour so drift from one page cannot carry into the next.
                    f.CurColor = Start
                Next
                ' The evaluator page takes a typed expression.
                Call_(f, "LoadSelectorByName", "pagEval")
                ' Searches nested controls for the evaluator page and types into it, as a user
                ' would.
                f.Controls.Find("pagEval", True).OfType(Of pagEval).First.EvalString("rgb(10,200,30)")
                ' OK closes the dialog, which lets the ShowColorDialog call below return.
                f.cmdOK2.PerformClick()
            End Sub)
        ' The action is registered before this call because this call opens the dialog. The typed
        ' rgb(10,200,30) comes back at full alpha.
        Assert.Equal(Color.FromArgb(255, 10, 200, 30), mdlColorPicker.ShowColorDialog(Start, Nothing, mdlColorPicker.NPSColorDialogType.NPS))
        ' Sequence equality checks order as well as members, so every page must have kept Start,
        ' in the order GetAllColorSelectors gives.
        Assert.Equal(mdlColorPicker.GetAllColorSelectors(True).Keys, pages)

        ' Cancel gives the colour back unchanged, or DialogCanceledException when asked for.
        OnForm(Of frmColor)(Timers, AddressOf Loaded, Sub(f)
                                                  ' The colour is changed before Cancel, to show that
                                                  ' the change is thrown away.
                                                  f.CurColor = Color.Blue
                                                  f.cmdCancel2.PerformClick()
                                              End Sub)
        Assert.Equal(Start, mdlColorPicker.ShowColorDialog(Start, Nothing, mdlColorPicker.NPSColorDialogType.NPS))
        OnForm(Of frmColor)(Timers, AddressOf Loaded, Sub(f) f.cmdCancel2.PerformClick())
        Assert.Throws(Of DialogCanceledException)(Function() mdlColorPicker.ShowColorDialog(Start, Nothing, mdlColorPicker.NPSColorDialogType.NPS, True, mdlColor.NPSColorMode.TrueColor, Nothing, True))

        ' The text form (template and script colours) gives the colour as the copy text.
        OnForm(Of frmColor)(Timers, AddressOf Loaded, Sub(f)
                                                  f.CurColor = Color.FromArgb(255, 0, 128, 0)
                                                  ' Refreshes the display from CurColor before OK, as
                                                  ' PickBlue does, so the returned text reflects the
                                                  ' new green.
                                                  Call_(f, "UpdateColorDisplay")
                                                  f.cmdOK2.PerformClick()
                                              End Sub)
        ' The string overload: Start goes in as "#C86432", and a colour comes out as text.
        Dim text As String = mdlColorPicker.ShowColorDialog("#C86432", Nothing, mdlColorPicker.NPSColorDialogType.NPS, False, True, mdlColor.NPSColorMode.TrueColor, Nothing, False)
        ' The text is compared through ResolveColor, not character by character, so any format
        ' that means 0,128,0 passes.
        Assert.Equal(Color.FromArgb(255, 0, 128, 0).ToArgb, mdlColor.ResolveColor(text).ToArgb)
    End Sub

    <Fact>
    Public Sub ColourModeAndTransparency()
        Dim results As New List(Of String)
        OnForm(Of frmColor)(Timers, AddressOf Loaded,
            Sub(f)
                ' Web-safe mode shows #C63, which is #CC6633: the grid point nearest Start, at
                ' 204, 102 and 51.
                f.mnuColorWebSafe.PerformClick()
                results.Add(f.CurColorA)
                f.mnuColorGrayscale.PerformClick()
                results.Add(f.CurColorA)
                ' Restores full colour mode before the paste, so the pasted blue is checked in
                ' that mode.
                f.mnuColorFull.PerformClick()
                ' Paste takes a colour as text in any format.
                Clipboard.SetText("hsl(240,100%,50%)")
                f.tbPaste.PerformClick()
                ' On a miss, the shown text is recorded instead of "blue", so the failing
                ' assertion tells what the paste produced.
                results.Add(If(Near(Color.Blue, f.CurColor), "blue", f.CurColorA))
                ' Without transparency, the colour that is picked is opaque.
                f.CurColor = Color.FromArgb(128, 1, 2, 3)
                ' The click toggles the transparency menu. The expected "255" shows that the alpha
                ' of 128 set just before is dropped.
                f.mnuColorAllowTransparency.PerformClick()
                results.Add(f.CurColor.A.ToString)
                f.cmdOK2.PerformClick()
            End Sub)
        mdlColorPicker.ShowColorDialog(Start, Nothing, mdlColorPicker.NPSColorDialogType.NPS, True)
        ' Order matters: web-safe, grayscale, paste, then the alpha after the toggle.
        Assert.Equal({"#C63", "#747474", "blue", "255"}, results)
    End Sub

    <Fact>
    Public Sub YuvLumaFieldAtItsMinimumGivesTheColourOfTheSlidersBottom()
        Dim bottom, typed As Color
        OnForm(Of frmColor)(Timers, AddressOf Loaded,
            Sub(f)
                ' Loads the YUV page so it is the one inside the dialog.
                Call_(f, "LoadSelectorByName", "pagYUV")
                Dim pag = f.Controls.Find("pagYUV", True).OfType(Of pagYUV).First
                For Each kind In {"Down", "Up"}
                    ' Calls the protected OnMouseDown, then OnMouseUp, at y = Height, the slider's
                    ' bottom edge, with x = 1. This is a press and release there without real
                    ' input.
                    GetType(Control).GetMethod("OnMouse" & kind, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pag.picYUV_Y, {New MouseEventArgs(MouseButtons.Left, 1, 1, pag.picYUV_Y.Height, 0)})
                Next
                bottom = f.CurColor
                ' Stepping to minimum+1 and back makes the value actually change. Setting a field
                ' to the value it already holds may raise no change.
                pag.txtYUV_Y.Value = pag.txtYUV_Y.Minimum + 1
                pag.txtYUV_Y.Value = pag.txtYUV_Y.Minimum
                typed = f.CurColor
                f.cmdOK2.PerformClick()
            End Sub)
        mdlColorPicker.ShowColorDialog(Start, Nothing, mdlColorPicker.NPSColorDialogType.NPS)
        ' Exact equality: the typed minimum and the slider's bottom must give the same colour, not
        ' just a near one.
        Assert.Equal(bottom, typed)
    End Sub

    <Fact>
    Public Sub SystemDialogAndQuickEvaluator()
        ' The system dialog keeps the colour's alpha (it has none of its own). Only the modal dialog is answered:
        ' windows other tests left open are Forms too.
        OnForm(Of Form)(Timers, Function(f) f.Modal AndAlso Not TypeOf f Is frmColor, Sub(f) f.DialogResult = DialogResult.OK)
        ' Alpha 128 goes in; the system dialog itself has no alpha.
        Dim sys As Color = mdlColorPicker.ShowColorDialog(Color.FromArgb(128, 200, 100, 50), Nothing, mdlColorPicker.NPSColorDialogType.System)
        Assert.Equal(Color.FromArgb(128, 200, 100, 50).ToArgb, sys.ToArgb)

        Dim shown As String = Nothing
        ' Any input box counts, because only the quick evaluator opens one in this test.
        OnForm(Of frmInputBox)(Timers, Function(f) True, Sub(f)
                                                    ' Records the prefilled text before replacing it.
                                                    shown = f.txtInput.Text
                                                    f.txtInput.Text = "hsl(120,100%,25%)"
                                                    f.DialogResult = DialogResult.OK
                                                End Sub)
        ' hsl(120,100%,25%): chroma = (1 - |2*0.25 - 1|) * 1 = 0.5, so green = 0.5 * 255 = 127.5,
        ' which becomes 128. Red and blue are 0.
        Assert.Equal(Color.FromArgb(255, 0, 128, 0).ToArgb, mdlColorPicker.ShowColorDialog(Start, Nothing, mdlColorPicker.NPSColorDialogType.QuickEval).ToArgb)
        ' The box opens with Start in HTML form.
        Assert.Equal("#C86432", shown)
    End Sub

    <Fact>
    Public Sub Evaluator_HintShowsAllItsText()
        Using host As New Form
            Dim pg As New pagEval
            host.Controls.Add(pg)
            host.Show()
            Dim hint = pg.lblEvalHint
            ' With False the label draws through TextRenderer, so the measurement below matches
            ' its drawing.
            hint.UseCompatibleTextRendering = False ' as in NPS.exe (its application framework's default)
            ' "#12G" is not valid hex, so the hint shows its text for a bad entry.
            pg.EvalString("#12G")
            ' The width and height the text may use, without padding.
            Dim inner As New Size(hint.ClientSize.Width - hint.Padding.Horizontal, hint.ClientSize.Height - hint.Padding.Vertical)
            ' Word-wrapped at the inner width, the text must need at least 1 px and no more than
            ' the inner height, so nothing is cut off.
            Assert.InRange(TextRenderer.MeasureText(hint.Text, hint.Font, New Size(inner.Width, 0), TextFormatFlags.WordBreak).Height, 1, inner.Height)
            Using bmp As New Bitmap(hint.Width, hint.Height)
                hint.DrawToBitmap(bmp, New Rectangle(Point.Empty, hint.Size))
                ' Dark text inside the box's 1 px border.
                Dim w As Integer = bmp.Width - 2
                ' Scans the inside pixels row by row: index i maps to x = 1 + i Mod w, y = 1 + i \
                ' w. With w = 100, i = 250 is (51, 3). At least one pixel must be darker than 0.5.
                Assert.Contains(Enumerable.Range(0, w * (bmp.Height - 2)), Function(i) bmp.GetPixel(1 + i Mod w, 1 + i \ w).GetBrightness < 0.5)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Favorites_ShownRecentListShowsTheNewColourFirst()
        Using host As New Form
            Dim pg As New pagFavorites
            host.Controls.Add(pg)
            host.Show()
            ' Shows the recent list before adding, so the panel is filled while visible.
            pg.tbPaletteRecent.PerformClick()
            pg.AddColorRecent("#0000FF")
            pg.AddColorRecent("#FF0000")
            ' Red was added last, so it must be the first child control.
            Assert.Equal(Color.Red.ToArgb, pg.pnlTempColors.Controls(0).BackColor.ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub GradientHSL_SaturationAxisKeepsTheColour()
        Using host As New Form
            Dim pg As New pagGHSL
            host.Controls.Add(pg)
            host.Show()
            Dim got As Color
            ' Keeps the last colour raised, which is the one after InitializeWithColor.
            AddHandler pg.ColorChanged, Sub(s, e) got = e.Color
            ' The axis button re-picks the colour from the marker's new place.
            pg.tsSGHSLBase_S.PerformClick()
            pg.InitializeWithColor(Start)
            Assert.True(Near(Start, got), got.ToString)
        End Using
    End Sub

    <Fact>
    Public Sub GradientRGB_StripPressAtTheArrowAfterABaseSwitchKeepsTheColour()
        Using host As New Form
            Dim pg As New pagGRGB
            host.Controls.Add(pg)
            host.Show()
            ' The colour is set first, then the base switches to G; the strip must still hold
            ' Start.
            pg.InitializeWithColor(Start)
            pg.tsSGRGBBase_G.PerformClick()
            Dim got As Color
            AddHandler pg.ColorChanged, Sub(s, e) got = e.Color
            ' The arrow's vertical centre, moved into the base picture's coordinates. Example:
            ' arrow Top 120, Height 9, base Top 20 gives 120 + 4 - 20 = 104.
            Dim row As Integer = pg.picGRGBArrow1.Top + pg.picGRGBArrow1.Height \ 2 - pg.picGRGBBase.Top
            For Each handler In {"picGRGBBase_MouseDown", "picGRGBBase_MouseUp"}
                ' Calls the private handlers directly with the picture as sender, at x = 0 on that
                ' row.
                GetType(pagGRGB).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pg, {pg.picGRGBBase, New MouseEventArgs(MouseButtons.Left, 1, 0, row, 0)})
            Next
            Assert.True(Near(Start, got), got.ToString)
        End Using
    End Sub

    <Fact>
    Public Sub PasteOfTextThatIsNoColourKeepsTheColour()
        Dim kept As Color
        OnForm(Of frmColor)(Timers, AddressOf Loaded, Sub(f)
                                                  Clipboard.SetText("no colour")
                                                  f.tbPaste.PerformClick()
                                                  ' Captured before Cancel, since the cancelled dialog
                                                  ' returns no colour to check.
                                                  kept = f.CurColor
                                                  f.cmdCancel2.PerformClick()
                                              End Sub)
        mdlColorPicker.ShowColorDialog(Start, Nothing, mdlColorPicker.NPSColorDialogType.NPS)
        Assert.Equal(Start, kept)
    End Sub
    ''' <summary>The bitwise page shows a colour set from outside; with alpha on, the colour stays opaque and an alpha bit can be cleared.</summary>
    <Fact>
    Public Sub BitwisePageShowsTheColourAndEditsAlpha()
        Using host As New Form
            Dim pg As New pagBitwise
            Dim picked As Color
            AddHandler pg.ColorChanged, Sub(s, e) picked = e.Color
            host.Controls.Add(pg)
            host.Show()
            pg.InitializeWithColor(Start)
            ' The bytes read B, G, R from high to low: 0x32 = 50, 0x64 = 100, 0xC8 = 200.
            Assert.Equal("0x3264C8", pg.lblBitwiseHex.Text) ' bit 0 is red's lowest
            pg.chkBitwiseEnableAlpha.Checked = True
            ' Turning alpha on raises the colour once, still opaque.
            Assert.Equal(Start.ToArgb, picked.ToArgb)
            ' Invokes the private click handler on the control named bit31, the top alpha bit.
            GetType(pagBitwise).GetMethod("BitwiseItemClickHandler", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pg, {pg.pnlBitwiseBits.Controls("bit31"), EventArgs.Empty})
            ' Clearing bit 31 takes alpha from 255 (0xFF) to 127 (0x7F).
            Assert.Equal(Color.FromArgb(127, Start).ToArgb, picked.ToArgb)
        End Using
    End Sub

    ''' <summary>A click on the custom gradient (a square bitmap stretched to the box) picks the colour shown under the pointer.</summary>
    <Fact>
    Public Sub CustomGradientPicksTheColourShown()
        Using host As New Form
            Dim pg As New pagCustom
            Dim picked As Color
            AddHandler pg.ColorChanged, Sub(s, e) picked = e.Color
            host.Controls.Add(pg)
            host.Show()
            Dim box = pg.picCustomGradient
            ' A client point at the middle, 10 px above the bottom.
            Dim pt As New Point(box.ClientSize.Width \ 2, box.ClientSize.Height - 10)
            Dim shown As Color
            Using bmp As New Bitmap(box.Width, box.Height)
                box.DrawToBitmap(bmp, New Rectangle(Point.Empty, box.Size))
                ' DrawToBitmap draws the whole control, border included, so client points are
                ' shifted by one border's width. Example: width 202, client width 200 gives 1.
                Dim border As Integer = (box.Width - box.ClientSize.Width) \ 2
                shown = bmp.GetPixel(pt.X + border, pt.Y + border)
            End Using
            ' The handler gets client coordinates, like a real MouseDown.
            GetType(pagCustom).GetMethod("picCustomGradient_MouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pg, {box, New MouseEventArgs(MouseButtons.Left, 1, pt.X, pt.Y, 0)})
            ' The message shows both colours on failure.
            Assert.True(Near(shown, picked), shown.ToString & " / " & picked.ToString)
        End Using
    End Sub
End Class
End Namespace
