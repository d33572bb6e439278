Imports Xunit

Namespace Filters

''' <summary>Per-pixel colour filters (XYZMixer, Alpha, ArtsyColorize, Colorize, ColorExtraction, InvertColors, Sepia, Grayscale, ColorTemp, Threshold); pixels are {B, G, R, A}.</summary>
Public Class ColorFilterTests
    <Fact>
    Public Sub XYZMixerSetsAbsoluteZeroAsBlackAndKeepsAlpha()
        ' The black pixel stays black and the coloured one turns black too, each keeping its
        ' alpha, 255 and 90.
        Dim src = Img(2, 1, {0, 0, 0, 255}, {40, 120, 200, 90})
        AssertImg(Img(2, 1, {0, 0, 0, 255}, {0, 0, 0, 90}), Run(New Global.Filter.XYZMixer.XYZMixer, src, "AbsoluteX", "True", "AbsoluteY", "True", "AbsoluteZ", "True"))
    End Sub

    <Fact>
    Public Sub AlphaScalesAddsOrSetsOpacity()
        Dim src = Img(2, 1, {10, 20, 30, 100}, {1, 2, 3, 200})
        ' At Alpha 255 the opacity 100 comes out as 200, and 200 is capped at 255.
        AssertImg(Img(2, 1, {10, 20, 30, 200}, {1, 2, 3, 255}), Run(New Global.Filter.Alpha.Alpha, src, "Alpha", "255"))
        ' AdjustmentMode 1 adds instead: 100 + 50 = 150 and 200 + 50 = 250.
        AssertImg(Img(2, 1, {10, 20, 30, 150}, {1, 2, 3, 250}), Run(New Global.Filter.Alpha.Alpha, src, "Alpha", "50", "AdjustmentMode", "1"))
        ' The Absolute flag is read once and cleared.
        Dim f As New Global.Filter.Alpha.Alpha
        AssertImg(Img(2, 1, {10, 20, 30, 30}, {1, 2, 3, 30}), Run(f, src, "Alpha", "30", "Absolute", "True"))
        Assert.Equal("", f.Parameters("Absolute"))
    End Sub

    <Fact>
    Public Sub ArtsyColorizeTurnsHue()
        Dim src = Img(1, 1, {0, 0, 255, 77})
        AssertImg(Img(1, 1, {1, 1, 255, 77}), Run(New Global.Filter.ArtsyColorize.ArtsyColorize, src))
        ' Red turns to green at Hue 120; in both runs the channels that were 0 come out as 1.
        AssertImg(Img(1, 1, {1, 255, 1, 77}), Run(New Global.Filter.ArtsyColorize.ArtsyColorize, src, "Hue", "120"))
        ' With no shift a colour comes back as it was.
        AssertImg(Img(1, 1, {50, 100, 200, 77}), Run(New Global.Filter.ArtsyColorize.ArtsyColorize, Img(1, 1, {50, 100, 200, 77})))
    End Sub

    <Fact>
    Public Sub ColorizeTintsTowardTheColor()
        Dim src = Img(1, 1, {90, 60, 30, 200})
        ' grey 60, then (255 * 128 + 60 * 127) \ 255 = 157 for red and 60 * 127 \ 255 = 29 for the others
        AssertImg(Img(1, 1, {29, 29, 157, 200}), Run(New Global.Filter.Colorize.Colorize, src))
        ' Without Monochrome the source hue shows through: blue rises to 44 and red drops to 142
        ' against the grey result, while green stays 29.
        AssertImg(Img(1, 1, {44, 29, 142, 200}), Run(New Global.Filter.Colorize.Colorize, src, "Monochrome", "False"))
        ' At Intensity 255 the colour replaces the pixel outright, so #0000FF gives pure blue with
        ' alpha 200 kept.
        AssertImg(Img(1, 1, {255, 0, 0, 200}), Run(New Global.Filter.Colorize.Colorize, src, "Intensity", "255", "Color", "#0000FF"))
    End Sub

    <Fact>
    Public Sub ColorExtractionKeepsPixelsNearTheColor()
        Dim src = Img(2, 1, {0, 0, 250, 255}, {255, 255, 0, 255})
        ' The near-red pixel is matched and replaced by pure red; the cyan pixel, far from it,
        ' turns black.
        AssertImg(Img(2, 1, {0, 0, 255, 255}, {0, 0, 0, 255}), Run(New Global.Filter.ColorExtraction.ColorExtraction, src))
        AssertImg(Img(2, 1, {0, 0, 0, 255}, {0, 0, 255, 255}), Run(New Global.Filter.ColorExtraction.ColorExtraction, src, "InverseMode", "True"))
        AssertImg(Img(2, 1, {0, 0, 250, 255}, {0, 0, 0, 255}), Run(New Global.Filter.ColorExtraction.ColorExtraction, src, "ReplaceMatched", "False"))
    End Sub

    <Fact>
    Public Sub InvertColorsInvertsTheChosenChannels()
        Dim src = Img(1, 1, {10, 20, 30, 40})
        ' Each colour channel becomes 255 minus its value, e.g. 10 to 245; alpha is left alone by
        ' default.
        AssertImg(Img(1, 1, {245, 235, 225, 40}), Run(New Global.Filter.InvertColors.InvertColors, src))
        ' Only green and alpha are inverted: 20 to 235 and 40 to 215.
        AssertImg(Img(1, 1, {10, 235, 30, 215}), Run(New Global.Filter.InvertColors.InvertColors, src, "Red", "False", "Blue", "False", "Alpha", "True"))
    End Sub

    <Fact>
    Public Sub SepiaTonesTheGreyValue()
        Dim src = Img(1, 1, {100, 120, 140, 50})
        ' The three outputs sit 32 apart with blue lowest; alpha 50 passes through.
        AssertImg(Img(1, 1, {120, 152, 184, 50}), Run(New Global.Filter.Sepia.Sepia, src))
        ' Temperature 20 moves red up by 20 and green and blue down by 10 each from the default
        ' result.
        AssertImg(Img(1, 1, {110, 142, 204, 50}), Run(New Global.Filter.Sepia.Sepia, src, "Temperature", "20"))
    End Sub

    <Theory>
    <InlineData(0, 116)>
    <InlineData(2, 50)>
    <InlineData(4, 200)>
    <InlineData(11, 200)>
    <InlineData(12, 50)>
    Public Sub GrayscaleFormulas(formula As Integer, gray As Integer)
        ' The source is blue 200, green 100, red 50: formula 0 gives their truncated mean, 350 / 3
        ' = 116; formulas 2 and 12 give 50 and 4 and 11 give 200, values that are each both a
        ' single channel and the minimum or maximum.
        AssertImg(Img(1, 1, {gray, gray, gray, 9}), Run(New Global.Filter.Grayscale.Grayscale, Img(1, 1, {200, 100, 50, 9}), "GrayscaleType", formula.ToString))
    End Sub

    <Fact>
    Public Sub ColorTempWarmsOrShifts()
        Dim src = Img(1, 1, {200, 200, 200, 255})
        ' 6500 K gives the factors 255, 254 and 250 (of 255) for red, green and blue
        AssertImg(Img(1, 1, {196, 199, 200, 255}), Run(New Global.Filter.ColorTemp.ColorTemp, src))
        ' Legacy mode at 75 adds 20 to blue and takes 10 from green and red.
        AssertImg(Img(1, 1, {220, 190, 190, 255}), Run(New Global.Filter.ColorTemp.ColorTemp, src, "Temperature", "75", "Legacy", "True"))
    End Sub

    <Fact>
    Public Sub ThresholdSplitsAtTheAverage()
        Dim src = Img(3, 1, {30, 100, 200, 77}, {200, 200, 200, 10}, {128, 128, 128, 1})
        ' Averages 110 and 128 fall to black and 200 to white, so an average of exactly 128 is not
        ' above the cut; alpha is kept.
        AssertImg(Img(3, 1, {0, 0, 0, 77}, {255, 255, 255, 10}, {0, 0, 0, 1}), Run(New Global.Filter.Threshold.Threshold, src))
        ' With red left out it keeps its source value while blue and green are still split.
        AssertImg(Img(3, 1, {0, 0, 200, 77}, {255, 255, 200, 10}, {0, 0, 128, 1}), Run(New Global.Filter.Threshold.Threshold, src, "Channels.Red", "False"))
    End Sub
End Class
End Namespace
