Imports Zentavia.NPS.ColorSpaces
Imports System.Drawing

Namespace ColorSpaces
''' <summary>
''' Saturation and Lightness run 0..255 here, not 0..100. Hue is in degrees.
''' </summary>
Public Class HSL
    Implements IConvertibleColor

    Public Hue As Integer
    Public Saturation As Integer
    Public Lightness As Integer

    ''' <summary>Create a new HSL color based on the specified hue, saturation, and lightness</summary>
    Sub New(ByVal H As Integer, ByVal S As Integer, ByVal L As Integer)
        Hue = H
        Saturation = S
        Lightness = L
    End Sub

    Sub New(ByVal c As Color)
        FromColor(c)
    End Sub

    Public Sub FromColor(ByVal c As Color) Implements IConvertibleColor.FromColor
        RGBtoHSL(c.R, c.G, c.B, Hue, Saturation, Lightness)
    End Sub

    Public Function ToColor() As Color Implements IConvertibleColor.ToColor
        Return HSLtoColor(Hue, Saturation, Lightness)
    End Function

    ''' <summary>
    ''' Convert a color from HSL to System.Drawing.Color
    ''' </summary>
    ''' <expects>H from 0 to 360, S from 0 to 255, and L from 0 to 255</expects>
    ''' <returns>System.Drawing.Color</returns>
    Public Shared Function HSLtoColor(ByVal H As Integer, ByVal S As Integer, ByVal L As Integer) As Color
        Dim R, G, B As Integer
        HSLtoRGB(H, S, L, R, G, B)
        Return Color.FromArgb(R, G, B)
    End Function

    ''' <summary>
    ''' Convert from RGB to HSL
    ''' </summary>
    ''' <param name="Red">Red source color [0..255]</param>
    ''' <param name="Green">Green source color [0..255]</param>
    ''' <param name="Blue">Blue source color [0..255]</param>
    ''' <param name="Hue">Hue target color [0..360]</param>
    ''' <param name="Saturation">Saturation target color [0..255]</param>
    ''' <param name="Lightness">Lightness target color [0..255]</param>
    Public Shared Sub RGBtoHSL(ByVal Red As Integer, ByVal Green As Integer, ByVal Blue As Integer, ByRef Hue As Integer, ByRef Saturation As Integer, ByRef Lightness As Integer)
        ' Channels are normalised to 0..1 so the formulas below work on unit values.
        Dim r As Double = Red / 255, g As Double = Green / 255, b As Double = Blue / 255, h As Double, s As Double, l As Double

        Dim maxValue As Double = mdlMath.Max(New Double() {r, g, b}), minValue As Double = mdlMath.Min(New Double() {r, g, b})

        ' Lightness is the midpoint of the max and min channels. h and s are overwritten below.
        h = (maxValue + minValue) / 2
        s = (maxValue + minValue) / 2
        l = (maxValue + minValue) / 2

        ' Equal max and min means grey. d would be zero, so hue and saturation are forced to 0.
        If maxValue = minValue Then
            h = 0 ' achromatic
            s = 0
        Else
            Dim d As Double = maxValue - minValue
            ' The divisor switches at l = 0.5 to keep s within 0..1. For example r=1, g=b=0.5
            ' gives l=0.75, d=0.5 and s=0.5/0.5=1.
            s = IIf(l > 0.5, d / (2 - maxValue - minValue), d / (maxValue + minValue))

            ' The first matching Case wins, so ties go to red, then green, then blue.
            Select Case maxValue
                Case r : h = (g - b) / d + IIf(g < b, 6, 0)
                Case g : h = (b - r) / d + 2
                Case b : h = (r - g) / d + 4
            End Select
            h /= 6
        End If

        ' Double to Integer assignment rounds to the nearest whole number.
        Hue = h * 360
        Saturation = s * 255
        Lightness = l * 255
    End Sub

    ''' <summary>
    ''' Convert from HSL to RGB
    ''' </summary>
    ''' <param name="Hue">Hue source color [0..360]</param>
    ''' <param name="Saturation">Saturation source color [0..255]</param>
    ''' <param name="Lightness">Lightness source color [0..255]</param>
    ''' <param name="Red">Red target color [0..255]</param>
    ''' <param name="Green">Green target color [0..255]</param>
    ''' <param name="Blue">Blue target color [0..255]</param>
    Public Shared Sub HSLtoRGB(ByVal Hue As Integer, ByVal Saturation As Integer, ByVal Lightness As Integer, ByRef Red As Integer, ByRef Green As Integer, ByRef Blue As Integer)
        Dim h As Double = mdlMath.ToBounds(Hue, 0, 360) / 360, s As Double = mdlMath.ToBounds(Saturation, 0, 255) / 255, l As Double = mdlMath.ToBounds(Lightness, 0, 255) / 255, r As Double, g As Double, b As Double, q As Double, p As Double
        If s = 0 Then
            r = l : g = l : b = l
        Else
            ' q and p are the top and bottom of the channel ramp. For example l=0.5, s=1 gives
            ' q=1, p=0.
            q = IIf(l < 0.5, l * (1 + s), l + s - l * s)
            p = 2 * l - q

            ' Red and blue sample the hue shifted by a third of a turn (120 degrees) either side
            ' of green.
            r = hue2rgb(p, q, h + 1 / 3)
            g = hue2rgb(p, q, h)
            b = hue2rgb(p, q, h - 1 / 3)
        End If

        Red = mdlMath.ToBounds(r * 255, 0, 255)
        Green = mdlMath.ToBounds(g * 255, 0, 255)
        Blue = mdlMath.ToBounds(b * 255, 0, 255)
    End Sub

    ''' <summary>
    ''' Piecewise ramp for one channel: it rises from p to q up to 1/6, holds q until 1/2, falls
    ''' back to p at 2/3, then stays at p. t is wrapped by at most one turn, so it assumes -1..2.
    ''' </summary>
    Private Shared Function hue2rgb(ByVal p As Double, ByVal q As Double, ByVal t As Double) As Double
        If t < 0 Then
            t += 1
        End If
        If t > 1 Then
            t -= 1
        End If
        If t < 1 / 6 Then
            Return p + (q - p) * 6 * t
        End If
        If t < 1 / 2 Then
            Return q
        End If
        If t < 2 / 3 Then
            Return p + (q - p) * (2 / 3 - t) * 6
        End If

        Return p
    End Function
End Class
End Namespace
