' Defines one ColorFormatter subclass per text notation for colours, each converting between a
' string and the inherited cCol Color. Parsing follows one pattern: FromString asks IsValidFormat
' first and leaves cCol unchanged when the text is rejected. Otherwise it strips the functional
' prefix and closing parenthesis with Mid, splits the rest on commas, scales each piece with
' IntFraction or Normalize, and stores the resulting Color. Classes with a StringFormat override
' supply a regular expression for their notation, while others override IsValidFormat with their
' own test. ToString reads cCol back out, and HSL, HSV, HWB, CMYK and YUV work go through the
' ColorSpaces types.
Imports System.Drawing
Imports Microsoft.VisualBasic.Strings

Namespace ColorFormatters
Public Class Android
    Inherits Zentavia.NPS.ColorFormatter
    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            ' CInt parses the text as a signed decimal 32-bit integer holding alpha, red, green
            ' and blue from the top byte down.
            Me.cCol = FromAndroidColor(CInt(ColorStr))
        End If
    End Sub

    Public Overrides Function IsValidFormat(ColorStr As String) As Boolean
        Return False
    End Function

    Public Overrides Function ToString() As String
        Return ToAndroidColor(cCol)
    End Function

    ''' <summary>
    ''' VB's shift binds tighter than And, so each line shifts the wanted byte to the bottom and
    ''' masks it with 255. The mask also removes the ones that an arithmetic shift brings in for
    ''' negative input; for example -16776961 (&amp;HFF0000FF) gives A=255, R=0, G=0, B=255.
    ''' </summary>
    Private Function FromAndroidColor(Color As Integer) As Color
        Dim A As Integer = 255 And Color >> 24
        Dim R As Integer = 255 And Color >> 16
        Dim G As Integer = 255 And Color >> 8
        Dim B As Integer = 255 And Color >> 0
        Return System.Drawing.Color.FromArgb(A, R, G, B)
    End Function

    Private Function ToAndroidColor(tColor As Color) As String
        ' The bytes are packed as B in bits 0-7, G in 8-15, R in 16-23 and A in 24-31. Shifts
        ' never raise overflow, so any alpha of 128 or more yields a negative number; opaque white
        ' becomes "-1".
        Return CStr(CInt(tColor.B) Or CInt(tColor.G) << 8 Or CInt(tColor.R) << 16 Or CInt(tColor.A) << 24)
    End Function
End Class

Public Class ARGB
    Inherits Zentavia.NPS.ColorFormatter
    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            ' The argb( prefix is five characters, so Mid starts at character 6 and takes Len-6
            ' characters to drop the closing parenthesis. For example, "argb(255,10,20,30)"
            ' (length 18) becomes "255,10,20,30". Any spaces after the commas stay in the split
            ' pieces.
            Dim S() As String = Split(Mid(ColorStr, 6, Len(ColorStr) - 6), ",")
            ' Each raw piece, with its % sign or decimal part, goes to IntFraction together with
            ' 255 as the channel range. The argument order here is alpha, red, green, blue.
            Me.cCol = Color.FromArgb(IntFraction(S(0), 255), IntFraction(S(1), 255), IntFraction(S(2), 255), IntFraction(S(3), 255))
        End If
    End Sub

    Public Overrides ReadOnly Property StringFormat As String
        Get
            ' Each component is digits followed optionally by % or by a decimal fraction.
            ' Whitespace is allowed only after a comma, and there is no sign, so negative values
            ' never get past validation.
            Return "^argb\([0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\)$"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("argb({0},{1},{2},{3})", cCol.A, cCol.R, cCol.G, cCol.B)
    End Function
End Class

Public Class CMY
    Inherits Zentavia.NPS.ColorFormatter
    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            ' The cmy( prefix is four characters, so the components start at character 5.
            Dim S() As String = Split(Mid(ColorStr, 5, Len(ColorStr) - 5), ",")
            ' Components are read against 100 and then rescaled with Normalize(…,100,255), the
            ' reverse of the Normalize(…,255,100) in ToString. Key is fixed at 0, so CMY is
            ' treated as CMYK with no black.
            Me.cCol = ColorSpaces.CMYK.CMYKtoColor(Normalize(IntFraction(S(0), 100), 100, 255), Normalize(IntFraction(S(1), 100), 100, 255), Normalize(IntFraction(S(2), 100), 100, 255), 0)
        End If
    End Sub

    Public Overrides ReadOnly Property StringFormat As String
        Get
            Return "^cmy\([0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\)$"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Dim C As New ColorSpaces.CMYK(cCol)
        ' OptimizeCMY runs on the converted value before Cyan, Magenta and Yellow are read; no key
        ' is written for this notation.
        C.OptimizeCMY()
        Return String.Format("cmy({0},{1},{2})", Normalize(C.Cyan, 255, 100), Normalize(C.Magenta, 255, 100), Normalize(C.Yellow, 255, 100))
    End Function
End Class

Public Class CMYK
    Inherits Zentavia.NPS.ColorFormatter
    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            Dim S() As String = Split(Mid(ColorStr, 6, Len(ColorStr) - 6), ",")
            ' The same parsing as CMY, except with the five-character cmyk( prefix and a fourth
            ' Key component scaled the same way.
            Me.cCol = ColorSpaces.CMYK.CMYKtoColor(Normalize(IntFraction(S(0), 100), 100, 255), Normalize(IntFraction(S(1), 100), 100, 255), Normalize(IntFraction(S(2), 100), 100, 255), Normalize(IntFraction(S(3), 100), 100, 255))
        End If
    End Sub

    Public Overrides ReadOnly Property StringFormat As String
        Get
            Return "^cmyk\([0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\)$"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Dim C As New ColorSpaces.CMYK(cCol)
        ' OptimizeKey runs before the four components are read, and each one is rescaled from the
        ' 255 range to 100 for output.
        C.OptimizeKey()
        Return String.Format("cmyk({0},{1},{2},{3})", Normalize(C.Cyan, 255, 100), Normalize(C.Magenta, 255, 100), Normalize(C.Yellow, 255, 100), Normalize(C.Key, 255, 100))
    End Function
End Class

Public Class CSS3_HSLA
    Inherits Zentavia.NPS.ColorFormatter
    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            Dim S() As String = Split(Mid(ColorStr, 6, Len(ColorStr) - 6), ",")
            ' The fourth piece becomes alpha through IntFraction with the extra True flag, and
            ' Color.FromArgb(alpha, base) swaps it into the colour that HSLtoColor returns. Hue is
            ' parsed with CInt directly rather than scaled, while saturation and lightness are
            ' read against 255.
            Me.cCol = Color.FromArgb(IntFraction(S(3), 255, True), ColorSpaces.HSL.HSLtoColor(CInt(S(0)), IntFraction(S(1), 255), IntFraction(S(2), 255)))
        End If
    End Sub

    Public Overrides ReadOnly Property StringFormat As String
        Get
            Return "^hsla\([0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\)$"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Dim R As String
        Dim C As New ColorSpaces.HSL(cCol)
        ' Fully opaque colours are written in the shorter hsl(...) form, which matches the HSL
        ' formatter's pattern rather than this class's hsla-only pattern.
        If cCol.A = 255 Then
            R = String.Format("hsl({0},{1}%,{2}%)", C.Hue, Normalize(C.Saturation, 255, 100), Normalize(C.Lightness, 255, 100))
        Else
            ' Saturation and lightness are rescaled to percentages, and alpha becomes a fraction
            ' rounded to three places; for example, A=128 gives 128/255 = 0.50196, written as
            ' 0.502.
            R = String.Format("hsla({0},{1}%,{2}%,{3})", C.Hue, Normalize(C.Saturation, 255, 100), Normalize(C.Lightness, 255, 100), Math.Round(cCol.A / 255, 3))
        End If
        Return R
    End Function
End Class

Public Class CSS3_RGBA
    Inherits Zentavia.NPS.ColorFormatter
    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            Dim S() As String = Split(Mid(ColorStr, 6, Len(ColorStr) - 6), ",")
            ' The arguments are reordered because CSS puts alpha last while FromArgb takes it
            ' first; alpha uses IntFraction's True flag as in CSS3_HSLA.
            Me.cCol = Color.FromArgb(IntFraction(S(3), 255, True), IntFraction(S(0), 255), IntFraction(S(1), 255), IntFraction(S(2), 255))
        End If
    End Sub

    Public Overrides ReadOnly Property StringFormat As String
        Get
            Return "^rgba\([0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\)$"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Dim R As String
        ' Opaque colours drop the alpha term and come out in the rgb(...) form. Otherwise alpha is
        ' written as a three-place fraction, so A=64 becomes 0.251.
        If cCol.A = 255 Then
            R = String.Format("rgb({0},{1},{2})", cCol.R, cCol.G, cCol.B)
        Else
            R = String.Format("rgba({0},{1},{2},{3})", cCol.R, cCol.G, cCol.B, Math.Round(cCol.A / 255, 3))
        End If
        Return R
    End Function
End Class

Public Class DotNet
    Inherits Zentavia.NPS.ColorFormatter
    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            Dim S() As String = Split(Mid(ColorStr, 5, Len(ColorStr) - 5), ",")
            Me.cCol = Color.FromArgb(IntFraction(S(0), 255), IntFraction(S(1), 255), IntFraction(S(2), 255))
        End If
    End Sub

    Public Overrides Function IsValidFormat(ColorStr As String) As Boolean
        Return False
    End Function

    Public Overrides Function ToString() As String
        ' Color.ToString produces either "Color [Name]" for named colours or a bracketed A/R/G/B
        ' listing.
        Return cCol.ToString
    End Function
End Class

Public Class Grayscale
    Inherits Zentavia.NPS.ColorFormatter
    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            ' A single value follows the five-character gray( prefix, so no split is needed.
            Dim S As String = Mid(ColorStr, 6, Len(ColorStr) - 6)
            ' The same level is used for red, green and blue, and the three-argument FromArgb
            ' makes the colour opaque.
            Me.cCol = Color.FromArgb(IntFraction(S, 255), IntFraction(S, 255), IntFraction(S, 255))
        End If
    End Sub

    Public Overrides ReadOnly Property StringFormat As String
        Get
            Return "^gray\([0-9]+([%]|(\.[0-9]+))?\)$"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("gray({0})", ColorToGrayscale(cCol))
    End Function

    Private Function ColorToGrayscale(cCol As Color) As Integer
        ' CInt on R promotes the sum to Integer, so adding three Bytes cannot overflow Byte. The
        ' result is the unweighted mean, rounded when converted back to Integer; for example,
        ' (10,20,31) sums to 61, and 61/3 = 20.33 gives 20.
        Return (CInt(cCol.R) + cCol.G + cCol.B) / 3
    End Function
End Class

Public Class Hex
    Inherits Zentavia.NPS.ColorFormatter

    ''' <summary>
    ''' This field selects three-digit output in ToString when the colour allows it.
    ''' </summary>
    Public IsCompact As Boolean = False
    Public Sub New(Optional IsCompact As Boolean = False)
        Me.IsCompact = IsCompact
    End Sub

    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            Me.cCol = HTMLToColor(ColorStr)
        End If
    End Sub

    Public Overrides ReadOnly Property StringFormat As String
        Get
            ' Only bare hex digits are accepted, three or six of them, with no leading #.
            Return "^(?:[0-9a-fA-F]{3}){1,2}$"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return ColorToHTML(cCol, IsCompact)
    End Function

    Public Shared Function HTMLToColor(ByVal txtHTML As String) As Color
        Dim hexText As String
        Dim greenHex As String, blueHex As String
        Dim green As Integer, blue As Integer
        hexText = txtHTML
        ' Short form is expanded by doubling each digit, so "f0a" becomes "ff00aa" before the
        ' pairs are read.
        If Len(hexText) = 3 Then
            Dim sR As String, sG As String, sB As String
            sR = Mid(hexText, 1, 1)
            sG = Mid(hexText, 2, 1)
            sB = Mid(hexText, 3, 1)
            hexText = sR & sR & sG & sG & sB & sB
        End If
        Dim redHex As String = "&H" & Mid(hexText, 1, 2)
        greenHex = "&H" & Mid(hexText, 3, 2)
        blueHex = "&H" & Mid(hexText, 5, 2)
        ' Val understands the &H prefix and reads each two-digit pair as hexadecimal; for example,
        ' "&Hff" gives 255.
        Dim red As Integer = Val(redHex)
        green = Val(greenHex)
        blue = Val(blueHex)
        Return Color.FromArgb(red, green, blue)
    End Function

    Public Shared Function ColorToHTML(ByVal Color As Color, Optional ByVal Compact As Boolean = False) As String
        Dim S As String
        ' Compact output is only possible when every channel's two hex digits are equal, such as
        ' R=&HAA, and then Color.R \ 16 gives that one digit. Comparisons bind tighter than And,
        ' so the whole test is a chain of three equalities joined by And.
        If Compact And (Color.R And &HF) = ((Color.R And &HF0) >> 4) And (Color.G And &HF) = ((Color.G And &HF0) >> 4) And (Color.B And &HF) = ((Color.B And &HF0) >> 4) Then
            S = Conversion.Hex(Color.R \ 16) & Conversion.Hex(Color.G \ 16) & Conversion.Hex(Color.B \ 16)
        Else
            ' Conversion.Hex returns upper-case digits with no leading zero, so 5 comes back as
            ' "5" before As2Digit receives it.
            S = As2Digit(Conversion.Hex(Color.R)) + As2Digit(Conversion.Hex(Color.G)) + As2Digit(Conversion.Hex(Color.B))
        End If
        Return S
    End Function
