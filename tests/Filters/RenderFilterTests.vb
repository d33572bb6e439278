Imports Xunit
Imports Zentavia.NPS.ExtensionModel

Namespace Filters

''' <summary>Render and noise filters (RenderWatermark, RenderNoise, RandomBitFlip, RenderGridlines), then cancelling and progress; pixels are {B, G, R, A}.</summary>
Public Class RenderFilterTests
    ''' <summary>
    ''' Img copies the bytes out of p for each pixel, so repeating the same array reference w * h
    ''' times is harmless.
    ''' </summary>
    Private Shared Function Fill(w As Integer, h As Integer, ParamArray p As Integer()) As Byte(,,)
        Return Img(w, h, Enumerable.Repeat(p, w * h).ToArray)
    End Function

    ''' <summary>
    ''' Row by row with x varying fastest, each pixel as {B, G, R, A}; the query is lazy and is
    ''' rebuilt on each enumeration.
    ''' </summary>
    Private Shared Function Pixels(a As Byte(,,)) As IEnumerable(Of Integer())
        Return From y In Enumerable.Range(0, a.GetLength(1)) From x In Enumerable.Range(0, a.GetLength(0)) Select Px(a, x, y)
    End Function

    <Fact>
    Public Sub WatermarkDrawsGreyTextOverOrInsteadOfTheImage()
        Dim src = Fill(200, 100, 250, 240, 230, 255)
        ' Opacity 0 in the default colour mode leaves the image untouched.
        AssertImg(src, Run(New Global.Filter.RenderWatermark.PyriteFilterSample, src, "Opacity", "0"))
        ' ColorMode 1 draws the mark instead of the image, so at opacity 0 every pixel is
        ' transparent black.
        AssertImg(Fill(200, 100, 0, 0, 0, 0), Run(New Global.Filter.RenderWatermark.PyriteFilterSample, src, "Opacity", "0", "ColorMode", "1"))
        Dim d = Pixels(Run(New Global.Filter.RenderWatermark.PyriteFilterSample, src, "Opacity", "255", "Lightness", "200", "ColorMode", "1"))
        ' Every pixel is grey, and both the mark in lightness 200 and the transparent background
        ' occur, so text was drawn onto the 200 by 100 canvas.
        Assert.All(d, Sub(p) Assert.True(p(0) = p(1) AndAlso p(1) = p(2)))
        Assert.Contains({200, 200, 200, 255}, d)
        Assert.Contains({0, 0, 0, 0}, d)
        ' Mask keeps the colours and cuts alpha to the mark, which is empty at opacity 0.
        AssertImg(Fill(200, 100, 250, 240, 230, 0), Run(New Global.Filter.RenderWatermark.PyriteFilterSample, src, "Opacity", "0", "ColorMode", "2"))
    End Sub

    <Fact>
    Public Sub WinFormsViewsPassParameterChangesToTheHost()
        Dim grid As New Global.Filter.RenderGridlines.UI, h As New TestFormsHost
        grid.ExtensionHost = New TestHost : grid.FormsHost = h
        ' LockSliders is sent first, so the XSpacing change that follows is also sent as YSpacing.
        grid.ParameterChanged("LockSliders", "True")
        grid.ParameterChanged("XSpacing", "5")
        Assert.Equal({"True", "5", "5"}, {h.Params("LockSliders"), h.Params("XSpacing"), h.Params("YSpacing")})
        Dim mark As New Global.Filter.RenderWatermark.UI
        ' The watermark panel forwards changes with only FormsHost set.
        mark.FormsHost = h
        mark.ParameterChanged("Opacity", "50")
        Assert.Equal("50", h.Params("Opacity"))
    End Sub

    <Fact>
    Public Sub RenderNoiseFillsByNoiseType()
        Dim src = Fill(8, 8, 1, 2, 3, 4)
        ' Noise is random, so only invariants are checked: default noise makes every alpha 255
        ' though the source alpha is 4, type 2 is grey, and type 3 leaves each colour channel at
        ' 128.
        Assert.All(Pixels(Run(New Global.Filter.RenderNoise.RenderNoise, src)), Sub(p) Assert.Equal(255, p(3)))
        Assert.All(Pixels(Run(New Global.Filter.RenderNoise.RenderNoise, src, "NoiseType", "2")), Sub(p) Assert.True(p(0) = p(1) AndAlso p(1) = p(2) AndAlso p(3) = 255))
        Assert.All(Pixels(Run(New Global.Filter.RenderNoise.RenderNoise, src, "NoiseType", "3")), Sub(p) Assert.Equal({128, 128, 128}, p.Take(3)))
    End Sub

    <Fact>
    Public Sub RandomBitFlipFlipsAtMostMaxBits()
        Dim src = Fill(8, 8, 170, 85, 15, 200)
        ' MaxBits 0 keeps every pixel even at probability 100.
        AssertImg(src, Run(New Global.Filter.RandomBitFlip.RandomBitFlip, src, "FlipProbability", "100", "MaxBits", "0"))
        Dim d = Pixels(Run(New Global.Filter.RandomBitFlip.RandomBitFlip, src, "FlipProbability", "100", "MaxBits", "1")).ToList
        Dim flips = d.SelectMany(Function(p) {p(0) Xor 170, p(1) Xor 85, p(2) Xor 15}).ToList
        ' m And (m - 1) is 0 only for 0 or a power of two, so each colour channel differs from the
        ' source in at most one bit, e.g. 170 read back as 171 gives m = 1.
        Assert.All(flips, Sub(m) Assert.True(m = 0 OrElse (m And (m - 1)) = 0))
        ' At least one bit must have changed, and alpha 200 is left as it was.
        Assert.Contains(flips, Function(m) m <> 0)
        Assert.All(d, Sub(p) Assert.Equal(200, p(3)))
    End Sub

    <Fact>
    Public Sub GridlinesShadeEveryThirdRowAndColumn()
        Dim src = Fill(4, 4, 255, 255, 255, 255)
        Dim w = {255, 255, 255, 255}, k = {0, 0, 0, 255}
        ' On the 4 by 4 white image the lines take rows and columns 0 and 3.
        AssertImg(Img(4, 4, k, k, k, k, k, w, w, k, k, w, w, k, k, k, k, k), Run(New Global.Filter.RenderGridlines.RenderGridlines, src))
        ' ExcludeIntersections leaves the four crossings white.
        AssertImg(Img(4, 4, w, k, k, w, k, w, w, k, k, w, w, k, w, k, k, w), Run(New Global.Filter.RenderGridlines.RenderGridlines, src, "ExcludeIntersections", "True"))
        ' ColorMode 4 with #FF0000 gives the line pixel at (0, 1) blue 255, green 255 and red 0,
        ' the complement of that colour.
        Assert.Equal({255, 255, 0, 255}, Px(Run(New Global.Filter.RenderGridlines.RenderGridlines, src, "ColorMode", "4", "Color", "#FF0000"), 0, 1))
        ' Offset shifts the lines by their thickness, so they fall on row and column 2.
        AssertImg(Img(4, 4, w, w, k, w, w, w, k, w, k, k, k, k, w, w, k, w), Run(New Global.Filter.RenderGridlines.RenderGridlines, src, "Offset", "True"))
    End Sub

    <Fact>
    Public Sub CancelFilterStopsAfterTheFirstRowAndReturnsFalse()
        For Each f As INPSFilter In New INPSFilter() {
                New Global.Filter.DiffractionBlur.DiffractionBlur, New Global.Filter.XYZMixer.XYZMixer, New Global.Filter.Alpha.Alpha,
                New Global.Filter.ArtsyColorize.ArtsyColorize, New Global.Filter.Sharpen.Sharpen, New Global.Filter.Colorize.Colorize,
                New Global.Filter.ColorExtraction.ColorExtraction, New Global.Filter.FrostedGlass.FrostedGlass, New Global.Filter.Waves.Waves,
                New Global.Filter.InvertColors.InvertColors, New Global.Filter.Sepia.Sepia, New Global.Filter.Swirl.Swirl,
                New Global.Filter.Grayscale.Grayscale, New Global.Filter.EdgeWork.EdgeWork, New Global.Filter.ColorTemp.ColorTemp,
                New Global.Filter.RenderNoise.RenderNoise, New Global.Filter.AverageBlur.AverageBlur, New Global.Filter.RandomBitFlip.RandomBitFlip,
                New Global.Filter.Threshold.Threshold, New Global.Filter.RenderGridlines.RenderGridlines}
            ' TryRun keeps a notifier that is already set, so n sees the filter's own reports.
            Dim n As New Notifier, d As Byte(,,) = Nothing
            f.ProgressNotifier = n
            ' Set before the run and not cleared by TryRun.
            f.CancelFilter = True
            Assert.False(TryRun(f, Fill(20, 20, 200, 200, 200, 255), d), f.GetType.Name)
            ' Only the first report, 0, arrives before stopping.
            Assert.Equal({0}, n.Reports)
            ' dest starts zeroed, so a zero pixel in the last row, y = 19, shows that row was
            ' never written.
            Assert.Equal({0, 0, 0, 0}, Px(d, 0, 19))
        Next
    End Sub

    <Fact>
    Public Sub ProgressIsReportedEverySixteenRows()
        Dim f As New Global.Filter.InvertColors.InvertColors, n As New Notifier
        f.ProgressNotifier = n
        Run(f, Fill(2, 64, 1, 2, 3, 4))
        ' Reports come at rows 0, 16, 32 and 48 as row * 100 / 64, e.g. 16 * 100 / 64 = 25; no 100
        ' is reported at the end.
        Assert.Equal({0, 25, 50, 75}, n.Reports)
    End Sub
End Class
End Namespace
