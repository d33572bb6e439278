' Represents a colour as integer hue, chroma and luma built on the Lab conversion: RGB is turned
' into Lab, and the a and b axes become an angle and a length. The instance members route through
' the shared RGBtoHCL and HCLtoRGB, which can also be called on their own.
Imports System.Drawing
Namespace ColorSpaces
    Public Class HCL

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

            Dim A, LabB As Integer
            Dim aa, bb, hh, cc As Double

            ' Lightness from the Lab conversion is written straight into l.
            Lab.RGBToLab(r, g, b, l, A, LabB)

            ' Dividing by 128 scales a and b toward ±1. So a = 64, b = 0 gives chroma 50 and hue
            ' 0, while a = 0, b = -64 gives an Atan2 of -90°, which +360 and Mod 360 turn into
            ' 270.
            aa = A / 128
            bb = LabB / 128
            cc = Math.Sqrt(aa ^ 2 + bb ^ 2)
            hh = Math.Atan2(bb, aa)

            c = CInt(cc * 100)
            h = CInt((hh * (180 / Math.PI) + 360) Mod 360)

        End Sub

        Public Shared Sub HCLtoRGB(h As Integer, c As Integer, l As Integer,
                                   ByRef r As Integer, ByRef g As Integer, ByRef b As Integer)

            Dim A, LabB As Integer
            Dim aa, bb, hh, cc As Double

            cc = c / 100
            hh = h * (Math.PI / 180)

            aa = cc * Math.Cos(hh)
            bb = cc * Math.Sin(hh)

            ' Reverses the forward scaling: chroma 50 at hue 0 gives aa 0.5 and therefore A 64.
            A = CInt((aa * 128))
            LabB = CInt((bb * 128))

            Lab.LabToRGB(l, A, LabB, r, g, b)

        End Sub

    End Class
End Namespace