End Class

Public Class HSL
    Inherits Zentavia.NPS.ColorFormatter
    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            Dim S() As String = Split(Mid(ColorStr, 5, Len(ColorStr) - 5), ",")
            ' Hue is read against 360, and saturation and lightness against 255.
            Me.cCol = ColorSpaces.HSL.HSLtoColor(IntFraction(S(0), 360), IntFraction(S(1), 255), IntFraction(S(2), 255))
        End If
    End Sub

    Public Overrides ReadOnly Property StringFormat As String
        Get
            Return "^hsl\([0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\)$"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Dim C As New ColorSpaces.HSL(cCol)
        ' The properties are written without conversion, unlike CSS3_HSLA, which rescales
        ' saturation and lightness to percentages.
        Return String.Format("hsl({0},{1},{2})", C.Hue, C.Saturation, C.Lightness)
    End Function
End Class

Public Class HSV
    Inherits Zentavia.NPS.ColorFormatter
    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            Dim S() As String = Split(Mid(ColorStr, 5, Len(ColorStr) - 5), ",")
            ' Hue is read against 360, and saturation and value against 255. The Normalize call
            ' maps 255 onto 255.
            Me.cCol = ColorSpaces.HSV.HSVtoColor(IntFraction(S(0), 360), Normalize(IntFraction(S(1), 255), 255, 255), IntFraction(S(2), 255))
        End If
    End Sub

    Public Overrides ReadOnly Property StringFormat As String
        Get
            Return "^hsv\([0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\)$"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Dim C As New ColorSpaces.HSV(cCol)
        Return "hsv(" & C.Hue & "," & C.Saturation & "," & C.Value & ")"
    End Function
