Imports Zentavia.NPS.ColorSpaces
Imports System.Drawing

Namespace ColorSpaces
''' <summary>
''' CIE Lab relative to the D65 white point (95.047, 100, 108.883) used by XYZ.
''' </summary>
Public Class Lab
  Implements IConvertibleColor

    Public L As Integer
    Public a As Integer
    Public b As Integer

    Sub New(ByVal L As Integer, ByVal a As Integer, ByVal b As Integer)
        Me.L = L
        Me.a = a
        Me.b = b
    End Sub

    Sub New(ByVal c As Color)
        FromColor(c)
    End Sub

    Public Sub FromColor(ByVal c As Color) Implements IConvertibleColor.FromColor
        RGBToLab(c.R, c.G, c.B, L, a, b)
    End Sub

    Public Function ToColor() As Color Implements IConvertibleColor.ToColor
        Return LabToColor(L, a, b)
    End Function

    ''' <summary>
    ''' Convert from CIE-Lab to RGB
    ''' </summary>
    ''' <param name="L">L source color [0..100]</param>
    ''' <param name="a">a source color</param>
    ''' <param name="b">b source color</param>
    ''' <param name="R">Red target color [0..255]</param>
    ''' <param name="G">Green target color [0..255]</param>
    ''' <param name="Bl">Blue target color [0..255]</param>
    Public Shared Sub LabToRGB(ByVal L As Integer, ByVal a As Integer, ByVal b As Integer, ByRef R As Integer, ByRef G As Integer, ByRef Bl As Integer)
        Dim X, Y, Z As Single
        LabtoXYZ(L, a, b, X, Y, Z)
        XYZ.XYZtoRGB(X, Y, Z, R, G, Bl)
    End Sub

    ''' <summary>
    ''' Convert from RGB to CIE-Lab
    ''' </summary>
    ''' <param name="R">Red source color [0..255]</param>
    ''' <param name="G">Green source color [0..255]</param>
    ''' <param name="Bl">Blue source color [0..255]</param>
    ''' <param name="L">L target color [0..100]</param>
    ''' <param name="a">a target color</param>
    ''' <param name="b">b target color</param>
    Public Shared Sub RGBToLab(ByVal R As Integer, ByVal G As Integer, ByVal Bl As Integer, ByRef L As Single, ByRef a As Single, ByRef b As Single)
        ' XYZtoLab writes Integers, so L, a and b reach the caller already rounded.
        Dim X, Y, Z As Single

        XYZ.RGBtoXYZ(R, G, Bl, X, Y, Z)
        Lab.XYZtoLab(X, Y, Z, L, a, b)
    End Sub

    Public Shared Sub LabtoXYZ(ByVal L As Integer, ByVal a As Integer, ByVal b As Integer, ByRef X As Single, ByRef Y As Single, ByRef Z As Single)
        Dim Ye, Xe, Ze As Single
        Dim fx, fy, fz As Single

        ' Inverts Lab: fy comes from L, and fx and fz are offset from fy by a/500 and b/200.
        fy = (L + 16) / 116
        fx = (a / 500) + fy
        fz = fy - (b / 200)

        ' 0.008856 is the CIE cutoff between the cube and the linear segment. 0.1379... is 16/116
        ' and 7.787 is the linear slope.
        If (fy ^ 3 > 0.008856) Then
            Ye = fy ^ 3
        Else
            Ye = (fy - 0.13793103448275862) / 7.787
        End If

        If (fx ^ 3 > 0.008856) Then
            Xe = fx ^ 3
        Else
            Xe = (fx - 0.13793103448275862) / 7.787
        End If

        If (fz ^ 3 > 0.008856) Then
            Ze = fz ^ 3
        Else
            Ze = (fz - 0.13793103448275862) / 7.787
        End If

        ' Scales by the D65 reference white.
        X = 95.047 * Xe
        Y = 100 * Ye
        Z = 108.883 * Ze
    End Sub

    Public Shared Sub XYZtoLab(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByRef L As Integer, ByRef a As Integer, ByRef b As Integer)
        Dim XR, YR, ZR As Single
        ' Dividing by the reference white makes white come out as 1 on each axis.
        XR = X / 95.047
        YR = Y / 100
        ZR = Z / 108.883

        If XR > 0.008856 Then
            XR = XR ^ (1 / 3)
        Else
            XR = (7.787 * XR) + (16 / 116)
        End If

        If YR > 0.008856 Then
            YR = YR ^ (1 / 3)
        Else
            YR = (7.787 * YR) + (16 / 116)
        End If

        If ZR > 0.008856 Then
            ZR = ZR ^ (1 / 3)
        Else
            ZR = (7.787 * ZR) + (16 / 116)
        End If

        ' For example the reference white gives ratios of 1, so L=100, a=0, b=0.
        L = (116 * YR) - 16
        a = 500 * (XR - YR)
        b = 200 * (YR - ZR)
    End Sub

    Public Shared Function LabToColor(ByVal L As Integer, ByVal a As Integer, ByVal b As Integer) As Color
        Dim X, Y, Z As Single
        LabtoXYZ(L, a, b, X, Y, Z)

        Dim R, G, Bl As Integer
        XYZ.XYZtoRGB(X, Y, Z, R, G, Bl)

        Return Color.FromArgb(R, G, Bl)
    End Function
End Class
End Namespace
