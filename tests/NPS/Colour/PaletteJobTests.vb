Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace ColourTests
''' <summary>The swatch palette beside the canvas: new palette, add swatches, save, load, pick, drag out to delete.</summary>
Public Class PaletteJobTests
    ''' <summary>
    ''' Uses reflection to call Control's non-public OnMouseDown, OnMouseMove or OnMouseUp. The call
    ''' carries a left-button event at (x, y) with one click and no wheel delta, so the control's
    ''' handlers run without real input. Any kind other than Down, Move or Up gives Nothing from
    ''' GetMethod, and Invoke then throws a NullReferenceException.
    ''' </summary>
    Private Shared Sub Mouse(ctl As Control, kind As String, x As Integer, y As Integer)
        Dim m = GetType(Control).GetMethod("OnMouse" & kind, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(MouseEventArgs)}, Nothing)
        m.Invoke(ctl, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    Private Shared Function GetSwatches(sp As NPSSwatchPalette) As List(Of Control)
        ' Reads the private field _pnlPalette. The swatches are that panel's child controls, in
        ' its Controls order. If the field is renamed, GetField returns Nothing and this line
        ' throws.
        Dim pnl = CType(GetType(NPSSwatchPalette).GetField("_pnlPalette", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(sp), Control)
        Return pnl.Controls.Cast(Of Control).ToList
    End Function

    <Fact>
    Public Sub SwatchPalette_NewAddSaveLoadPickDelete()
        NPSTestSettings.UseTempSettings()
        Using host As New Form With {.Size = New Size(300, 400)}
            Dim sp As New NPSSwatchPalette With {.Dock = DockStyle.Fill}
            host.Controls.Add(sp)
            host.Show()
            sp.NewPalette(New NPSPaletteInfo With {.Name = "Test", .ItemsPerRow = 6, .TileHeight = 14, .UseBorder = True, .Version = "2"})
            sp.AddSwatch("#FF0000", "Red")
            ' The three swatches use three notations: hex, rgb, and argb with alpha 128. The
            ' assertion after saving expects each string back exactly as it was typed.
            sp.AddSwatch("rgb(0,255,0)")
            sp.AddSwatch("argb(128,0,0,255)", "Half blue")
            Assert.True(CBool(sp.CurPaletteModified))
            sp.SaveCurrentPalette()
            ' The saved file is named after the palette's Name, "Test", plus the .npl extension.
            Dim file As String = mdlAppCore.GetUserFilePath("Colors", "Test.npl", True, False, False)
            Assert.Equal({"#FF0000", "rgb(0,255,0)", "argb(128,0,0,255)"}, mdlPaletteLoader.LoadColorsFromFile(file))
            ' A named swatch is written as a colour=name line.
            Assert.Contains("#FF0000=Red", IO.File.ReadAllLines(file))

            sp.LoadSwatches("Test.npl")
            Dim swatches = GetSwatches(sp)
            Assert.Equal(3, swatches.Count)
            ' The third swatch, argb(128,0,0,255), must show as blue at alpha 128.
            Assert.Equal(Color.FromArgb(128, 0, 0, 255).ToArgb, swatches(2).BackColor.ToArgb)

            ' A click picks the swatch's colour for the canvas.
            Dim picked As Color = Color.Empty
            AddHandler sp.ColorChanged, Sub(s, e) picked = e.Color
            ' A MouseDown on its own is enough to pick a colour: ColorChanged fires and the
            ' handler stores the green swatch's colour.
            Mouse(swatches(1), "Down", 2, 2)
            Assert.Equal(Color.FromArgb(0, 255, 0).ToArgb, picked.ToArgb)

            ' In edit mode, a swatch dragged out where the host agrees is deleted.
            sp.EditMode = True
            ' The handler allows the delete only when the drop point lies outside the palette.
            AddHandler sp.QuerySwatchDelete, Sub(s, e) e.Delete = e.IsOutsidePalette
            Mouse(swatches(0), "Down", 2, 2)
            ' y = 600 is well below the 400-pixel-high host form, so the drop lands outside the
            ' palette.
            Mouse(swatches(0), "Move", 2, 600)
            Mouse(swatches(0), "Up", 2, 600)
            Assert.Equal(2, GetSwatches(sp).Count)
            ' swatches is the list taken before the drag, so swatches(0) still refers to the
            ' control that must now be gone.
            Assert.DoesNotContain(swatches(0), GetSwatches(sp))
        End Using
    End Sub
    <Fact>
    Public Sub SwatchPalette_ShowsEverySwatchOfTheShippedBasicPalette()
        Dim dir As String = NPSTestSettings.UseTempSettings()
        IO.Directory.CreateDirectory(dir & "Colors")
        IO.File.Copy(IO.Path.Combine(NPSTestSettings.OutDir, "Colors", "Basic.npl"), dir & "Colors/Basic.npl")
        Using host As New Form With {.Size = New Size(300, 400)}
            Dim sp As New NPSSwatchPalette
            host.Controls.Add(sp)
            host.Show()
            sp.LoadSwatches("Basic.npl")
            ' Lets pending window messages run before the swatch bounds are read.
            Application.DoEvents()
            Dim swatches = GetSwatches(sp)
            Assert.Equal(10, swatches.Count)
            ' Each swatch lies inside the palette panel, which clips what lies outside it.
            For Each sw In swatches
                ' Each swatch's Tag is included in the failure message to name the swatch that
                ' lies outside.
                Assert.True(sw.Parent.ClientRectangle.Contains(sw.Bounds), sw.Tag & " at " & sw.Bounds.ToString & " is outside " & sw.Parent.Size.ToString)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub VerticalGradientCyclesAPaletteShorterThanARow()
        NPSTestSettings.UseTempSettings()
        Using host As New Form
            Dim sp As New NPSSwatchPalette With {.Dock = DockStyle.Fill}
            host.Controls.Add(sp)
            sp.NewPalette(New NPSPaletteInfo With {.Name = "Test", .ItemsPerRow = 6, .TileHeight = 14, .Version = "2"})
            For Each c In {"#FF0000", "#00FF00", "#0000FF"}
                sp.AddSwatch(c)
            Next
            ' Down a column and on to the top of the next: 0, 1, 2, then back to 0.
            Dim cycler As New PaletteColorCycler(sp, NPSPaletteColorCyclingMode.GradVertical)
            ' With six items per row and only three swatches, each column holds one swatch. Going
            ' down a column therefore moves straight on to the next column. The cycler starts at
            ' swatch 0, so its first three results are 1, 2 and then 0 again.
            Assert.Equal({sp(1), sp(2), sp(0)}, {cycler.NextColor(), cycler.NextColor(), cycler.NextColor()})
        End Using
    End Sub
End Class
End Namespace
