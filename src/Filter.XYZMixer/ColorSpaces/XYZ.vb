' Converts between 8-bit sRGB and CIE XYZ on a 0 to 100 scale. Going forward, each channel is
' normalized, its gamma curve is removed, it is scaled to 100 and multiplied by the sRGB-to-XYZ
' matrix. Going back, the inverse matrix is applied, gamma is reapplied, the value is scaled to
' 255 and clamped. The XYZ and Lab classes and the mixer filter all rely on these two shared
' routines.
Imports System.Drawing
Namespace ColorSpaces
    Public Class XYZ
        Implements IConvertibleColor
        ''' <summary>
        ''' Integer fields, so FromColor rounds each XYZ component to a whole number.
        ''' </summary>
        Public X As Integer
        Public Y As Integer
        Public Z As Integer
        Public Sub New(X As Integer, Y As Integer, Z As Integer)
            Me.X = X
            Me.Y = Y
            Me.Z = Z
        End Sub
        Public Sub New(c As Color)
            FromColor(c)
        End Sub
        Public Sub FromColor(c As System.Drawing.Color) Implements IConvertibleColor.FromColor
            RGBtoXYZ(c.R, c.G, c.B, X, Y, Z)
        End Sub

        Public Function ToColor() As Drawing.Color Implements IConvertibleColor.ToColor
            Return XYZtoColor(X, Y, Z)
        End Function


        Public Shared Sub RGBtoXYZ(R As Integer, G As Integer, B As Integer, ByRef X As Single, ByRef Y As Single, ByRef Z As Single)
            Dim XR As Single = (R / 255)          'R, G and B input range = 0 ÷ 255
            Dim XG As Single = (G / 255)          'X, Y, Z output refer to a D65/2° standard illuminant.
            Dim XB As Single = (B / 255)

            ' Piecewise sRGB decoding: a power curve above 0.04045, linear below it. Example:
            ' R=255 gives 1.0, which stays 1.0 and becomes 100 after scaling.
            If XR > 0.04045 Then
                XR = ((XR + 0.055) / 1.055) ^ 2.4
            Else
                XR = XR / 12.92
            End If
            If XG > 0.04045 Then
                XG = ((XG + 0.055) / 1.055) ^ 2.4
            Else
                XG = XG / 12.92
            End If
            If XB > 0.04045 Then
                XB = ((XB + 0.055) / 1.055) ^ 2.4
            Else
                XB = XB / 12.92
            End If

            XR = XR * 100
            XG = XG * 100
            XB = XB * 100

            ' White (255,255,255) gives X≈95.05, Y=100, Z≈108.9, because each matrix row sums to
            ' the white point divided by 100.
            X = XR * 0.4124 + XG * 0.3576 + XB * 0.1805
            Y = XR * 0.2126 + XG * 0.7152 + XB * 0.0722
            Z = XR * 0.0193 + XG * 0.1192 + XB * 0.9505
        End Sub
        Public Shared Sub XYZtoRGB(X As Single, Y As Single, Z As Single, ByRef R As Integer, ByRef G As Integer, ByRef B As Integer)
            Dim XR As Single = X / 100
            Dim XG As Single = Y / 100
            Dim XB As Single = Z / 100
            Dim XX As Single, XY As Single, XZ As Single

            ' Inverse of the matrix in RGBtoXYZ. Out-of-gamut XYZ can give results below 0 or
            ' above 1 here.
            XX = XR * 3.2406 + XG * (-1.5372) + XB * (-0.4986)
            XY = XR * (-0.9689) + XG * 1.8758 + XB * 0.0415
            XZ = XR * 0.0557 + XG * (-0.204) + XB * 1.057

            ' The power branch only runs for positive values; negative values take the linear
            ' branch, so the fractional power never sees a negative base.
            If XX > 0.0031308 Then
                XX = 1.055 * (XX ^ (1 / 2.4)) - 0.055
            Else
                XX = 12.92 * XX
            End If

            If XY > 0.0031308 Then
                XY = 1.055 * (XY ^ (1 / 2.4)) - 0.055
            Else
                XY = 12.92 * XY
            End If

            If XZ > 0.0031308 Then
                XZ = 1.055 * (XZ ^ (1 / 2.4)) - 0.055
            Else
                XZ = 12.92 * XZ
            End If
            ' The Single results are rounded when stored into the Integer outputs.
            R = (XX * 255)
            G = (XY * 255)
            B = (XZ * 255)

            ' Clamping keeps every channel in 0 to 255, so Color.FromArgb in the callers does not
            ' throw for out-of-gamut colors.
            If R < 0 Then R = 0
            If G < 0 Then G = 0
            If B < 0 Then B = 0

            If R > 255 Then R = 255
            If G > 255 Then G = 255
            If B > 255 Then B = 255
        End Sub
        ''' <summary>
        ''' Integer parameters mean any fractional XYZ value is lost before conversion.
        ''' </summary>
        Public Shared Function XYZtoColor(X As Integer, Y As Integer, Z As Integer) As Color
            Dim R As Integer, G As Integer, Bl As Integer
            XYZtoRGB(X, Y, Z, R, G, Bl)
            Return Color.FromArgb(R, G, Bl)
        End Function

    End Class

End Namespace
