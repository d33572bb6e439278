Imports System.Drawing
Imports Xunit
Imports Zentavia.NPS

Namespace ColourTests
''' <summary>Reducing the colours of an image: palette generation and mapping to a palette.</summary>
Public Class QuantizerTests
    ''' <summary>8 x 8: four quadrants of red, green, blue and near-white, plus one transparent pixel.</summary>
    Private Shared Function MakeImage() As Bitmap
        Dim bmp As New Bitmap(8, 8, Imaging.PixelFormat.Format32bppArgb)
        For y = 0 To 7
            For x = 0 To 7
                Dim c As Color
                If x < 4 AndAlso y < 4 Then
                    c = Color.FromArgb(250, 0, 0)
                ElseIf y < 4 Then
                    c = Color.FromArgb(0, 240, 10)
                ElseIf x < 4 Then
                    c = Color.FromArgb(5, 5, 245)
                Else
                    c = Color.FromArgb(240, 240, 240)
                End If
                bmp.SetPixel(x, y, c)
            Next
        Next
        bmp.SetPixel(7, 7, Color.Transparent)
        Return bmp
    End Function

    <Fact>
    Public Sub MedianCutFindsTheImagesColours()
        Dim pal = MedianCutQuantizer.GeneratePaletteMedianCut(New FastBitmap(MakeImage()), 4)
        Assert.Equal(4, pal.Count)
        For Each expected In {Color.FromArgb(250, 0, 0), Color.FromArgb(0, 240, 10), Color.FromArgb(5, 5, 245), Color.FromArgb(240, 240, 240)}
            Assert.Contains(expected.ToArgb, pal.Select(Function(c) c.ToArgb))
        Next
        ' Fewer colours than asked: one entry per distinct colour; two asked: two averages.
        Assert.Equal(4, MedianCutQuantizer.GeneratePaletteMedianCut(New FastBitmap(MakeImage()), 16).Count)
        Assert.Equal(2, MedianCutQuantizer.GeneratePaletteMedianCut(New FastBitmap(MakeImage()), 2).Count)
        ' Uniform palettes: one entry per occupied cell.
        Assert.Equal(4, UniformQuantizer.GeneratePaletteUniform(New FastBitmap(MakeImage()), mdlColor.NPSColorSpace.RGB).Count)
    End Sub

    <Fact>
    Public Sub ImageMapsToNearestPaletteColour()
        Dim pal As New List(Of Color) From {Color.Black, Color.White, Color.Red, Color.Lime, Color.Blue}
        Dim q = mdlQuantizers.QuantizeImage(MakeImage(), pal, False)
        Assert.Equal(Color.Red.ToArgb, q.GetPixel(0, 0).ToArgb)
        Assert.Equal(Color.Lime.ToArgb, q.GetPixel(6, 0).ToArgb)
        Assert.Equal(Color.Blue.ToArgb, q.GetPixel(0, 6).ToArgb)
        Assert.Equal(Color.White.ToArgb, q.GetPixel(6, 6).ToArgb)
        Assert.Equal(0, q.GetPixel(7, 7).A)
        ' Dithering a flat grey over black and white mixes both.
        Dim grey As New Bitmap(8, 8)
        Using g = Graphics.FromImage(grey) : g.Clear(Color.FromArgb(128, 128, 128)) : End Using
        Dim d = mdlQuantizers.QuantizeImage(grey, New List(Of Color) From {Color.Black, Color.White}, True)
        Dim whites As Integer = Enumerable.Range(0, 64).Count(Function(i) d.GetPixel(i Mod 8, i \ 8).R = 255)
        Assert.InRange(whites, 24, 40)
        ' The colour modes of the colour dialog and the canvas go through the same quantizers.
        Dim pq As New PaletteQuantizer(pal)
        Assert.Equal(Color.Red.ToArgb, pq.FindNearestColor(Color.FromArgb(200, 30, 20)).ToArgb)
        Assert.Equal(Color.FromArgb(255, 204, 102, 51).ToArgb, mdlColor.Quantize(Color.FromArgb(200, 100, 50), mdlColor.NPSColorMode.WebSafe).ToArgb)
        Assert.Equal(Color.Red.ToArgb, mdlColor.Quantize(Color.FromArgb(200, 30, 20), mdlColor.NPSColorMode.Indexed, True, pq).ToArgb)
    End Sub
End Class
End Namespace
