' Uses the same polar hue, chroma and luma scheme as the HCL class, but built on the LUV
' conversion. Chroma and hue therefore describe LUV's second and third components rather than
' Lab's a and b.
Imports System.Drawing
Namespace ColorSpaces
    Public Class HCLUV

        Implements IConvertibleColor
        Public Hue As Integer
        Public Chroma As Integer
        Public Luma As Integer

        Public Sub New(H As Integer, C As Integer, L As Integer)
            Hue = H
            Chroma = C
            Luma = L
        End Sub

        Public Sub New(c As Color)
            FromColor(c)
        End Sub

        Public Sub FromColor(c As Color) Implements IConvertibleColor.FromColor
            RGBtoHCL(c.R, c.G, c.B, Hue, Chroma, Luma)
        End Sub

        Public Function ToColor() As Color Implements IConvertibleColor.ToColor
            Return HCLtoColor(Hue, Chroma, Luma)
        End Function

        Public Shared Function HCLtoColor(H As Integer, C As Integer, L As Integer) As Color

            Dim R, G, B As Integer

            HCLtoRGB(H, C, L, R, G, B)

            Return System.Drawing.Color.FromArgb(R, G, B)

        End Function

        Public Shared Sub RGBtoHCL(r As Integer, g As Integer, b As Integer,
                                   ByRef h As Integer, ByRef c As Integer, ByRef l As Integer)

            Dim A, LuvB As Integer
            Dim aa, bb, hh, cc As Double

            ' Luma comes straight from LUV's lightness output, and the other two outputs become
            ' the Cartesian pair that is converted to polar form.
            LUV.RGBToLUV(r, g, b, l, A, LuvB)

            aa = A / 128
            bb = LuvB / 128
            cc = Math.Sqrt(aa ^ 2 + bb ^ 2)
            hh = Math.Atan2(bb, aa)

            c = CInt(cc * 100)
            ' Atan2 returns -180..180 degrees, so +360 and then Mod 360 fold negatives into
            ' 0..360; u = -64, v = 0 gives 180.
            h = CInt((hh * (180 / Math.PI) + 360) Mod 360)

        End Sub

        Public Shared Sub HCLtoRGB(h As Integer, c As Integer, l As Integer,
                                   ByRef r As Integer, ByRef g As Integer, ByRef b As Integer)

            Dim A, LuvB As Integer
            Dim aa, bb, hh, cc As Double

            cc = c / 100
            hh = h * (Math.PI / 180)

            aa = cc * Math.Cos(hh)
            bb = cc * Math.Sin(hh)

            A = CInt((aa * 128))
            LuvB = CInt((bb * 128))

            ' The components are rounded with CInt after scaling by 128, so a colour converted
            ' forward and back can shift slightly from rounding.
            LUV.LUVToRGB(l, A, LuvB, r, g, b)

        End Sub

    End Class
End Namespace
