' Converts between RGB bytes and integer hue in degrees, with saturation and value on 0..255,
' where value is the largest component. RGBtoHSV picks the hue sector from whichever component is
' largest. HSVtoRGB splits the hue into a sixth-of-a-turn sector plus a fraction to rebuild the
' three components. The HSV object wraps these shared routines for IConvertibleColor.
Option Strict On

Imports System.Drawing
Namespace ColorSpaces
    Public Class HSV

        Implements IConvertibleColor
        Public Hue As Integer
        Public Saturation As Integer
        Public Value As Integer

        Public Sub New(H As Integer, S As Integer, V As Integer)
            Hue = H
            Saturation = S
            Value = V
        End Sub

        Public Sub New(c As Color)
            FromColor(c)
        End Sub

        Public Sub FromColor(c As Color) Implements IConvertibleColor.FromColor
            RGBtoHSV(c.R, c.G, c.B, Hue, Saturation, Value)
        End Sub

        Public Function ToColor() As Color Implements IConvertibleColor.ToColor
            Return HSVtoColor(Hue, Saturation, Value)
        End Function

        Public Shared Function HSVtoColor(H As Integer, S As Integer, V As Integer) As Color

            Dim R, G, B As Integer

            HSVtoRGB(H, S, V, R, G, B)

            Return System.Drawing.Color.FromArgb(R, G, B)

        End Function

        Public Shared Sub RGBtoHSV(r As Integer, g As Integer, b As Integer,
                                   ByRef h As Integer, ByRef s As Integer, ByRef v As Integer)

            Dim Max As Integer = mdlColor.Max(r, g, b)
            Dim Min As Integer = mdlColor.Min(r, g, b)

            ' Greys get hue 0. Ties go to the earlier test, so r wins over g and g wins over b.
            If Max = Min Then
                h = 0
            ElseIf Max = r Then
                ' Only this branch can go negative (g below b), which is why +360 and Mod 360 are
                ' needed: 255,0,128 gives -30.1 + 360 = 329.9, rounded to 330. The green and blue
                ' branches stay within 60..300 and need no wrap.
                h = CInt((60 * ((g - b) / (Max - Min)) + 360) Mod 360)
            ElseIf Max = g Then
                h = CInt((60 * ((b - r) / (Max - Min)) + 120))
            ElseIf Max = b Then
                h = CInt((60 * ((r - g) / (Max - Min)) + 240))
            End If

            If Max = 0 Then
                s = 0
            Else
                ' Saturation is the spread relative to the maximum, scaled to 255; black is caught
                ' above so there is no division by zero.
                s = CInt((1 - (CDbl(Min) / CDbl(Max))) * 255)
            End If

            v = Max

        End Sub

        Public Shared Sub HSVtoRGB(h As Integer, s As Integer, v As Integer,
                                   ByRef r As Integer, ByRef g As Integer, ByRef b As Integer)

            ' http://www.rapidtables.com/convert/color/hsv-to-rgb.htm

            Dim hi, p, q, t As Integer
            Dim f As Double
            Dim ss As Double

            ss = s / 255

            ' Mod 6 folds hue 360 into sector 0, and f is the position inside the sector.
            hi = CInt(Math.Floor(h / 60) Mod 6)
            f = h / 60 - Math.Floor(h / 60)

            ' Example with h 30, s 255, v 255: ss is 1, the sector is 0, f is 0.5, p is 0, and q
            ' and t are CInt(127.5) = 128, so case 0 gives 255,128,0.
            p = CInt(v * (1 - ss))
            q = CInt(v * (1 - f * ss))
            t = CInt(v * (1 - (1 - f) * ss))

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

            ' Clamping keeps the results within byte range when s or v is passed outside 0..255.
            If r < 0 Then r = 0
            If g < 0 Then g = 0
            If b < 0 Then b = 0
            If r > 255 Then r = 255
            If g > 255 Then g = 255
            If b > 255 Then b = 255

        End Sub

    End Class
End Namespace