End Class

Public Class HTML
    Inherits Zentavia.NPS.ColorFormatter

    Public IsCompact As Boolean = False
    Public Sub New(Optional IsCompact As Boolean = False)
        Me.IsCompact = IsCompact
    End Sub

    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            Me.cCol = HTMLToColor(ColorStr)
        End If
    End Sub

    Public Overrides ReadOnly Property StringFormat As String
        Get
            ' The same hex rules apply as in Hex, but the leading # is required here.
            Return "^#(?:[0-9a-fA-F]{3}){1,2}$"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return ColorToHTML(cCol, IsCompact)
    End Function

    Public Shared Function HTMLToColor(ByVal txtHTML As String) As Color
        Dim hexText As String
        Dim greenHex As String, blueHex As String
        Dim green As Integer, blue As Integer
        hexText = txtHTML
        ' A leading # is stripped before the digits are counted, so the shared function also takes
        ' bare hex.
        If Left(hexText, 1) = "#" Then
            hexText = Right(hexText, Len(hexText) - 1)
        End If
        If Len(hexText) = 3 Then
            Dim sR As String, sG As String, sB As String
            sR = Mid(hexText, 1, 1)
            sG = Mid(hexText, 2, 1)
            sB = Mid(hexText, 3, 1)
            hexText = sR & sR & sG & sG & sB & sB
        End If
        Dim redHex As String = "&H" & Mid(hexText, 1, 2)
        greenHex = "&H" & Mid(hexText, 3, 2)
        blueHex = "&H" & Mid(hexText, 5, 2)
        Dim red As Integer = Val(redHex)
        green = Val(greenHex)
        blue = Val(blueHex)
        Return Color.FromArgb(red, green, blue)
    End Function

    Public Shared Function ColorToHTML(ByVal Color As Color, Optional ByVal Compact As Boolean = False) As String
        Dim S As String
        If Compact And (Color.R And &HF) = ((Color.R And &HF0) >> 4) And (Color.G And &HF) = ((Color.G And &HF0) >> 4) And (Color.B And &HF) = ((Color.B And &HF0) >> 4) Then
            S = "#" & Conversion.Hex(Color.R \ 16) & Conversion.Hex(Color.G \ 16) & Conversion.Hex(Color.B \ 16)
        Else
            ' All operands are strings, so the mix of & and + still produces a single
            ' concatenation.
            S = "#" & As2Digit(Conversion.Hex(Color.R)) + As2Digit(Conversion.Hex(Color.G)) + As2Digit(Conversion.Hex(Color.B))
        End If
        Return S
    End Function
