Imports System.Drawing
Imports Xunit
Imports Zentavia.NPS

Namespace CanvasTests
''' <summary>Clone, filter tool and text: what each puts on the layer.</summary>
Public Class ToolMoreTests

    <Fact>
    Public Sub Clone_CopiesFromTheSourceAtTheStrokeOffset()
        Using c = NewCanvas(20, 8)
            ' Paints a blue square covering x 2 to 4 and y 2 to 4.
            Paint(c, New Rectangle(2, 2, 3, 3), Color.Blue)
            UseTool(c, NPSDrawingTool.Clone)
            ' With this flag set, the next click at (3,3) defines the clone source instead of
            ' painting.
            c.CloneSourceDefining = True
            Mouse(c, "Down", 3, 3) : Mouse(c, "Up", 3, 3)
            Mouse(c, "Down", 13, 3) : Mouse(c, "Up", 13, 3)
            ' A click at (13,3) is 10 pixels right of the source, so it copies (3,3), which is
            ' blue. The point (15,3) maps to (5,3), just right of the square, which is white.
            Assert.Equal(Argb(Color.Blue), Px(c, 13, 3))
            Assert.Equal(Argb(Color.White), Px(c, 15, 3))
        End Using
    End Sub

    <Fact>
    Public Sub Warp_NorthPushesThePixelsNorth()
        Using c = NewCanvas(20, 20)
            Paint(c, New Rectangle(0, 10, 20, 1), Color.Black)
            ' Full opacity, with a 5-pixel square tip around (10,10) on the black row 10.
            c.WarpOpacity = 255 : c.WarpDirection = Enums.Compass.North : c.LineWidth = 5 : c.DrawShape = NPSDrawingShape.Square
            UseTool(c, NPSDrawingTool.Warp, New DrawingTools.Warp())
            Mouse(c, "Down", 10, 10) : Mouse(c, "Up", 10, 10)
            ' A north push moves the row up, so (10,9) turns black while (10,11) stays white.
            Assert.Equal(Argb(Color.Black), Px(c, 10, 9))
            Assert.Equal(Argb(Color.White), Px(c, 10, 11))
        End Using
    End Sub

    <Fact>
    Public Sub Warp_AutomaticPushesAlongTheStrokeAndIsSavedAsCenter()
        Using c = NewCanvas(20, 20)
            Paint(c, New Rectangle(10, 0, 1, 8), Color.Black)
            Paint(c, New Rectangle(0, 15, 6, 1), Color.Black)
            c.WarpOpacity = 255 : c.WarpDirection = Enums.Compass.Auto : c.LineWidth = 5 : c.DrawShape = NPSDrawingShape.Square
            UseTool(c, NPSDrawingTool.Warp, New DrawingTools.Warp())
            ' Dragged east across the column, then north across the row.
            Mouse(c, "Down", 9, 4) : Mouse(c, "Move", 10, 4) : Mouse(c, "Up", 10, 4)
            ' Moving east by one pixel across the column at x 10 pushes it to x 11 and leaves x 10
            ' white.
            Assert.Equal(Argb(Color.Black), Px(c, 11, 4))
            Assert.Equal(Argb(Color.White), Px(c, 10, 4))
            Mouse(c, "Down", 3, 16) : Mouse(c, "Move", 3, 15) : Mouse(c, "Up", 3, 15)
            ' Moving north from row 16 to row 15 pushes the black row at 15 up to row 14.
            Assert.Equal(Argb(Color.Black), Px(c, 3, 14))
            Assert.Equal(Argb(Color.White), Px(c, 3, 15))
            ' Auto is stored as the text Center, and reading that text back gives Auto again.
            NPSSettings.WriteSetting("Drawing.WarpDirection", Enums.Compass.Auto)
            Assert.Equal("Center", NPSSettingsMain.GetString("Drawing.WarpDirection", ""))
            Assert.Equal(Enums.Compass.Auto, NPSSettings.ReadSetting(Of Enums.Compass)("Drawing.WarpDirection", Enums.Compass.North))
        End Using
    End Sub

    <Fact>
    Public Sub FilterTool_AppliesTheFilterUnderTheTipOnly()
        Using c = NewCanvas(12, 12)
            c.LineWidth = 3
            c.CurFilter = NPSInternalFilter.Invert
            UseTool(c, NPSDrawingTool.FilterTool, New DrawingTools.FilterTool())
            Mouse(c, "Down", 5, 5) : Mouse(c, "Up", 5, 5)
            ' Invert turns the white canvas black under the 3-pixel tip at (5,5). The point (9,9)
            ' lies outside the tip.
            Assert.Equal(Argb(Color.Black), Px(c, 5, 5))
            Assert.Equal(Argb(Color.White), Px(c, 9, 9))
        End Using
    End Sub

    <Fact>
    Public Sub Text_IsCentredInItsBox()
        Dim args As New NPSTextToolArgs With {
            .Font = New Font(FontFamily.GenericSansSerif, 10), .Color = Color.Black, .Bounds = New Size(60, 30),
            .Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center,
            .Effect = NPSTextEffect.None, .Background = NPSTextBackground.Transparent,
            .RenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit}
        ' The asserts below treat the rendered bitmap as the 60 by 30 box given in Bounds;
        ' GetContentBounds finds the drawn pixels within it.
        Dim bm As Bitmap = RenderText("II", args)
        Dim r As Rectangle = GetContentBounds(bm, Nothing)
        Assert.True(r.Width > 0)
        ' Equal margins left and right (and top and bottom) within two pixels.
        Assert.InRange(r.Left - (60 - r.Right), -2, 2)
        Assert.InRange(r.Top - (30 - r.Bottom), -3, 3)
    End Sub

    <Fact>
    Public Sub Text_ShadowFallsRightAndBelowGlowSpreadsAround()
        Dim Bounds = Function(effect As NPSTextEffect) GetContentBounds(RenderText("I", New NPSTextToolArgs With {
            .Font = New Font(FontFamily.GenericSansSerif, 40), .Color = Color.Red, .SecondaryColor = Color.Yellow, .Bounds = New Size(120, 100),
            .Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center,
            .Effect = effect, .Background = NPSTextBackground.Transparent,
            .RenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit}), Nothing)
        Dim plain = Bounds(NPSTextEffect.None), shadow = Bounds(NPSTextEffect.Shadow), glow = Bounds(NPSTextEffect.Glow)
        ' A 40-pt shadow is shifted 4 pixels right and down and blurred by 5.
        Assert.True(shadow.Right > plain.Right AndAlso shadow.Bottom > plain.Bottom, plain.ToString() & " " & shadow.ToString())
        ' The glow must reach past the plain bounds on the left, right and top. The bounds go into
        ' the failure messages so the numbers show when an assert fails.
        Assert.True(glow.Left < plain.Left AndAlso glow.Right > plain.Right AndAlso glow.Top < plain.Top, plain.ToString() & " " & glow.ToString())
    End Sub

End Class
End Namespace
