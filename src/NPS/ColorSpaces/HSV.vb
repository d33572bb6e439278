Imports Zentavia.NPS.ColorSpaces
Imports System.Drawing

Namespace ColorSpaces
''' <summary>
''' Hue in degrees, Saturation and Value on 0..255. Value is the brightest channel.
''' </summary>
Public Class HSV
    Implements IConvertibleColor

    Public Hue As Integer
    Public Saturation As Integer
    Public Value As Integer

    ''' <summary>Create a new HSV color based on the specified hue, saturation, and value</summary>
    Sub New(ByVal H As Integer, ByVal S As Integer, ByVal V As Integer)
        Hue = H
        Saturation = S
        Value = V
    End Sub

    Sub New(ByVal c As Color)
        FromColor(c)
    End Sub

    Public Sub FromColor(ByVal c As Color) Implements IConvertibleColor.FromColor
        RGBtoHSV(c.R, c.G, c.B, Hue, Saturation, Value)
    End Sub

    Public Function ToColor() As Color Implements IConvertibleColor.ToColor
        Return HSVtoColor(Hue, Saturation, Value)
    End Function

    ''' <summary>
    ''' Convert a color from HSV to System.Drawing.Color
    ''' </summary>
    ''' <expects>H from 0 to 360, S from 0 to 255, and V from 0 to 255</expects>
    ''' <returns>System.Drawing.Color</returns>
    Public Shared Function HSVtoColor(ByVal H As Integer, ByVal S As Integer, ByVal V As Integer) As Color
        Dim R, G, B As Integer
        HSVtoRGB(H, S, V, R, G, B)
        Return Color.FromArgb(R, G, B)
    End Function

    ''' <summary>
    ''' Convert from RGB to HSV
    ''' </summary>
    ''' <param name="r">Red source color [0..255]</param>
    ''' <param name="g">Green source color [0..255]</param>
    ''' <param name="b">Blue source color [0..255]</param>
    ''' <param name="h">Hue target color [0..360]</param>
    ''' <param name="s">Saturation target color [0..255]</param>
    ''' <param name="v">Value target color [0..255]</param>
    Public Shared Sub RGBtoHSV(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, ByRef h As Integer, ByRef s As Integer, ByRef v As Integer)
        ' Max and min are taken on the raw 0..255 integers.
        Dim maxValue As Integer = mdlMath.Max(New Integer() {r, g, b}), minValue As Integer = mdlMath.Min(New Integer() {r, g, b})

        ' With max equal to min, the hue is set to 0 so the divisions below never see zero.
        If maxValue = minValue Then
            h = 0
        ElseIf maxValue = r Then
            ' Red-max hue spans -60..60, and +360 Mod 360 maps it to 0..360. For example r=255,
            ' g=0, b=128 gives 330.
            h = (60 * ((g - b) / (maxValue - minValue)) + 360) Mod 360
        ElseIf maxValue = g Then
            ' Green-max hues are 60..180, and blue-max hues are 180..300.
            h = (60 * ((b - r) / (maxValue - minValue)) + 120)
        ElseIf maxValue = b Then
            h = (60 * ((r - g) / (maxValue - minValue)) + 240)
        End If

        ' A max of 0 (black) would divide by zero, so saturation is 0.
        If maxValue = 0 Then
            s = 0
        Else
            ' For example max 200, min 50 gives 0.75*255 = 191.
            s = (1 - minValue / maxValue) * 255
        End If

        v = maxValue
    End Sub

    ''' <summary>
    ''' Convert from HSV to RGB
    ''' </summary>
    ''' <param name="h">Hue source color [0..360]</param>
    ''' <param name="s">Saturation source color [0..255]</param>
    ''' <param name="v">Value source color [0..255]</param>
    ''' <param name="r">Red target color [0..255]</param>
    ''' <param name="g">Green target color [0..255]</param>
    ''' <param name="b">Blue target color [0..255]</param>
    Public Shared Sub HSVtoRGB(ByVal h As Integer, ByVal s As Integer, ByVal v As Integer, ByRef r As Integer, ByRef g As Integer, ByRef b As Integer)
        Dim hi As Integer, f As Double, p As Integer, q As Integer, t As Integer, i As Double = s / 255

        ' Six 60-degree sectors. Mod 6 maps h=360 back to sector 0. Negative h yields a sector no
        ' Case matches, so r, g and b keep their incoming values.
        hi = Math.Floor(h / 60) Mod 6
        ' Position within the sector, 0..<1.
        f = h / 60 - Math.Floor(h / 60)

        ' For example v=200, i=1, f=0.5 gives p=0, q=100, t=100.
        p = v * (1 - i)
        q = v * (1 - f * i)
        t = v * (1 - (1 - f) * i)

        Select Case hi
            Case 0, 6
                r = v
                g = t
                b = p
            Case 1
                r = q
                g = v
                b = p
            Case 2
                r = p
                g = v
                b = t
            Case 3
                r = p
                g = q
                b = v
            Case 4
                r = t
                g = p
                b = v
            Case 5
                r = v
                g = p
                b = q
        End Select

        ' Clamps each channel into 0..255 before it reaches Color.FromArgb.
        If r < 0 Then
            r = 0
        End If
        If g < 0 Then
            g = 0
        End If
        If b < 0 Then
            b = 0
        End If

        If r > 255 Then
            r = 255
        End If
        If g > 255 Then
            g = 255
        End If
        If b > 255 Then
            b = 255
        End If
    End Sub
End Class
End Namespace