End Class

Public Class HWB
    Inherits Zentavia.NPS.ColorFormatter
    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            Dim S() As String = Split(Mid(ColorStr, 5, Len(ColorStr) - 5), ",")
            ' Hue is read against 360, and whiteness and blackness against 100.
            Me.cCol = ColorSpaces.HWB.HWBtoColor(IntFraction(S(0), 360), Normalize(IntFraction(S(1), 100), 100, 100), IntFraction(S(2), 100))
        End If
    End Sub

    Public Overrides ReadOnly Property StringFormat As String
        Get
            Return "^hwb\([0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\)$"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Dim C As New ColorSpaces.HWB(cCol)
        Return "hwb(" & C.Hue & "," & C.Whiteness & "," & C.Blackness & ")"
    End Function
End Class

Public Class KnownColor
    Inherits Zentavia.NPS.ColorFormatter
    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            Me.cCol = Color.FromName(ColorStr)
        End If
    End Sub

    Public Overrides Function IsValidFormat(ColorStr As String) As Boolean
        ' Color.FromName returns a colour with all-zero A, R, G and B for a name it does not know,
        ' so that result marks an invalid name. "Transparent" is tested separately by lower-casing
        ' the input.
        Dim Col As Color = Color.FromName(ColorStr)
        Return ColorStr.ToLower = "transparent" Or Not (Col.R = 0 And Col.G = 0 And Col.B = 0 And Col.A = 0)
    End Function

    Public Overrides Function ToString() As String
        Return GetColorName(cCol, True)
    End Function

    Public Shared Function GetColorName(Color As Color, Optional Quantize As Boolean = True) As String
        ' AndAlso binds tighter than OrElse. With quantizing, any alpha below 128 counts as
        ' transparent; without it, only alpha 0 does.
        If Quantize AndAlso Color.A < 128 OrElse Not Quantize AndAlso Color.A = 0 Then Return "Transparent"
        ' The colour is first snapped to the named-colour palette so that a near miss can still
        ' find a name.
        If Quantize Then Color = mdlColor.Quantize(Color, mdlColor.NPSColorMode.NamedColors, True, Nothing)

        For Each ColorName As String In [Enum].GetNames(GetType(System.Drawing.KnownColor))
            Dim NamedCol As Color = System.Drawing.Color.FromName(ColorName)
            ' System colours such as window or control colours are skipped because they follow the
            ' OS settings. When two names share a value, the earliest in the enumeration wins, so
            ' Aqua is returned rather than Cyan.
            If Not NamedCol.IsSystemColor Then
                If Color.R = NamedCol.R And Color.G = NamedCol.G And Color.B = NamedCol.B And Color.A = NamedCol.A Then
                    Return ColorName
                End If
            End If
        Next

        ' An empty string is returned when no non-system known colour matches all four channels.
        Return ""
    End Function
