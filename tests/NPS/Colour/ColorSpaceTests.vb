Imports System.Drawing
Imports Xunit
Imports Zentavia.NPS

Namespace ColourTests
''' <summary>Colour spaces of the colour dialog's mixers: RGB -> space -> RGB gives the colour back.</summary>
Public Class ColorSpaceTests
    Private Shared ReadOnly Samples As Color() = {
        Color.FromArgb(200, 100, 50), Color.FromArgb(10, 20, 30), Color.FromArgb(0, 128, 255),
        Color.Black, Color.White, Color.FromArgb(255, 0, 0), Color.FromArgb(128, 128, 128)}

    Private Shared Sub AssertNear(expected As Color, actual As Color, tolerance As Integer, what As String)
        Dim d As Integer = Math.Max(Math.Abs(CInt(expected.R) - actual.R), Math.Max(Math.Abs(CInt(expected.G) - actual.G), Math.Abs(CInt(expected.B) - actual.B)))
        Assert.True(d <= tolerance, $"{what}: {expected} came back as {actual}")
    End Sub

    <Fact>
    Public Sub EverySpaceRoundTrips()
        For Each c In Samples
            AssertNear(c, New ColorSpaces.HSV(c).ToColor, 1, "HSV")
            AssertNear(c, New ColorSpaces.HSL(c).ToColor, 2, "HSL")
            AssertNear(c, New ColorSpaces.HWB(c).ToColor, 3, "HWB")
            AssertNear(c, New ColorSpaces.CMYK(c).ToColor, 1, "CMYK")
            AssertNear(c, New ColorSpaces.YUV(c).ToColor, 2, "YUV")
            ' The XYZ class keeps whole numbers (0..100), so its exact path is the Single one.
            Dim x, y, z As Single, r, g, b As Integer
            ColorSpaces.XYZ.RGBtoXYZ(c.R, c.G, c.B, x, y, z)
            ColorSpaces.XYZ.XYZtoRGB(x, y, z, r, g, b)
            AssertNear(c, Color.FromArgb(r, g, b), 1, "XYZ")
            AssertNear(c, New ColorSpaces.Lab(c).ToColor, 10, "Lab") ' whole-number L, a, b
            AssertNear(c, New ColorSpaces.HCL(c).ToColor, 30, "HCL") ' chroma kept in whole hundredths of 128
        Next
    End Sub

    <Fact>
    Public Sub KnownValues()
        Dim h, s, v As Integer
        ColorSpaces.HSV.RGBtoHSV(255, 0, 0, h, s, v)
        Assert.Equal({0, 255, 255}, {h, s, v})
        ColorSpaces.HSL.RGBtoHSL(0, 128, 255, h, s, v)
        Assert.Equal(210, h)
        ' Pure blue lies on the hue 240 of every hue-based space.
        ColorSpaces.HWB.RGBtoHWB(0, 0, 255, h, s, v)
        Assert.Equal({240, 0, 0}, {h, s, v})
        ' D65 white in Yxy (x and y taken as whole 31 and 33) has Z of about 109: it comes back near white.
        AssertNear(Color.White, ColorSpaces.Yxy.YxytoColor(100, 31.27, 32.9), 5, "Yxy")
    End Sub
End Class
End Namespace
