' Hue, chroma and luma form of a color, built on top of Lab. RGB goes to Lab first, then the a and
' b axes are scaled by 128 and turned into polar form: chroma is the vector length times 100 and
' hue is the angle in degrees. The reverse path rebuilds a and b from the angle and length, then
' hands off to Lab and XYZ for the RGB result. All stored values are whole numbers, so each round
' trip rounds.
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
        Public Sub FromColor(c As System.Drawing.Color) Implements IConvertibleColor.FromColor
            RGBtoHCL(c.R, c.G, c.B, Hue, Chroma, Luma)
        End Sub

        Public Function ToColor() As Drawing.Color Implements IConvertibleColor.ToColor
            Return HCLtoColor(Hue, Chroma, Luma)
        End Function
        Public Shared Function HCLtoColor(H As Integer, C As Integer, L As Integer) As Color
            Dim Cr As Integer
            Dim Cg As Integer
            Dim Cb As Integer
            HCLtoRGB(H, C, L, Cr, Cg, Cb)
            Return Color.FromArgb(Cr, Cg, Cb)
        End Function

        Public Shared Sub RGBtoHCL(r As Integer, g As Integer, b As Integer, ByRef h As Integer, ByRef c As Integer, ByRef l As Integer)
            Dim a As Integer
            Dim b2 As Integer

            ' Luma is taken straight from Lab L; Lab writes Single values into these Integer
            ' variables, so they arrive rounded.
            Lab.RGBToLab(r, g, b, l, a, b2)
            Dim ad As Double = (a / 128)
            Dim bd As Double = (b2 / 128)
            Dim cd As Double
            Dim hd As Double

            cd = Math.Sqrt(Math.Pow(ad, 2) + Math.Pow(bd, 2))
            hd = Math.Atan2(bd, ad)

            ' Example: a=64, b2=0 gives ad=0.5, bd=0, so cd=0.5 and chroma 50, with hue 0.
            c = cd * 100
            ' Atan2 returns radians from -π to π; adding 360 before Mod moves negative angles into
            ' the 0 to 360 range, e.g. -π/2 becomes -90, then 270.
            h = (((hd * ((180 / Math.PI))) + 360) Mod 360)
        End Sub
        Public Shared Sub HCLtoRGB(h As Integer, c As Integer, l As Integer, ByRef r As Integer, ByRef g As Integer, ByRef b As Integer)
            Dim xC As Double = (c / 100)
            Dim hD As Double = (h * (Math.PI / 180))
            Dim ad As Double = (xC * Math.Cos(hD))
            Dim bd As Double = (xC * Math.Sin(hD))
            ' Undoes the scaling by 128 in RGBtoHCL; the Double result is rounded when assigned to
            ' Integer.
            Dim a As Integer = (ad * 128)
            Dim b2 As Integer = (bd * 128)

            Lab.LabToRGB(l, a, b2, r, g, b)
        End Sub
    End Class

End Namespace
