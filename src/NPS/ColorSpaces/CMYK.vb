' Holds a color as cyan, magenta, yellow and key integers and converts it to and from
' System.Drawing.Color. The shared RGBtoCMY, RGBtoCMYK and CMYKtoRGB routines do the arithmetic
' and hand back results through ByRef arguments. The instance members call them with the object's
' own fields. OptimizeKey and OptimizeCMY move the shared gray part between the three CMY channels
' and Key, then apply the 0..255 limits again.
Namespace ColorSpaces
Public Class CMYK : Implements IConvertibleColor

    ''' <summary>
    ''' The constructor stores values as given, while FromColor and both Optimize methods leave all
    ''' four fields within 0..255.
    ''' </summary>
    Public Cyan As Integer
    Public Magenta As Integer
    Public Yellow As Integer
    Public Key As Integer

    Public Sub New(C As Integer,
                   M As Integer,
                   Y As Integer,
                   Optional K As Integer = 0)

        Me.Cyan = C
        Me.Magenta = M
        Me.Yellow = Y
        Me.Key = K

    End Sub

    Public Sub New(c As Color)
        FromColor(c)
    End Sub

    Public Sub FromColor(c As Color) Implements IConvertibleColor.FromColor
        ' Passing the fields ByRef lets the shared routine write them directly, and the source
        ' color's alpha is not used.
        RGBtoCMYK(c.R, c.G, c.B, Cyan, Magenta, Yellow, Key)
    End Sub

    Public Function ToColor() As Color Implements IConvertibleColor.ToColor
        Return CMYKtoColor(Cyan, Magenta, Yellow, Key)
    End Function

    Public Sub OptimizeKey()

        ' Moves the gray part into Key: C=100, M=150, Y=80, K=10 gives C=20, M=70, Y=0, K=90.
        Dim LowestColor = Min(Cyan, Magenta, Yellow)

        Cyan -= LowestColor
        Magenta -= LowestColor
        Yellow -= LowestColor

        Key += LowestColor

        EnsureInBounds()

    End Sub

    Public Sub OptimizeCMY()

        ' Folds Key back into each channel: C=0, M=100, Y=150, K=55 becomes 55, 155, 205 with K=0,
        ' and any sum above 255 then goes through the same 0..255 limits.
        Cyan += Key
        Magenta += Key
        Yellow += Key

        Key = 0

        EnsureInBounds()

    End Sub

    Private Sub EnsureInBounds()
        Cyan = ToBounds(Cyan, 0, 255)
        Magenta = ToBounds(Magenta, 0, 255)
        Yellow = ToBounds(Yellow, 0, 255)
        Key = ToBounds(Key, 0, 255)
    End Sub

    Public Shared Function CMYKtoColor(C As Integer,
                                       M As Integer,
                                       Y As Integer,
                                       Optional K As Integer = 0) As Color
        Dim R As Integer, G As Integer, B As Integer
        CMYKtoRGB(C, M, Y, K, R, G, B)
        ' FromArgb with three arguments builds an opaque color, so the result always has alpha
        ' 255.
        Return Color.FromArgb(R, G, B)
    End Function

    Public Shared Function RGBtoCMY(Red As Integer,
                                    Green As Integer,
                                    Blue As Integer,
                                    ByRef Cyan As Integer,
                                    ByRef Magenta As Integer,
                                    ByRef Yellow As Integer) As Color

        ' apply color conversion
        Cyan = 255 - Red
        Magenta = 255 - Green
        Yellow = 255 - Blue

    End Function

    ''' <summary>
    ''' Example: R=200, G=100, B=50 gives CMY 55, 155, 205 and Key 55, which leaves C=0, M=100,
    ''' Y=150.
    ''' </summary>
    Public Shared Function RGBtoCMYK(Red As Integer,
                                     Green As Integer,
                                     Blue As Integer,
                                     ByRef Cyan As Integer,
                                     ByRef Magenta As Integer,
                                     ByRef Yellow As Integer,
                                     ByRef Key As Integer) As Color

        ' get CMY colors
        RGBtoCMY(Red, Green, Blue, Cyan, Magenta, Yellow)

        ' determine the lowest cmy value
        Key = Min(Cyan, Magenta, Yellow)

        ' subtract lowest value from cmy
        Cyan -= Key
        Magenta -= Key
        Yellow -= Key

        ' limit to 0 to 255
        Cyan = ToBounds(Cyan, 0, 255)
        Magenta = ToBounds(Magenta, 0, 255)
        Yellow = ToBounds(Yellow, 0, 255)
        Key = ToBounds(Key, 0, 255)

    End Function

    ''' <summary>
    ''' Reverses RGBtoCMYK: C=0, M=100, Y=150, K=55 gives R=200, G=100, B=50. When a channel plus
    ''' Key exceeds 255 the result goes negative, and the limit step then raises it.
    ''' </summary>
    Public Shared Function CMYKtoRGB(Cyan As Integer,
                                     Magenta As Integer,
                                     Yellow As Integer,
                                     Key As Integer,
                                     ByRef Red As Integer,
                                     ByRef Green As Integer,
                                     ByRef Blue As Integer) As Color

        ' invert
        Red = 255 - Cyan - Key
        Green = 255 - Magenta - Key
        Blue = 255 - Yellow - Key

        ' limit
        Red = ToBounds(Red, 0, 255)
        Green = ToBounds(Green, 0, 255)
        Blue = ToBounds(Blue, 0, 255)

    End Function

End Class
End Namespace
