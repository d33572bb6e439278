Imports Xunit

Namespace Filters

''' <summary>Filters that read neighbouring pixels (DiffractionBlur, Sharpen, FrostedGlass, Waves, Swirl, EdgeWork, AverageBlur); pixels are {B, G, R, A}.</summary>
Public Class AreaFilterTests
    Private Shared Function Dot() As Byte(,,)
        Return Img(3, 3, {0, 0, 0, 255}, {0, 0, 0, 255}, {0, 0, 0, 255}, {0, 0, 0, 255}, {90, 90, 90, 255}, {0, 0, 0, 255}, {0, 0, 0, 255}, {0, 0, 0, 255}, {0, 0, 0, 255})
    End Function

    <Fact>
    Public Sub DiffractionBlurWeighsByDistanceSoTheDotMovesToTheCorners()
        Dim c = {90, 90, 90, 255}, k = {0, 0, 0, 255}
        AssertImg(Img(3, 3, c, k, c, k, k, k, c, k, c), Run(New Global.Filter.DiffractionBlur.DiffractionBlur, Dot, "BlurRadius", "1"))
        ' A channel left out passes through both passes unchanged.
        Dim c2 = {0, 90, 90, 255}
        AssertImg(Img(3, 3, c2, k, c2, k, {90, 0, 0, 255}, k, c2, k, c2), Run(New Global.Filter.DiffractionBlur.DiffractionBlur, Dot, "BlurRadius", "1", "Channels.Blue", "False"))
    End Sub

    <Fact>
    Public Sub DiffractionBlurLeavesAOnePixelImageAsItIs()
        ' The only sample inside is the centre, whose weight is 0.
        AssertImg(Img(1, 1, {10, 20, 30, 40}), Run(New Global.Filter.DiffractionBlur.DiffractionBlur, Img(1, 1, {10, 20, 30, 40}), "BlurRadius", "1"))
    End Sub

    <Fact>
    Public Sub AverageBlurAveragesTheSamplesInside()
        Dim a = {22, 22, 22, 255}, b = {15, 15, 15, 255}
        AssertImg(Img(3, 3, a, b, a, b, {10, 10, 10, 255}, b, a, b, a), Run(New Global.Filter.AverageBlur.AverageBlur, Dot, "BlurRadius", "1"))
        ' OutermostColor repeats the edge pixel, which is black, so each pass spreads the dot over three samples.
        Dim t = {10, 10, 10, 255}
        AssertImg(Img(3, 3, t, t, t, t, t, t, t, t, t), Run(New Global.Filter.AverageBlur.AverageBlur, Dot, "BlurRadius", "1", "EdgeFillMode", "1"))
        ' Reflection on an image no wider than the radius stays inside it.
        AssertImg(Img(1, 1, {10, 20, 30, 40}), Run(New Global.Filter.AverageBlur.AverageBlur, Img(1, 1, {10, 20, 30, 40}), "BlurRadius", "1", "EdgeFillMode", "2"))
    End Sub

    <Fact>
    Public Sub SharpenPushesAwayFromTheUpperLeftNeighbour()
        Dim src = Img(2, 2, {100, 100, 100, 255}, {50, 50, 50, 9}, {50, 50, 50, 9}, {200, 200, 200, 255})
        AssertImg(Img(2, 2, {100, 100, 100, 255}, {50, 50, 50, 9}, {50, 50, 50, 9}, {248, 248, 248, 255}), Run(New Global.Filter.Sharpen.Sharpen, src))
        Assert.Equal({255, 255, 200, 255}, Px(Run(New Global.Filter.Sharpen.Sharpen, src, "Amount", "100", "Channels.Red", "False"), 1, 1))
    End Sub

    <Fact>
    Public Sub FrostedGlassSamplesNearbyOrFillsOutside()
        Dim p = {10, 20, 30, 40}
        AssertImg(Img(3, 3, p, p, p, p, p, p, p, p, p), Run(New Global.Filter.FrostedGlass.FrostedGlass, Img(3, 3, p, p, p, p, p, p, p, p, p), "Amount", "4"))
        ' With an offset of up to 500 pixels a 1x1 image samples outside it; alpha changes only when its channel is on.
        Assert.Equal({0, 0, 0, 40}, Px(Run(New Global.Filter.FrostedGlass.FrostedGlass, Img(1, 1, p), "Amount", "1000", "EdgeMode", "3"), 0, 0))
        Assert.Equal({0, 0, 0, 0}, Px(Run(New Global.Filter.FrostedGlass.FrostedGlass, Img(1, 1, p), "Amount", "1000", "EdgeMode", "4", "Channels.Alpha", "True"), 0, 0))
    End Sub

    <Fact>
    Public Sub WavesShiftColumnsVertically()
        ' Pixel (x, y) is {10y, 10x, 0, 255}; column x reads row y + round(4 sin(x / 4)), i.e. y + 1 in column 1 and y + 2 in column 2.
        Dim src(3, 3, 3) As Byte
        For y = 0 To 3 : For x = 0 To 3 : src(x, y, 0) = 10 * y : src(x, y, 1) = 10 * x : src(x, y, 3) = 255 : Next : Next
        Dim d = Run(New Global.Filter.Waves.Waves, src, "EdgeFillMode", "2")
        ' Sources past the border take the Transparency fill: own colour, alpha 0.
        AssertImg(Img(4, 4, {0, 0, 0, 255}, {10, 10, 0, 255}, {20, 20, 0, 255}, {30, 30, 0, 255},
                            {10, 0, 0, 255}, {20, 10, 0, 255}, {30, 20, 0, 255}, {10, 30, 0, 0},
                            {20, 0, 0, 255}, {30, 10, 0, 255}, {20, 20, 0, 0}, {20, 30, 0, 0},
                            {30, 0, 0, 255}, {30, 10, 0, 0}, {30, 20, 0, 0}, {30, 30, 0, 0}), d)
        Assert.Equal({30, 20, 0, 255}, Px(Run(New Global.Filter.Waves.Waves, src), 2, 1))
    End Sub

    <Fact>
    Public Sub SwirlOfHalfATurnRotatesAroundTheCentre()
        Dim src(2, 2, 3) As Byte
        For y = 0 To 2 : For x = 0 To 2 : src(x, y, 0) = 10 * x + y : src(x, y, 1) = 50 : src(x, y, 2) = 60 : src(x, y, 3) = 200 + 3 * y + x : Next : Next
        For Each blue In {True, False}
            Dim d = Run(New Global.Filter.Swirl.Swirl, src, "Amount", "180", "Size", "500000", "Channels.Blue", blue.ToString)
            For y = 0 To 2 : For x = 0 To 2
                    Assert.Equal({If(blue, 10 * (2 - x) + 2 - y, 10 * x + y), 50, 60, 200 + 3 * y + x}, Px(d, x, y))
                Next : Next
        Next
    End Sub

    <Fact>
    Public Sub EdgeWorkComparesWithTheNeighbourInTheDirection()
        Dim src = Img(2, 2, {200, 200, 200, 9}, {10, 10, 10, 9}, {100, 100, 100, 9}, {10, 10, 10, 9})
        Dim w = {255, 255, 255, 9}, k = {0, 0, 0, 9}
        AssertImg(Img(2, 2, w, k, k, k), Run(New Global.Filter.EdgeWork.EdgeWork, src))
        AssertImg(Img(2, 2, w, k, k, w), Run(New Global.Filter.EdgeWork.EdgeWork, src, "Direction", "2"))
        AssertImg(Img(2, 2, {255, 255, 200, 9}, {0, 0, 10, 9}, {0, 0, 100, 9}, {0, 0, 10, 9}), Run(New Global.Filter.EdgeWork.EdgeWork, src, "Channels.Red", "False"))
    End Sub
End Class
End Namespace
