Imports Zentavia.NPS.ColorSpaces
Imports System.Drawing

Namespace ColorSpaces
''' <summary>
''' Whiteness and Blackness are percentages derived from HSV saturation and value.
''' </summary>
Public Class HWB
    Implements IConvertibleColor

    Public Hue As Integer
    Public Whiteness As Integer
    Public Blackness As Integer

    ''' <summary>Create a new HWB color based on the specified hue, whiteness, and blackness</summary>
    Sub New(ByVal H As Integer, ByVal W As Integer, ByVal B As Integer)
        Hue = H
        Whiteness = W
        Blackness = B
    End Sub

    Sub New(ByVal c As Color)
        FromColor(c)
    End Sub

    Public Sub FromColor(ByVal c As Color) Implements IConvertibleColor.FromColor
        RGBtoHWB(c.R, c.G, c.B, Hue, Whiteness, Blackness)
    End Sub

    Public Function ToColor() As Color Implements IConvertibleColor.ToColor
        Return HWBtoColor(Hue, Whiteness, Blackness)
    End Function

    ''' <summary>
    ''' Convert a color from HWB to System.Drawing.Color
    ''' </summary>
    ''' <expects>H from 0 to 360, W from 0 to 100, and B from 0 to 100</expects>
    ''' <returns>System.Drawing.Color</returns>
    Public Shared Function HWBtoColor(ByVal H As Integer, ByVal W As Integer, ByVal B As Integer) As Color
        Dim R, G, Bl As Integer
        HWBtoRGB(H, W, B, R, G, Bl)
        Return Color.FromArgb(R, G, Bl)
    End Function

    ''' <summary>
    ''' Convert from RGB to HWB
    ''' </summary>
    ''' <param name="Red">Red source color [0..255]</param>
    ''' <param name="Green">Green source color [0..255]</param>
    ''' <param name="Blue">Blue source color [0..255]</param>
    ''' <param name="Hue">Hue target color [0..360]</param>
    ''' <param name="Whiteness">whiteness target color [0..100]</param>
    ''' <param name="Blackness">blackness target color [0..100]</param>
    Public Shared Sub RGBtoHWB(ByVal Red As Integer, ByVal Green As Integer, ByVal Blue As Integer, ByRef Hue As Integer, ByRef Whiteness As Integer, ByRef Blackness As Integer)
        Dim s, v As Integer

        ' Hue is passed straight through from HSV.
        HSV.RGBtoHSV(Red, Green, Blue, Hue, s, v)

        Dim sat As Double = s / 255
        Dim b As Double = v / 255
        ' Whiteness is (1-S)*V and blackness is 1-V. For example S=128, V=200 gives 39 and 22.
        Dim w As Double = (1 - sat) * b
        Dim bl As Double = 1 - b

        Whiteness = w * 100
        Blackness = bl * 100
    End Sub

    ''' <summary>
    ''' Convert from HWB to RGB
    ''' </summary>
    ''' <param name="Hue">Hue source color [0..360]</param>
    ''' <param name="Whiteness">Whiteness source color [0..100]</param>
    ''' <param name="Blackness">Blackness source color [0..100]</param>
    ''' <param name="Red">Red target color [0..255]</param>
    ''' <param name="Green">Green target color [0..255]</param>
    ''' <param name="Blue">Blue target color [0..255]</param>
    Public Shared Sub HWBtoRGB(ByVal Hue As Integer, ByVal Whiteness As Integer, ByVal Blackness As Integer, ByRef Red As Integer, ByRef Green As Integer, ByRef Blue As Integer)
        Dim w As Double = mdlMath.ToBounds(Whiteness, 0, 100) / 100
        Dim b As Double = mdlMath.ToBounds(Blackness, 0, 100) / 100
        Dim s, v As Double

        ' When whiteness plus blackness exceeds 100%, both are scaled so they sum to 1. For
        ' example 80 and 40 become about 0.67 and 0.33.
        If w + b > 1 Then
            Dim mul As Double = w + b
            w /= mul
            b /= mul
        End If

        ' When b = 1 the divisor is zero. Double division yields infinity or NaN instead of
        ' throwing, and the next check replaces it with 0.
        s = 1 - w / (1 - b)

        If b = 1 Then
            s = 0
        End If

        v = 1 - b

        HSV.HSVtoRGB(Hue, s * 255, v * 255, Red, Green, Blue)
    End Sub
End Class
End Namespace
