' Converts between RGB bytes and integer hue in degrees, with saturation and lightness on 0..255.
' RGBtoHSL works from the largest and smallest normalized components. HSLtoRGB rebuilds each
' component by sampling the private hue2rgb at offsets of +1/3, 0 and -1/3 of a turn. The HSL
' object wraps these shared routines for use through IConvertibleColor.
Option Strict On

Imports System.Drawing

Namespace ColorSpaces
    Public Class HSL

        Implements IConvertibleColor
        Public Hue As Integer
        Public Saturation As Integer
        Public Lightness As Integer

        Public Sub New(H As Integer, S As Integer, L As Integer)
            Hue = H
            Saturation = S
            Lightness = L
        End Sub

        Public Sub New(c As Color)
            FromColor(c)
        End Sub

        Public Sub FromColor(c As Color) Implements IConvertibleColor.FromColor
            RGBtoHSL(c.R, c.G, c.B, Hue, Saturation, Lightness)
        End Sub

        Public Function ToColor() As Color Implements IConvertibleColor.ToColor
            Return HSLtoColor(Hue, Saturation, Lightness)
        End Function

        Public Shared Function HSLtoColor(H As Integer, S As Integer, L As Integer) As Color

            Dim R, G, B As Integer

            HSLtoRGB(H, S, L, R, G, B)

            Return System.Drawing.Color.FromArgb(R, G, B)

        End Function

        Public Shared Sub RGBtoHSL(Red As Integer, Green As Integer, Blue As Integer, ByRef Hue As Integer, ByRef Saturation As Integer, ByRef Lightness As Integer)

            Dim cRed, cGreen, cBlue, cMax, cMin As Double
            Dim cHue, cSat, cLight As Double

            cRed = CDbl(Red) / 255
            cGreen = CDbl(Green) / 255
            cBlue = CDbl(Blue) / 255

            cMax = mdlColor.Max(cRed, cGreen, cBlue)
            cMin = mdlColor.Min(cRed, cGreen, cBlue)

            cHue = (cMax + cMin) / 2
            cSat = (cMax + cMin) / 2
            cLight = (cMax + cMin) / 2

            ' Equal extremes mean a grey, where hue and saturation are set to 0 and only lightness
            ' carries information.
            If cMax = cMin Then
                cHue = 0
                cSat = 0
            Else
                Dim c As Double = cMax - cMin

                ' Saturation divides the spread by the distance to the nearer end of the lightness
                ' range, so pure red (max 1, min 0, lightness 0.5) gets 1 / (1 + 0) = 1.
                cSat = CDbl(IIf(cLight > 0.5, c / (2 - cMax - cMin), c / (cMax + cMin)))

                ' Cases are tried in order, so when two components tie for the maximum the earlier
                ' one wins: yellow 255,255,0 takes the red case, (1 - 0) / 1 + 0 = 1, and /6 then
                ' gives hue 60.
                Select Case cMax
                    Case cRed
                        ' Adding 6 when green is below blue keeps the sector positive; 255,0,128
                        ' gives about -0.502 + 6 = 5.498, which is 330 degrees.
                        cHue = (cGreen - cBlue) / c + CDbl(IIf(cGreen < cBlue, 6, 0))
                    Case cGreen
                        cHue = (cBlue - cRed) / c + 2
                    Case cBlue
                        cHue = (cRed - cGreen) / c + 4
                End Select

                cHue /= 6
            End If

            ' CInt rounds half to even, so pure red's lightness of 127.5 becomes 128.
            Hue = CInt(cHue * 360)
            Saturation = CInt(cSat * 255)
            Lightness = CInt(cLight * 255)

        End Sub

        Public Shared Sub HSLtoRGB(Hue As Integer, Saturation As Integer, Lightness As Integer, ByRef Red As Integer, ByRef Green As Integer, ByRef Blue As Integer)
            Dim cR, cG, cB As Double
            Dim cHue, cSat, cLight As Double

            ' Fuentes:
            ' http://www.rapidtables.com/convert/color/hsl-to-rgb.htm
            ' http://www-991.ibm.com/support/knowledgecenter/SSGMGJ_8.1.0/com.ibm.prodguide.doc/middtools/imagej/hsl.html

            '    http://www.w3.org/TR/2011/REC-css3-color-20110607/#hsl-color

            cHue = CDbl(mdlColor.ToBounds(Hue, 0, 360)) / 360
            ' Inputs pass through mdlColor.ToBounds with the ranges 0..360 and 0..255 before being
            ' scaled to fractions.
            cSat = CDbl(mdlColor.ToBounds(Saturation, 0, 255)) / 255
            cLight = CDbl(mdlColor.ToBounds(Lightness, 0, 255)) / 255

            If cSat = 0 Then
                cR = cLight
                cG = cLight
                cB = cLight
            Else
                ' D3DXColorFromHSLCalc2
                Dim v2 As Double = CDbl(IIf(cLight < 0.5, cLight * (1 + cSat), cLight + cSat - cLight * cSat))
                ' v1 and v2 are the lowest and highest level a component can take; at full
                ' saturation and lightness 0.5, v2 = 1 and v1 = 0.
                Dim v1 As Double = 2 * cLight - v2

                ' Red samples a third of a turn ahead and blue a third behind. At hue 0, red reads
                ' t = 1/3 and gets the plateau v2, while blue reads -1/3, wrapped to 2/3, and gets
                ' v1.
                cR = hue2rgb(v1, v2, cHue + 1 / 3)
                cG = hue2rgb(v1, v2, cHue)
                cB = hue2rgb(v1, v2, cHue - 1 / 3)
            End If

            Red = mdlColor.ToBounds(CInt(cR * 255), 0, 255)
            Green = mdlColor.ToBounds(CInt(cG * 255), 0, 255)
            Blue = mdlColor.ToBounds(CInt(cB * 255), 0, 255)
        End Sub

        ''' <summary>
        ''' A piecewise ramp over one turn: it rises from p to q over the first sixth, holds q until
        ''' one half, falls back to p by two thirds, and stays at p after that. The wrap steps bring
        ''' t from -1/3..4/3 into 0..1.
        ''' </summary>
        Private Shared Function hue2rgb(p As Double, q As Double, t As Double) As Double
            ' Basado en:  http://www.w3.org/TR/2011/REC-css3-color-20110607/#hsl-color
            ' Que es el estándar implementado por la totalidad de navegadores modernos
            If t < 0 Then t += 1
            If t > 1 Then t -= 1
            If t < 1 / 6 Then Return p + (q - p) * 6 * t
            If t < 1 / 2 Then Return q
            If t < 2 / 3 Then Return p + (q - p) * (2 / 3 - t) * 6
            Return p
        End Function

    End Class
End Namespace
