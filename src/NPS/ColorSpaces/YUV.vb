Imports Zentavia.NPS.ColorSpaces
Imports System.Drawing

Namespace ColorSpaces
''' <summary>
''' Integer YUV with a 16..235 luma range. Coefficients are scaled by 256 and shifted back.
''' </summary>
Public Class YUV
    Implements IConvertibleColor

    Public Y As Integer
    Public U As Integer
    Public V As Integer

    Sub New(ByVal Y As Integer, ByVal U As Integer, ByVal V As Integer)
        Me.Y = Y
        Me.U = U
        Me.V = V
    End Sub

    Sub New(ByVal c As Color)
        FromColor(c)
    End Sub

    Public Sub FromColor(ByVal c As Color) Implements IConvertibleColor.FromColor
        RGBtoYUV(c.R, c.G, c.B, Y, U, V)
    End Sub

    Public Function ToColor() As Color Implements IConvertibleColor.ToColor
        Return YUVtoColor(Y, U, V)
    End Function

    ''' <summary>
    ''' Convert a color from YUV to System.Drawing.Color
    ''' </summary>
    ''' <returns>System.Drawing.Color</returns>
    Public Shared Function YUVtoColor(ByVal Y As Integer, ByVal U As Integer, ByVal V As Integer) As Color
        Dim R, G, B As Integer
        YUVtoRGB(Y, U, V, R, G, B)
        Return Color.FromArgb(R, G, B)
    End Function

    ''' <summary>
    ''' Convert from RGB to YUV
    ''' </summary>
    ''' <param name="Red">Red source color [0..255]</param>
    ''' <param name="Green">Green source color [0..255]</param>
    ''' <param name="Blue">Blue source color [0..255]</param>
    ''' <param name="Y">Y target color [0..255]</param>
    ''' <param name="U">U target color [0..255]</param>
    ''' <param name="V">V target color [0..255]</param>
    Public Shared Sub RGBtoYUV(ByVal Red As Integer, ByVal Green As Integer, ByVal Blue As Integer, ByRef Y As Integer, ByRef U As Integer, ByRef V As Integer)
        ' +128 rounds before the >>8 divide by 256. White gives 219+16 = 235 and black gives 16.
        Y = ((66 * Red + 129 * Green + 25 * Blue + 128) >> 8) + 16
        ' The U and V coefficients each sum to zero, so any grey gives U = V = 128.
        U = ((-38 * Red - 74 * Green + 112 * Blue + 128) >> 8) + 128
        V = ((112 * Red - 94 * Green - 18 * Blue + 128) >> 8) + 128
    End Sub

    ''' <summary>
    ''' Convert from YUV to RGB
    ''' </summary>
    ''' <param name="Y">Y source color [0..255]</param>
    ''' <param name="U">U source color [0..255]</param>
    ''' <param name="V">V source color [0..255]</param>
    ''' <param name="Red">Red target color [0..255]</param>
    ''' <param name="Green">Green target color [0..255]</param>
    ''' <param name="Blue">Blue target color [0..255]</param>
    Public Shared Sub YUVtoRGB(ByVal Y As Integer, ByVal U As Integer, ByVal V As Integer, ByRef Red As Integer, ByRef Green As Integer, ByRef Blue As Integer)
        ' Removes the 16 and 128 offsets before the inverse matrix.
        Dim yval As Integer = Y - 16
        Dim uval As Integer = U - 128
        Dim vval As Integer = V - 128

        ' 298/256 ≈ 1.164 stretches 16..235 back to 0..255. For example Y=235 with neutral U, V
        ' gives 255. >> on a negative Integer rounds toward minus infinity.
        Red = (298 * yval + 409 * vval + 128) >> 8
        Green = (298 * yval - 100 * uval - 208 * vval + 128) >> 8
        Blue = (298 * yval + 516 * uval + 128) >> 8

        ' Arbitrary Y, U, V combinations can fall outside RGB, so each channel is clamped.
        If Red < 0 Then Red = 0
        If Red > 255 Then Red = 255

        If Green < 0 Then Green = 0
        If Green > 255 Then Green = 255

        If Blue < 0 Then Blue = 0
        If Blue > 255 Then Blue = 255
    End Sub

    Private Shared Function hue2rgb(ByVal p As Double, ByVal q As Double, ByVal t As Double) As Double
        If t < 0 Then
            t += 1
        End If
        If t > 1 Then
            t -= 1
        End If
        If t < 1 / 6 Then
            Return p + (q - p) * 6 * t
        End If
        If t < 1 / 2 Then
            Return q
        End If
        If t < 2 / 3 Then
            Return p + (q - p) * (2 / 3 - t) * 6
        End If

        Return p
    End Function
End Class
End Namespace
