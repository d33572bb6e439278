' CIE Lab color built on the XYZ conversions, using the D65 white point given in the inline
' comments. Going to RGB, Lab is turned into XYZ by the inverse Lab function and XYZ then produces
' clamped RGB. Going from RGB, the reverse chain is used. L, a and b are stored as whole numbers,
' so every result is rounded.
Imports System.Drawing
Namespace ColorSpaces
    Public Class Lab
        Implements IConvertibleColor
        Public L As Integer
        Public a As Integer
        Public b As Integer
        Public Sub New(L As Integer, a As Integer, b As Integer)
            Me.L = L
            Me.a = a
            Me.b = b
        End Sub
        Public Sub New(c As Color)
            FromColor(c)
        End Sub
        Public Sub FromColor(c As System.Drawing.Color) Implements IConvertibleColor.FromColor
            ' The Integer fields are passed to Single ByRef parameters, so the values are
            ' converted on the way in and rounded on the way back.
            RGBToLab(c.R, c.G, c.B, L, a, b)
        End Sub

        Public Function ToColor() As Drawing.Color Implements IConvertibleColor.ToColor
            Return LabToColor(L, a, b)
        End Function


        Public Shared Sub LabToRGB(L As Integer, a As Integer, b As Integer, ByRef R As Integer, ByRef G As Integer, ByRef Bl As Integer)
            Dim X As Single
            Dim Y As Single
            Dim Z As Single

            LabtoXYZ(L, a, b, X, Y, Z)
            XYZ.XYZtoRGB(X, Y, Z, R, G, Bl)
        End Sub
        Public Shared Sub RGBToLab(R As Integer, G As Integer, Bl As Integer, ByRef L As Single, ByRef a As Single, ByRef b As Single)
            Dim X As Single
            Dim Y As Single
            Dim Z As Single

            XYZ.RGBtoXYZ(R, G, Bl, X, Y, Z)
            XYZtoLab(X, Y, Z, L, a, b)
        End Sub
        Public Shared Sub LabtoXYZ(L As Integer, a As Integer, b As Integer, ByRef X As Single, ByRef Y As Single, ByRef Z As Single)
            ' These are the f values of the Lab function: f(Y) comes from L, f(X) adds a/500 to it
            ' and f(Z) subtracts b/200.
            Dim xL As Single = ((L + 16) / 116)
            Dim xX As Single = ((a / 500) + xL)
            Dim xZ As Single = (xL - (b / 200))
            ' Cubing undoes the cube root of XYZtoLab; below the 0.008856 cutoff the linear
            ' segment is inverted instead. Example: L=100, a=0, b=0 gives all three values 1, so
            ' X=95.047, Y=100, Z=108.883, the white point.
            If Math.Pow(xL, 3) > 0.008856 Then
                xL = Math.Pow(xL, 3)
            Else
                xL = (xL - (16 / 116)) / 7.787
            End If
            If Math.Pow(xX, 3) > 0.008856 Then
                xX = Math.Pow(xX, 3)
            Else
                xX = (xX - (16 / 116)) / 7.787
            End If
            If Math.Pow(xZ, 3) > 0.008856 Then
                xZ = Math.Pow(xZ, 3)
            Else
                xZ = (xZ - (16 / 116)) / 7.787
            End If

            X = (95.047 * xX)    'ref_X =  95.047   Observer= 2°, Illuminant= D65
            Y = (100 * xL)   'ref_Y = 100.000
            Z = (108.883 * xZ)    'ref_Z = 108.883
        End Sub
        Public Shared Sub XYZtoLab(X As Single, Y As Single, Z As Single, ByRef L As Integer, ByRef a As Integer, ByRef b As Integer)
            Dim xX As Single = (X / 95.047)         'ref_X =  95.047   Observer= 2°, Illuminant= D65
            Dim xY As Single = (Y / 100)          'ref_Y = 100.000
            Dim xZ As Single = (Z / 108.883)         'ref_Z = 108.883

            ' Above the cutoff f is the cube root; below it a straight line with the same value at
            ' the join is used. This keeps the slope finite near zero.
            If xX > 0.008856 Then
                xX = (xX ^ (1 / 3))
            Else
                xX = (7.787 * xX) + (16 / 116)
            End If

            If xY > 0.008856 Then
                xY = (xY ^ (1 / 3))
            Else
                xY = (7.787 * xY) + (16 / 116)
            End If

            If xZ > 0.008856 Then
                xZ = (xZ ^ (1 / 3))
            Else
                xZ = (7.787 * xZ) + (16 / 116)
            End If

            ' Example: the white point gives xX=xY=xZ=1, so L=100, a=0, b=0. The Single results
            ' are rounded into the Integer outputs.
            L = ((116 * xY) - 16)
            a = (500 * (xX - xY))
            b = (200 * (xY - xZ))
        End Sub
        ''' <summary>
        ''' Does the same as LabToRGB and then builds a Color. This is valid because XYZtoRGB
        ''' already clamps each channel to 0 to 255.
        ''' </summary>
        Public Shared Function LabToColor(L As Integer, a As Integer, b As Integer) As Color
            Dim X As Single, Y As Single, Z As Single
            Dim R As Integer, G As Integer, Bl As Integer
            LabtoXYZ(L, a, b, X, Y, Z)
            XYZ.XYZtoRGB(X, Y, Z, R, G, Bl)
            Return Color.FromArgb(R, G, Bl)
        End Function
    End Class

End Namespace