End Class

Public Class Random
    Inherits Zentavia.NPS.ColorFormatter
    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            ' Rnd gives a Single from 0 up to 1, and the product is rounded on conversion, so each
            ' channel ranges from 0 to 255 and alpha is 255.
            Me.cCol = Color.FromArgb(Rnd() * 255, Rnd() * 255, Rnd() * 255)
        End If
    End Sub

    Public Overrides Function IsValidFormat(ColorStr As String) As Boolean
        Return ColorStr.ToLower = "random"
    End Function

    Public Overrides Function ToString() As String
        ' The text is always "random", whatever cCol holds, so parsing the output again produces a
        ' new colour.
        Return "random"
    End Function
End Class

Public Class RGB
    Inherits Zentavia.NPS.ColorFormatter
    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            Dim S() As String = Split(Mid(ColorStr, 5, Len(ColorStr) - 5), ",")
            ' This parses like ARGB, but with the four-character rgb( prefix and an opaque result.
            Me.cCol = Color.FromArgb(IntFraction(S(0), 255), IntFraction(S(1), 255), IntFraction(S(2), 255))
        End If
    End Sub

    Public Overrides ReadOnly Property StringFormat As String
        Get
            Return "^rgb\([0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\)$"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("rgb({0},{1},{2})", cCol.R, cCol.G, cCol.B)
    End Function
