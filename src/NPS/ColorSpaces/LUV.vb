Imports Zentavia.NPS.ColorSpaces
Imports System.Drawing

Namespace ColorSpaces
''' <summary>
''' CIE Luv. The inverse uses the D65 white point's u', v' chromaticity.
''' </summary>
Public Class LUV
  Implements IConvertibleColor

    Public L As Integer
    Public U As Integer
    Public V As Integer

    Sub New(ByVal L As Integer, ByVal U As Integer, ByVal V As Integer)
        Me.L = L
        Me.U = U
        Me.V = V
    End Sub

    Sub New(ByVal c As Color)
        FromColor(c)
    End Sub

    Public Sub FromColor(ByVal c As Color) Implements IConvertibleColor.FromColor
        RGBToLUV(c.R, c.G, c.B, L, U, V)
    End Sub

    Public Function ToColor() As Color Implements IConvertibleColor.ToColor
        Return LUVToColor(L, U, V)
    End Function

    ''' <summary>
    ''' Convert from CIE-Luv to RGB
    ''' </summary>
    ''' <param name="L">L source color [0..100]</param>
    ''' <param name="U">u source color [0..100]</param>
    ''' <param name="V">v source color [0..100]</param>
    ''' <param name="R">Red target color [0..255]</param>
    ''' <param name="G">Green target color [0..255]</param>
    ''' <param name="B">Blue target color [0..255]</param>
    Public Shared Sub LUVToRGB(ByVal L As Integer, ByVal U As Integer, ByVal V As Integer, ByRef R As Integer, ByRef G As Integer, ByRef B As Integer)
        Dim X, Y, Z As Single
        LUVtoXYZ(L, U, V, X, Y, Z)
        XYZ.XYZtoRGB(X, Y, Z, R, G, B)
    End Sub

    ''' <summary>
    ''' Convert from RGB to CIE-Luv
    ''' </summary>
    ''' <param name="R">Red source color [0..255]</param>
    ''' <param name="G">Green source color [0..255]</param>
    ''' <param name="B">Blue source color [0..255]</param>
    ''' <param name="L">L target color [0..100]</param>
    ''' <param name="U">u target color [0..100]</param>
    ''' <param name="V">v target color [0..100]</param>
    Public Shared Sub RGBToLUV(ByVal R As Integer, ByVal G As Integer, ByVal B As Integer, ByRef L As Single, ByRef U As Single, ByRef V As Single)
        Dim X, Y, Z As Single

        XYZ.RGBtoXYZ(R, G, B, X, Y, Z)
        XYZtoLUV(X, Y, Z, L, U, V)
    End Sub

    Public Shared Sub LUVtoXYZ(ByVal L As Integer, ByVal U As Integer, ByVal V As Integer, ByRef X As Single, ByRef Y As Single, ByRef Z As Single)
        Dim Z_r, U_r, V_r As Single
        Dim U_et, V_et As Single

        ' Z_r holds Y/Yn here, computed by the same inverse of L as Lab.
        Z_r = (L + 16) / 116

        If (Z_r ^ 3 > 0.008856) Then
            Z_r = Z_r ^ 3
        Else
            Z_r = (Z_r - 0.13793103448275862) / 7.787
        End If

        ' u' and v' of the D65 white point.
        U_r = 0.19783981F
        V_r = 0.46833628F

        ' These divisions are Double division of Integers. When L = 0 they give infinity or NaN
        ' rather than throwing, and the lines below replace that.
        U_et = U / (13 * L) + U_r
        V_et = V / (13 * L) + V_r

        If L = 0 Then U_et = U_r
        If L = 0 Then V_et = V_r
        ' A floor of 0.01 keeps v' away from zero, since it is the divisor for X and Z.
        If U_et < 0.01 Then U_et = 0.01
        If V_et < 0.01 Then V_et = 0.01

        Y = Z_r * 100
        ' For example u'=0.1978, v'=0.4683, Y=100 gives X≈95.05 and Z≈108.88, the white point.
        X = Y * (9 * U_et) / (4 * V_et)
        Z = Y * (12 - (3 * U_et) - (20 * V_et)) / (4 * V_et)
    End Sub

    Public Shared Sub XYZtoLUV(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByRef L As Integer, ByRef U As Integer, ByRef V As Integer)
    End Sub

    Public Shared Function LUVToColor(ByVal L As Integer, ByVal U As Integer, ByVal V As Integer) As Color
        Dim X, Y, Z As Single
        LUVtoXYZ(L, U, V, X, Y, Z)

        Dim R, G, B As Integer
        XYZ.XYZtoRGB(X, Y, Z, R, G, B)

        Return Color.FromArgb(R, G, B)
    End Function
End Class
End Namespace
