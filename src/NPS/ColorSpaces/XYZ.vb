' Converts between 8-bit sRGB channels and CIE XYZ values on a 0..100 scale, and the Lab and LUV
' classes call it for that step. RGBtoXYZ linearizes each channel and applies a fixed 3x3 matrix.
' XYZtoRGB applies the inverse matrix, re-applies the sRGB curve and clamps to 0..255. The
' instance keeps X, Y and Z as integers, so a round trip through FromColor and ToColor loses
' fractional parts.
Imports Zentavia.NPS.ColorSpaces
Imports System.Drawing

Namespace ColorSpaces
Public Class XYZ
    Implements IConvertibleColor

    Public X As Integer
    Public Y As Integer
    Public Z As Integer

    Sub New(ByVal X As Integer, ByVal Y As Integer, ByVal Z As Integer)
        Me.X = X
        Me.Y = Y
        Me.Z = Z
    End Sub

    Sub New(ByVal c As Color)
        FromColor(c)
    End Sub

    Public Sub FromColor(ByVal c As Color) Implements IConvertibleColor.FromColor
        RGBtoXYZ(c.R, c.G, c.B, X, Y, Z)
    End Sub

    Public Function ToColor() As Color Implements IConvertibleColor.ToColor
        Return XYZtoColor(X, Y, Z)
    End Function

    ''' <summary>
    ''' Convert from RGB to XYZ
    ''' </summary>
    ''' <param name="R">Red color [0..255]</param>
    ''' <param name="G">Green color [0..255]</param>
    ''' <param name="B">Blue color [0..255]</param>
    ''' <param name="X">X color</param>
    ''' <param name="Y">Y color</param>
    ''' <param name="Z">Z color</param>
    Public Shared Sub RGBtoXYZ(ByVal R As Integer, ByVal G As Integer, ByVal B As Integer, ByRef X As Single, ByRef Y As Single, ByRef Z As Single)
        ' Each channel is first scaled to 0..1 so that the companding thresholds and exponents
        ' below work on fractions.
        Dim _R As Single = R / 255
        Dim _G As Single = G / 255
        Dim _B As Single = B / 255

        ' This is the inverse sRGB curve: values above 0.04045 take the 2.4 power, and darker
        ' values use the linear segment.
        If (_R > 0.04045) Then
            _R = ((_R + 0.055) / 1.055) ^ 2.4
        Else
            _R = _R / 12.92
        End If
        If (_G > 0.04045) Then
            _G = ((_G + 0.055) / 1.055) ^ 2.4
        Else
            _G = _G / 12.92
        End If
        If (_B > 0.04045) Then
            _B = ((_B + 0.055) / 1.055) ^ 2.4
        Else
            _B = _B / 12.92
        End If

        _R = _R * 100
        _G = _G * 100
        _B = _B * 100

        ' For white (255,255,255), every channel becomes 100, giving X = 41.24 + 35.76 + 18.05 =
        ' 95.05, Y = 100 and Z = 1.93 + 11.92 + 95.05 = 108.9, close to the white point noted in
        ' XYZtoRGB.
        X = _R * 0.4124 + _G * 0.3576 + _B * 0.1805
        Y = _R * 0.2126 + _G * 0.7152 + _B * 0.0722
        Z = _R * 0.0193 + _G * 0.1192 + _B * 0.9505
    End Sub

    ''' <summary>
    ''' Convert from XYZ to RGB
    ''' </summary>
    ''' <param name="X">X color</param>
    ''' <param name="Y">Y color</param>
    ''' <param name="Z">Z color</param>
    ''' <param name="R">Red color [0..255]</param>
    ''' <param name="G">Green color [0..255]</param>
    ''' <param name="B">Blue color [0..255]</param>
    Public Shared Sub XYZtoRGB(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByRef R As Integer, ByRef G As Integer, ByRef B As Integer)
        Dim _X As Single = X / 100 'X from 0 to  95.047      (Observer = 2°, Illuminant = D65)
        Dim _R As Single
        Dim _G As Single
        Dim _B As Single
        Dim _Y As Single = Y / 100 'Y from 0 to 100.000
        Dim _Z As Single = Z / 100 'Z from 0 to 108.883

        ' This is the inverse of the matrix in RGBtoXYZ. Out-of-gamut input can give results below
        ' 0 or above 1 here.
        _R = _X * 3.2406 + _Y * -1.5372 + _Z * -0.4986
        _G = _X * -0.9689 + _Y * 1.8758 + _Z * 0.0415
        _B = _X * 0.0557 + _Y * -0.204 + _Z * 1.057

        ' Negative values fall to the linear branch, which keeps them away from a fractional power
        ' that would give NaN. The clamps below then set them to 0.
        If (_R > 0.0031308) Then
            _R = 1.055 * (_R ^ (1 / 2.4)) - 0.055
        Else
            _R = 12.92 * _R
        End If

        If (_G > 0.0031308) Then
            _G = 1.055 * (_G ^ (1 / 2.4)) - 0.055
        Else
            _G = 12.92 * _G
        End If

        If (_B > 0.0031308) Then
            _B = 1.055 * (_B ^ (1 / 2.4)) - 0.055
        Else
            _B = 12.92 * _B
        End If

        ' Assigning to Integer rounds each channel, and the clamps keep the result in the 0..255
        ' range that Color.FromArgb accepts.
        R = _R * 255
        G = _G * 255
        B = _B * 255
        If (R < 0) Then R = 0
        If (G < 0) Then G = 0
        If (B < 0) Then B = 0
        If (R > 255) Then R = 255
        If (G > 255) Then G = 255
        If (B > 255) Then B = 255
    End Sub

    ''' <summary>
    ''' The parameters are integers, so a caller with fractional XYZ values loses the fractions
    ''' before the conversion.
    ''' </summary>
    Public Shared Function XYZtoColor(ByVal X As Integer, ByVal Y As Integer, ByVal Z As Integer) As Color
        Dim R, G, B As Integer
        XYZtoRGB(X, Y, Z, R, G, B)
        Return Color.FromArgb(R, G, B)
    End Function
End Class
End Namespace
