' Turns luminance Y and chromaticity x, y into an sRGB color by rebuilding XYZ tristimulus values
' and handing them to XYZ.XYZtoRGB.
Imports Zentavia.NPS.ColorSpaces
Imports System.Drawing

Namespace ColorSpaces
Public Class Yxy
  Implements IConvertibleColor

    Public Ylum As Double
    Public x As Double
    Public y As Double

    Sub New(ByVal Ylum As Double, ByVal x As Double, ByVal y As Double)
        Me.Ylum = Ylum
        Me.x = x
        Me.y = y
    End Sub

    Sub New(ByVal c As Color)
        FromColor(c)
    End Sub

    Public Sub FromColor(ByVal c As Color) Implements IConvertibleColor.FromColor
    End Sub

    Public Function ToColor() As Color Implements IConvertibleColor.ToColor
        Return Nothing
    End Function

    Public Shared Function YxytoColor(ByVal Ylum As Double, ByVal x As Double, ByVal y As Double) As Color
        Dim r, g, b As Integer
        ' YxytoRGB takes Integer parameters, so the Double inputs are rounded on the way in.
        YxytoRGB(Ylum, x, y, r, g, b)
        Return Color.FromArgb(r, g, b)
    End Function

    Public Shared Sub RGBtoYxy(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, ByRef Ylum As Double, ByRef x As Double, ByRef y As Double)

    End Sub

    Public Shared Sub YxytoRGB(ByVal Ylum As Integer, ByVal x As Integer, ByVal y As Integer, ByRef r As Integer, ByRef g As Integer, ByRef b As Integer)
        ' x and y arrive as percentages and are taken as fractions.
        Dim xFraction As Double = x / 100
        Dim yFraction As Double = y / 100
        Dim X1, Y1, Z1 As Double

        Y1 = Ylum

        ' A zero y would divide by zero, so X and Z become 0 and only the luminance feeds the
        ' conversion.
        If (y = 0) Then
            X1 = 0
            Z1 = 0
        Else
            ' For Ylum 50, x 30 and y 40, Ylum / yFraction is 125, so X1 = 0.3 × 125 = 37.5 and Z1
            ' = (1 − 0.3 − 0.4) × 125 = 37.5.
            X1 = (xFraction) * (Ylum / yFraction)
            Z1 = (1 - xFraction - yFraction) * (Ylum / yFraction)
        End If
        ' Only upper bounds are applied here, at the D65 white point that XYZtoRGB takes. XYZtoRGB
        ' clamps the final channels.
        If (X1 > 95.047) Then X1 = 95.047
        If (Y1 > 100) Then Y1 = 100
        If (Z1 > 108.883) Then Z1 = 108.883
        XYZ.XYZtoRGB(X1, Y1, Z1, r, g, b)
    End Sub

End Class
End Namespace