End Class

Public Class SpacedARGB
    Inherits Zentavia.NPS.ColorFormatter
    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            Dim S() As String = Split(ColorStr, " ")
            ' The pieces are split on single spaces in the order alpha, red, green, blue. The
            ' pattern allows up to 999 per piece, but anything above 255 makes Color.FromArgb
            ' throw ArgumentException.
            Me.cCol = Color.FromArgb(CInt(S(0)), CInt(S(1)), CInt(S(2)), CInt(S(3)))
        End If
    End Sub

    Public Overrides ReadOnly Property StringFormat As String
        Get
            ' The pattern has no anchors, so it matches four space-separated numbers anywhere in
            ' the text.
            Return "\d{1,3} \d{1,3} \d{1,3} \d{1,3}"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("{0} {1} {2} {3}", cCol.A, cCol.R, cCol.G, cCol.B)
    End Function
End Class

Public Class SpacedRGB
    Inherits Zentavia.NPS.ColorFormatter
    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            Dim S() As String = Split(ColorStr, " ")
            ' This works like SpacedARGB but without alpha, so the colour comes out opaque.
            Me.cCol = Color.FromArgb(CInt(S(0)), CInt(S(1)), CInt(S(2)))
        End If
    End Sub

    Public Overrides ReadOnly Property StringFormat As String
        Get
            Return "\d{1,3} \d{1,3} \d{1,3}"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("{0} {1} {2}", cCol.R, cCol.G, cCol.B)
    End Function
End Class

Public Class Win32
    Inherits Zentavia.NPS.ColorFormatter
    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            ' CInt reads the number as an OLE colour value, which ColorTranslator.FromOle decodes
            ' with red in the low byte.
            Me.cCol = FromLegacyColor(CInt(ColorStr))
        End If
    End Sub

    Public Overrides Function IsValidFormat(ColorStr As String) As Boolean
        ' IsNumeric accepts any text that converts to a number, and CInt then rounds it.
        Return IsNumeric(ColorStr)
    End Function

    Public Overrides Function ToString() As String
        Return CStr(ToLegacyColor(cCol))
    End Function

    Private Function FromLegacyColor(Color As Integer) As Color
        Return ColorTranslator.FromOle(Color)
    End Function

    Private Function ToLegacyColor(tColor As Color) As Integer
        ' The bytes are packed as R in bits 0-7, G in 8-15 and B in 16-23, and alpha is dropped;
        ' for example, pure red gives 255 and pure blue gives 16711680.
        Return CInt(tColor.R) Or CInt(tColor.G) << 8 Or CInt(tColor.B) << 16
    End Function
End Class

Public Class YUV
    Inherits Zentavia.NPS.ColorFormatter
    Public Overrides Sub FromString(ColorStr As String)
        If IsValidFormat(ColorStr) Then
            Dim S() As String = Split(Mid(ColorStr, 5, Len(ColorStr) - 5), ",")
            ' Y is parsed with CInt as a plain integer, while U and V are read against 255.
            Me.cCol = ColorSpaces.YUV.YUVtoColor(CInt(S(0)), IntFraction(S(1), 255), IntFraction(S(2), 255))
        End If
    End Sub

    Public Overrides ReadOnly Property StringFormat As String
        Get
            Return "^yuv\([0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\,\s*[0-9]+([%]|(\.[0-9]+))?\)$"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Dim Y As Integer, U As Integer, V As Integer
        ' Y, U and V start at zero and are written out after this call, which takes them as its
        ' last three arguments.
        ColorSpaces.YUV.RGBtoYUV(cCol.R, cCol.G, cCol.B, Y, U, V)
        Return "yuv(" & Y & "," & U & "," & V & ")"
    End Function
End Class
End Namespace
