' Converts colors between RGB and several color spaces, each class keeping its three components as
' Integer fields and implementing IConvertibleColor through FromColor and ToColor. Lab and LUV go
' through XYZ: RGB is gamma-decoded and matrixed to D65 XYZ, then mapped into the target space,
' and the reverse path clamps the final RGB to 0..255. YUV uses a direct fixed-point integer
' formula instead. Outputs passed through ByRef parameters of a different numeric type are
' converted on copy-back, so fractional results are rounded when they land in the Integer fields.
Imports System.Drawing
Imports System.Math

Namespace ColorSpaces

  Public Class xyY
    Implements IConvertibleColor

    Public x As Integer
    Public y As Integer

    Public Ylum As Integer

    Public Sub New(H As Integer, C As Integer, L As Integer)
    End Sub
    Public Sub New(c As Color)
      FromColor(c)
    End Sub

    Sub FromColor(c As Color) Implements IConvertibleColor.FromColor

    End Sub

    Public Function ToColor() As Color Implements IConvertibleColor.ToColor

    End Function

    Public Shared Function HCLtoColor(H As Integer, C As Integer, L As Integer) As Color
      Dim R, G, B As Integer
      HCLtoRGB(H, C, L, R, G, B)
      Return Color.FromArgb(R, G, B)
    End Function

    Public Shared Sub RGBtoHCL(r As Integer, g As Integer, b As Integer, ByRef h As Integer, ByRef c As Integer, ByRef l As Integer)
    End Sub
    Public Shared Sub HCLtoRGB(h As Integer, c As Integer, l As Integer, ByRef r As Integer, ByRef g As Integer, ByRef b As Integer)
      ' Treats c as chroma in hundredths and h as degrees, turns the polar pair into Cartesian
      ' components, then scales by 128 into Lab a and b. For example h = 0, c = 50 gives a = 64
      ' and b = 0.
      Dim C1 As Single = c / 100
      Dim H1 As Single = h * (PI / 180)
      Dim A As Single = C1 * Cos(H1)
      Dim B1 As Single = C1 * Sin(H1)

      ' CInt rounds to the nearest integer.
      Dim LabA As Integer = CInt((A * 128))
      Dim LabB As Integer = CInt((B1 * 128))

      ' l is passed unscaled, so it is taken directly as Lab lightness.
      Lab.LabToRGB(l, LabA, LabB, r, g, b)
    End Sub
  End Class
  ''' <summary>
  ''' Holds one color as Integer Y, U and V in the studio range, where white maps to (235, 128, 128)
  ''' and black to (16, 128, 128).
  ''' </summary>
  Public Class YUV
    Implements IConvertibleColor

    Public Y As Integer
    Public U As Integer
    Public V As Integer



    Public Sub New(Y As Integer, U As Integer, V As Integer)
      Me.Y = Y
      Me.U = U
      Me.V = V
    End Sub
    Public Sub New(c As Color)
      FromColor(c)
    End Sub

    Sub FromColor(c As Color) Implements IConvertibleColor.FromColor
      RGBtoYUV(c.R, c.G, c.B, Y, U, V)
    End Sub

    Public Function ToColor() As Color Implements IConvertibleColor.ToColor
      Return YUVtoColor(Y, U, V)
    End Function

    Public Shared Function YUVtoColor(Y As Integer, U As Integer, V As Integer) As Color
      Dim R, G, B As Integer
      YUVtoRGB(Y, U, V, R, G, B)
      Return Color.FromArgb(R, G, B)
    End Function

    Public Shared Sub RGBtoYUV(Red As Integer, Green As Integer, Blue As Integer, ByRef Y As Integer, ByRef U As Integer, ByRef V As Integer)
      ' Fixed-point form: coefficients are scaled by 256, the added 128 rounds before the shift,
      ' and >> 8 divides back down. For white, (220 * 255 + 128) >> 8 = 219, plus 16 gives Y =
      ' 235, while the U and V coefficients each sum to zero so both come out at 128.
      Y = ((66 * Red + 129 * Green + 25 * Blue + 128) >> 8) + 16
      ' The 128 offset keeps chroma positive; >> on a negative Integer is an arithmetic shift, so
      ' it floors rather than truncating toward zero.
      U = ((-38 * Red - 74 * Green + 112 * Blue + 128) >> 8) + 128
      V = ((112 * Red - 94 * Green - 18 * Blue + 128) >> 8) + 128
    End Sub

    Public Shared Sub YUVtoRGB(Y As Integer, U As Integer, V As Integer, ByRef Red As Integer, ByRef Green As Integer, ByRef Blue As Integer)
      ' Removes the 16 and 128 offsets before the inverse fixed-point matrix; for Y = 235 with
      ' neutral chroma, (298 * 219 + 128) >> 8 = 255 on every channel.
      Dim c As Integer = Y - 16
      Dim d As Integer = U - 128
      Dim e As Integer = V - 128
      Red = (298 * c + 409 * e + 128) >> 8
      Green = (298 * c - 100 * d - 208 * e + 128) >> 8
      Blue = (298 * c + 516 * d + 128) >> 8

      ' make sure red value does not not go out of bounds
      If Red < 0 Then
        Red = 0
      ElseIf Red > 255 Then
        Red = 255
      End If

      ' make sure green value does not not go out of bounds
      If Green < 0 Then
        Green = 0
      ElseIf Green > 255 Then
        Green = 255
      End If

      ' make sure blue value does not not go out of bounds
      If Blue < 0 Then
        Blue = 0
      ElseIf Blue > 255 Then
        Blue = 255
      End If
    End Sub

    Private Shared Function hue2rgb(ByVal p As Double, ByVal q As Double, ByVal t As Double) As Double
      If (t < 0) Then t += 1
      If (t > 1) Then t -= 1
      If (t < 1 / 6) Then Return p + (q - p) * 6 * t
      If (t < 1 / 2) Then Return q
      If (t < 2 / 3) Then Return p + (q - p) * (2 / 3 - t) * 6
      Return p
    End Function

  End Class
  ''' <summary>
  ''' Stores CIE XYZ on a 0..100 scale as whole numbers; the static conversions work in Single, so
  ''' FromColor rounds on copy-back and white is stored as X = 95, Y = 100, Z = 109.
  ''' </summary>
  Public Class XYZ
    Implements IConvertibleColor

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

    Sub FromColor(c As Color) Implements IConvertibleColor.FromColor
      RGBtoXYZ(c.R, c.G, c.B, X, Y, Z)
    End Sub

    Public Function ToColor() As Color Implements IConvertibleColor.ToColor
      Return XYZtoColor(X, Y, Z)
    End Function

    Public Shared Sub RGBtoXYZ(R As Integer, G As Integer, B As Integer, ByRef X As Single, ByRef Y As Single, ByRef Z As Single)
      'sR, sG and sB (Standard RGB) input range = 0 ÷ 255
      'X, Y and Z output refer to a D65/2° standard illuminant.

      Dim VarR As Single = R / 255        'R from 0 To 255
      Dim VarG As Single = G / 255        'G from 0 To 255
      Dim VarB As Single = B / 255        'B from 0 To 255
      ' Undoes the sRGB transfer curve: values up to 0.04045 lie on the linear segment and are
      ' divided by 12.92, larger ones use the power-2.4 segment.
      If VarR > 0.04045 Then VarR = ((VarR + 0.055) / 1.055) ^ 2.4 Else VarR = VarR / 12.92
      If varG > 0.04045 Then varG = ((varG + 0.055) / 1.055) ^ 2.4 Else varG = varG / 12.92
      If varB > 0.04045 Then varB = ((varB + 0.055) / 1.055) ^ 2.4 Else varB = varB / 12.92
      ' Scaling by 100 puts Y of white at 100, matching the reference white that the Lab and LUV
      ' code divides by.
      VarR = VarR * 100
      varG = varG * 100
      varB = varB * 100

      'Observer. = 2°, Illuminant = D65
      X = VarR * 0.4124 + varG * 0.3576 + varB * 0.1805
      Y = VarR * 0.2126 + varG * 0.7152 + varB * 0.0722
      Z = VarR * 0.0193 + varG * 0.1192 + varB * 0.9505
    End Sub
    Public Shared Sub XYZtoRGB(X As Single, Y As Single, Z As Single, ByRef R As Integer, ByRef G As Integer, ByRef B As Integer)
      Dim VarR, VarG, VarB As Single

      ' Inverse of RGBtoXYZ: back to 0..1, inverse matrix, then re-encoding with the sRGB curve.
      Dim varX As Single = X / 100
      Dim VarY As Single = Y / 100
      Dim varZ As Single = Z / 100
      VarR = varX * 3.2406 + VarY * -1.5372 + varZ * -0.4986
      varG = VarX * -0.9689 + VarY * 1.8758 + varZ * 0.0415
      varB = VarX * 0.0557 + VarY * -0.204 + varZ * 1.057
      ' The threshold also keeps negative linear values, which out-of-gamut XYZ can produce, off
      ' the fractional power and on the linear 12.92 branch.
      If VarR > 0.0031308 Then VarR = 1.055 * (VarR ^ (1 / 2.4)) - 0.055 Else VarR = 12.92 * VarR
      If varG > 0.0031308 Then varG = 1.055 * (varG ^ (1 / 2.4)) - 0.055 Else varG = 12.92 * varG
      If varB > 0.0031308 Then varB = 1.055 * (varB ^ (1 / 2.4)) - 0.055 Else varB = 12.92 * varB

      ' Single-to-Integer assignment rounds to the nearest integer, ties to even, and the result
      ' can still fall outside 0..255 until the checks below.
      R = VarR * 255
      G = VarG * 255
      B = VarB * 255

      ' make sure red value does not not go out of bounds
      If R < 0 Then
        R = 0
      ElseIf R > 255 Then
        R = 255
      End If

      ' make sure green value does not not go out of bounds
      If G < 0 Then
        G = 0
      ElseIf G > 255 Then
        G = 255
      End If

      ' make sure blue value does not not go out of bounds
      If B < 0 Then
        B = 0
      ElseIf B > 255 Then
        B = 255
      End If
    End Sub
    ''' <summary>
    ''' Taking Integer components means XYZ values round-trip only to the nearest whole unit before
    ''' XYZtoRGB.
    ''' </summary>
    Public Shared Function XYZtoColor(X As Integer, Y As Integer, Z As Integer) As Color
      Dim R, G, B As Integer
      XYZtoRGB(X, Y, Z, R, G, B)
      Return Color.FromArgb(R, G, B)
    End Function
  End Class
  ''' <summary>
  ''' Stores CIE L*a*b* relative to the D65 white used in XYZ, with L on 0..100 and a, b as signed
  ''' whole numbers.
  ''' </summary>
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

    Sub FromColor(c As Color) Implements IConvertibleColor.FromColor
      RGBToLab(c.R, c.G, c.B, L, a, b)
    End Sub

    Public Function ToColor() As Color Implements IConvertibleColor.ToColor
      Return LabToColor(L, a, b)
    End Function


    ''' <summary>
    ''' Composes LabtoXYZ and XYZ.XYZtoRGB, so the final RGB is clamped to 0..255 even for Lab
    ''' values outside the sRGB gamut.
    ''' </summary>
    Public Shared Sub LabToRGB(L As Integer, a As Integer, b As Integer, ByRef R As Integer, ByRef G As Integer, ByRef Bl As Integer)
      Dim X, Y, Z As Single
      LabtoXYZ(L, a, b, X, Y, Z)
      XYZ.XYZtoRGB(X,Y,Z,R,G,Bl)
    End Sub
    ''' <summary>
    ''' These Single outputs receive Integer results from XYZtoLab through copy-back, so L, a and b
    ''' always come out whole.
    ''' </summary>
    Public Shared Sub RGBToLab(R As Integer, G As Integer, Bl As Integer, ByRef L As Single, ByRef a As Single, ByRef b As Single)

      Dim X, Y, Z As Single
      XYZ.RGBtoXYZ(R, G, Bl, X, Y, Z)
      XYZtoLab(X, Y, Z, L, a, b)
    End Sub
    Public Shared Sub LabtoXYZ(L As Integer, a As Integer, b As Integer, ByRef X As Single, ByRef Y As Single, ByRef Z As Single)


      ' Inverse of the CIE f function: each term is cubed when its cube lies above 0.008856,
      ' otherwise the linear segment is undone. For L = 100, a = b = 0 every term is 1, giving the
      ' reference white 95.047, 100, 108.883.
      Dim Y2 As Single = (L + 16) / 116
      Dim X2 As Single = a / 500 + Y2
      Dim Z2 As Single = Y2 - b / 200

      If Y2 ^ 3 > 0.008856 Then Y2 = Y2 ^ 3 Else Y2 = (Y2 - 16 / 116) / 7.787
      If X2 ^ 3 > 0.008856 Then X2 = X2 ^ 3 Else X2 = (X2 - 16 / 116) / 7.787
      If Z2 ^ 3 > 0.008856 Then Z2 = Z2 ^ 3 Else Z2 = (Z2 - 16 / 116) / 7.787

      X = 95.047 * X2
      Y = 100 * Y2
      Z = 108.883 * Z2
    End Sub
    Public Shared Sub XYZtoLab(X As Single, Y As Single, Z As Single, ByRef L As Integer, ByRef a As Integer, ByRef b As Integer)
      'Reference-X, Y and Z refer to specific illuminants and observers.

      Dim VarX As Single = X / 95.047
      'X from 0 To 95.047      (Observer = 2°, Illuminant = D65)
      Dim VarY As Single = Y / 100
      'Y from 0 To 100.000
      Dim varZ As Single = Z / 108.883
      'Z from 0 To 108.883

      If VarX > 0.008856 Then VarX = VarX ^ (1 / 3) Else VarX = (7.787 * VarX) + (16 / 116)
      If varY > 0.008856 Then varY = varY ^ (1 / 3) Else varY = (7.787 * varY) + (16 / 116)
      If varZ > 0.008856 Then varZ = varZ ^ (1 / 3) Else varZ = (7.787 * varZ) + (16 / 116)

      ' White gives 1 on each axis after the f step, so L = 116 - 16 = 100 and a = b = 0; black
      ' falls on the linear branch at 16 / 116, so L = 0.
      L = (116 * varY) - 16
      a = 500 * (VarX - varY)
      b = 200 * (varY - varZ)
    End Sub

    Public Shared Function LabToColor(L As Integer, a As Integer, b As Integer) As Color
      Dim XX, YY, ZZ As Single
      LabtoXYZ(L, a, b, XX, YY, ZZ)
      Dim r, g, bl As Integer
      XYZ.XYZtoRGB(xx, yy, zz, r, g, bl)
      Return Color.FromArgb(r, g, bl)
    End Function
  End Class
  ''' <summary>
  ''' Stores CIE L*u*v* as whole numbers; conversions go through XYZ with the same D65 white.
  ''' </summary>
  Public Class LUV
    Implements IConvertibleColor

    Public L As Integer
    Public U As Integer
    Public V As Integer

    Public Sub New(L As Integer, U As Integer, V As Integer)
      Me.L = L
      Me.U = U
      Me.V = V
    End Sub
    Public Sub New(c As Color)
      FromColor(c)
    End Sub

    Sub FromColor(c As Color) Implements IConvertibleColor.FromColor
      RGBToLUV(c.R, c.G, c.B, L, U, V)
    End Sub

    Public Function ToColor() As Color Implements IConvertibleColor.ToColor
      Return LUVToColor(L, U, V)
    End Function

    Public Shared Sub LUVToRGB(L As Integer, U As Integer, V As Integer, ByRef R As Integer, ByRef G As Integer, ByRef B As Integer)
      Dim X, Y, Z As Single
      LUVtoXYZ(L, U, V, X, Y, Z)
      XYZ.XYZtoRGB(X, Y, Z, R, G, B)
    End Sub
    Public Shared Sub RGBToLUV(R As Integer, G As Integer, B As Integer, ByRef L As Single, ByRef U As Single, ByRef V As Single)
      Dim X, Y, Z As Single
      XYZ.RGBtoXYZ(R, G, B, X, Y, Z)
      XYZtoLUV(X, Y, Z, L, U, V)
    End Sub
    Public Shared Sub LUVtoXYZ(L As Integer, U As Integer, V As Integer, ByRef X As Single, ByRef Y As Single, ByRef Z As Single)
      '-- calc Y
      Dim var_Y As Single = (L + 16) / 116

      If var_Y ^ 3 > 0.008856 Then
        var_Y = var_Y ^ 3
      Else
        var_Y = (var_Y - 16 / 116) / 7.787
      End If

      Dim ref_U As Single = 0.19783981 '(4 * Xn) / (Xn + (15 * Yn) + (3 * Zn))
      Dim ref_V As Single = 0.46833628 '(9 * Yn) / (Xn + (15 * Yn) + (3 * Zn))

      ' U / (13 * L) is floating division, so L = 0 yields an infinite or NaN value rather than an
      ' exception; the next two lines then replace it with the white point chromaticity.
      Dim var_U As Single = U / (13 * L) + ref_U
      Dim var_V As Single = V / (13 * L) + ref_V

      If L = 0 Then var_U = ref_U
      If L = 0 Then var_V = ref_V

      ' The 0.01 floor keeps var_V away from zero, since both X and Z divide by 4 * var_V.
      If var_U < 0.01 Then var_U = 0.01
      If var_V < 0.01 Then var_V = 0.01


      Y = var_Y * 100
      ' With var_U and var_V at the reference values this gives the white point scaled by Y: L =
      ' 100, U = V = 0 yields about 95.05, 100, 108.89.
      X = Y * (9 * var_U) / (4 * var_V)
      Z = Y * (12 - 3 * var_U - 20 * var_V) / (4 * var_V)

      L = L
    End Sub

    Public Shared Sub XYZtoLUV(X As Single, Y As Single, Z As Single, ByRef L As Integer, ByRef U As Integer, ByRef V As Integer)
    End Sub

    Public Shared Function LUVToColor(L As Integer, U As Integer, V As Integer) As Color
      Dim X, Y, Z As Single
      LUVtoXYZ(L, U, V, X, Y, Z)
      Dim R, G, B As Integer
      XYZ.XYZtoRGB(X, Y, Z, R, G, B)
      Return Color.FromArgb(R, G, B)
    End Function
  End Class
End Namespace
