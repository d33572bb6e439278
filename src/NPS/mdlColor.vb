' Converts colors between System.Drawing.Color values and text in many notations, evaluates a
' small nested function syntax such as blend(...), alpha(...) and coalesce(...) into colors, and
' reduces colors to limited palettes. ResolveColor reads text: it recognises a function prefix,
' splits that call's top-level arguments with ReplaceCurFunctionalDelimeter, resolves each
' argument by calling itself again, and combines the results with helpers such as BlendColors,
' InvertColor or GetReadableTextColor. Any other text goes to the first formatter from
' GetAllColorFormatters that accepts it. ConvertColor works the other way, through
' GetColorFormatter. Quantize maps colors onto a color mode, and builds and caches the named-color
' palette in module fields the first time it is needed.
Imports System.Drawing
Imports Zentavia.NPS.mdlColor ' This circumvents enum needing to be within the module...
Imports Zentavia.NPS.mdlMath


Partial Public Module mdlColor

    ''' <summary>
    ''' Output notations that GetColorFormatter maps to formatter objects. Smart has no formatter of
    ''' its own: ConvertColor replaces it with HTML or CSS3_RGBA before the lookup, and
    ''' GetColorFormatter throws if it is passed Smart directly.
    ''' </summary>
    Public Enum NPSColorFormat
        DotNet
        HTML
        Hex
        SpacedRGB
        RGB 'Raw RGB
        SpacedARGB
        ARGB
        HSVNoText
        HSVWithText
        NamedColor
        Legacy
        HTMLCompact 'Short HTML
        HexCompact 'Short hex
        HSLNoText
        HSLWithText
        CSS3
        CSS3_RGBA
        CSS3_HSLA
        CSS4_HWB
        CMY
        CMYK
        YUV
        Android
        Smart
    End Enum

    ''' <summary>
    ''' Palette restrictions applied by Quantize. Undefined shares its value with TrueColor, so
    ''' Quantize handles it as TrueColor and returns the color unchanged.
    ''' </summary>
    Public Enum NPSColorMode
        TrueColor '24-bit color
        HighColor '16-bit color (R5G6B5)
        WebSafe
        Grayscale
        Bitmap 'two-colored
        NamedColors
        Indexed
        ' No mode given by the caller (frmColor.InitialColorMode): the dialog offers every mode.
        Undefined = TrueColor
    End Enum

    Public Enum NPSColorSpace
        RGB
        HSL
        Lab
        HCL
    End Enum

    ''' <summary>
    ''' Lazily built cache for the NamedColors mode of Quantize. It stays Nothing until the first
    ''' such call. GeneratePaletteForNamedColors also assigns it, and the quantizer below is built
    ''' from whatever list this holds at that moment.
    ''' </summary>
    Public NamedColors As List(Of Color) = Nothing
    Public NamedColorQuantizer As PaletteQuantizer = Nothing


    ''' <summary>
    ''' Uses the system window color as the background.
    ''' </summary>
    Public Function GetXPHoverColor(ByVal SelColor As Color, Optional Pressed As Boolean = False) As Color
        Return GetXPHoverColorEx(SelColor, SystemColors.Window, Pressed)
    End Function

    Public Function GetXPHoverColorEx(ByVal SelColor As Color, ByVal BackgroundColor As Color,
                                      Optional Pressed As Boolean = False) As Color
        '^Version of GetXPHoverColor that allows you to specify the background color
        Dim bR As Integer = BackgroundColor.R
        ' Each channel is blended on its own. The unpressed formula averages accent and
        ' background, then lifts the result by up to 50 toward white, depending on how dark the
        ' accent is. For example, accent 0 on background 255 gives 127.5 + 50 = 177.5 before
        ' clamping. The pressed formula instead adds up to 100, depending on how dark the
        ' background is, so on a white background it is just the plain average.
        Dim bG As Integer = BackgroundColor.G
        Dim bB As Integer = BackgroundColor.B
        Dim r As Integer = SelColor.R
        Dim g As Integer = SelColor.G
        Dim b As Integer = SelColor.B

        ' Red is packed into the low byte, green into the next byte and blue into the byte above
        ' that.
        Dim c As Integer
        Dim c3 As Color
        If Pressed = True Then
            c = ToBounds(((r + bR) / 2) + (100 * (255 - bR) / 255), 0, 255) +
                ToBounds(((g + bG) / 2) + (100 * (255 - bG) / 255), 0, 255) * 256 +
                ToBounds(((b + bB) / 2) + (100 * (255 - bB) / 255), 0, 255) * 65536
        Else
            c = ToBounds(((r + bR) / 2) + (100 * (255 - r) / 255 / 2), 0, 255) +
                ToBounds(((g + bG) / 2) + (100 * (255 - g) / 255 / 2), 0, 255) * 256 +
                ToBounds(((b + bB) / 2) + (100 * (255 - b) / 255 / 2), 0, 255) * 65536
        End If
        ' Color.FromArgb(Integer) reads the low byte as blue, so c3 holds red and blue swapped.
        ' Passing c3.B, c3.G, c3.R puts them back in order, and the three-argument overload makes
        ' the result fully opaque.
        c3 = Color.FromArgb(c)
        Return Color.FromArgb(c3.B, c3.G, c3.R)
    End Function

    Public Function BlendColors(ByVal Color1 As Color, ByVal Color2 As Color, Optional BlendAmount As Byte = 128) As Color
        'Blends two colors (fast) Use 128 as blendamt for perfect blend
        'Blendamount determines how strongly color1 is weighted

        Dim Color1A As Byte = Color1.A
        ' Channels are widened to Integer so that the weighted sums below cannot overflow a Byte.
        Dim Color1R As Integer = Color1.R
        Dim Color1G As Integer = Color1.G
        Dim Color1B As Integer = Color1.B
        Dim Color2A As Integer = Color2.A
        Dim Color2R As Integer = Color2.R
        Dim Color2G As Integer = Color2.G
        Dim Color2B As Integer = Color2.B

        ' When one color is fully transparent, its RGB is replaced by the other's, so only the
        ' alpha value is actually blended. Fading into transparency then keeps the visible hue
        ' instead of drifting toward the transparent color's RGB, which is usually black.
        If Color1A = 0 Then
            'Color 1 is transparent, so just paste color 2
            Color1R = Color2R
            Color1G = Color2G
            Color1B = Color2B
        ElseIf Color2A = 0 Then
            'Color 2 is transparent, so just paste color 1
            Color2R = Color1R
            Color2G = Color1G
            Color2B = Color1B
        End If

        Dim outA, outR, outG, outB As Integer
        ' Color1A is a Byte and BlendAmount is a Byte, and a Byte times a Byte stays a Byte in VB,
        ' so the CInt is needed to avoid overflow. For example, at 128 pure red blended with pure
        ' blue gives R = 255*128/255 = 128 and B = 255*127/255 = 127.
        outA = CInt((CInt(Color1A) * BlendAmount + Color2A * (255 - BlendAmount)) / 255)
        outR = CInt((Color1R * BlendAmount + Color2R * (255 - BlendAmount)) / 255)
        outG = CInt((Color1G * BlendAmount + Color2G * (255 - BlendAmount)) / 255)
        outB = CInt((Color1B * BlendAmount + Color2B * (255 - BlendAmount)) / 255)

        Return Color.FromArgb(outA, outR, outG, outB)
    End Function

    ''' <summary>
    ''' The result takes its hue from Color2 and keeps the saturation and value of Color1.
    ''' </summary>
    Public Function MatchColorHue(ByVal Color1 As Drawing.Color, ByVal Color2 As Drawing.Color) As Drawing.Color
        'Sets the hue of Color1 to Color2
        Dim Col1HSV As New Zentavia.NPS.ColorSpaces.HSV(Color1)
        Dim Col2HSV As New Zentavia.NPS.ColorSpaces.HSV(Color2)
        Return ColorSpaces.HSV.HSVtoColor(Col2HSV.Hue, Col1HSV.Saturation, Col1HSV.Value)
    End Function

    ''' <summary>
    ''' Returns an opaque color: the three-argument FromArgb drops the source alpha.
    ''' </summary>
    Public Function InvertColor(ByVal src As Color) As Color
        'Inverts color
        Return Color.FromArgb(255 - src.R, 255 - src.G, 255 - src.B)
    End Function

    ''' <summary>
    ''' Weighted sum with weights that add up to 1, so the result stays in 0-255. Pure green gives
    ''' 0.587*255 ≈ 150.
    ''' </summary>
    Public Function GetLuminance(ByVal Col As Color) As Integer
        Return CInt(Col.R * 0.299 + Col.G * 0.587 + Col.B * 0.114)
    End Function

    ''' <summary>
    ''' Bias is the luminance threshold. Passing -1 selects the default of 180. Backgrounds darker
    ''' than the threshold get white text, and all others get black.
    ''' </summary>
    Public Function GetReadableTextColor(ByVal BackColor As Color, Optional ByVal Bias As Integer = -1) As Color
        'Calculates the best font color (black or white) given a background color
        If BackColor = Color.Empty Then
            Return Color.Black
        ElseIf BackColor = Color.Transparent Then
            Return Color.Black
        End If

        Dim Luminance As Integer = CInt(BackColor.R * 0.299 + BackColor.G * 0.587 + BackColor.B * 0.114)

        If Bias = -1 Then Bias = 180

        ' Mid gray (128) is below 180 and gets white text. Yellow (255,255,0) reaches about 226
        ' and gets black text.
        If Luminance < Bias Then
            Return Color.White
        Else
            Return Color.Black
        End If
    End Function

    ''' <summary>
    ''' Writes an HTML page of 16*16*16 = 4096 swatches that shows the black or white text chosen
    ''' for each one. The file is overwritten on each run.
    ''' </summary>
    Public Sub TestReadableTextColor()
        Dim sw As New IO.StreamWriter(NPSDir("Temp", False, False) & "ResolvedColors.htm", False)

        sw.WriteLine("<html><head><style>div { float: left; margin: 0em; padding: 0.5em; }</style></head><body>")

        Dim BackColorText, TextColor As String
        For R As Integer = 0 To 16 - 1
            For G As Integer = 0 To 16 - 1
                For B As Integer = 0 To 16 - 1
                    ' Hex of 0-15 is a single digit, so each background is a three-digit shorthand
                    ' such as #A3F. It is evaluated through the readable(...) path of
                    ' ResolveColor, not by calling GetReadableTextColor directly.
                    BackColorText = "#" & Hex(R) & Hex(G) & Hex(B)
                    TextColor = "background-color: " & BackColorText & "; color: " & ConvertColor(ResolveColor("readable(" & BackColorText & ")"), NPSColorFormat.HTML)
                    sw.WriteLine("<div style=""" & TextColor & """ title=""" & BackColorText & """>Text</div>")
                Next
            Next
        Next

        sw.WriteLine("</body></html>")
        sw.Close()
    End Sub

    ''' <summary>
    ''' Approximates the color of a black body at the given Kelvin temperature using three fitted
    ''' curves. For example, 6500 K becomes 65, giving red 255, green about 99.47*ln(65) - 161.12 ≈
    ''' 254, and blue about 138.52*ln(55) - 305.04 ≈ 250.
    ''' </summary>
    Public Function TemperatureToRGB(ByVal tmpKelvin As Long) As Color
        ' Temperature must fall between 1000 and 40000 degrees
        If tmpKelvin < 1000 Then tmpKelvin = 1000
        If tmpKelvin > 40000 Then tmpKelvin = 40000

        ' All calculations require tmpKelvin \ 100, so only do the conversion once
        tmpKelvin \= 100

        ' Integer division truncates, so 6599 K and 6500 K both become 65 and produce the same
        ' color.
        Dim Red, Green, Blue As Integer

        ' Calculate Red:
        Dim dTest As Double
        ' At 6600 K and below, red is at full strength. Above that point, red falls off as a power
        ' curve of the temperature.
        If tmpKelvin <= 66 Then
            Red = 255
        Else
            ' Note: the R-squared value for this approximation is .987
            dTest = tmpKelvin - 60
            dTest = 329.698727446 * (dTest ^ -0.1332047592)
            Red = CInt(dTest)
            If Red < 0 Then Red = 0
            If Red > 255 Then Red = 255
        End If

        ' Calculate Green:
        If tmpKelvin <= 66 Then
            ' Note: the R-squared value for this approximation is .996
            dTest = tmpKelvin
            ' This logarithmic fit covers temperatures up to 6600 K. Above that, green decays as a
            ' power curve, like red.
            dTest = (99.4708025861 * Math.Log(dTest)) - 161.1195681661
            Green = CInt(dTest)
            If Green < 0 Then Green = 0
            If Green > 255 Then Green = 255
        Else
            ' Note: the R-squared value for this approximation is .987
            dTest = tmpKelvin - 60
            dTest = 288.1221695283 * (dTest ^ -0.0755148492)
            Green = CInt(dTest)
            If Green < 0 Then Green = 0
            If Green > 255 Then Green = 255
        End If

        'Calculate Blue:
        If tmpKelvin >= 66 Then
            'Full Blue
            Blue = 255
        ElseIf tmpKelvin <= 19 Then
            'No Blue
            Blue = 0
        Else
            ' Note: the R-squared value for this approximation is .998
            dTest = tmpKelvin - 10
            ' Blue is 255 at 6600 K and above, and 0 at 1900 K and below. Between those, it
            ' follows a logarithmic fit, clamped to 0-255.
            dTest = 138.5177312231 * Math.Log(dTest) - 305.0447927307
            Blue = CInt(dTest)
            If Blue < 0 Then Blue = 0
            If Blue > 255 Then Blue = 255
        End If

        Return Color.FromArgb(Red, Green, Blue)
    End Function

    ''' <summary>
    ''' Tracks the parenthesis depth and swaps the delimiter only at depth 1, which lets
    ''' ResolveColor split a function's own arguments while leaving nested calls intact. For
    ''' example, blend(rgb(1,2,3),#FFF) becomes blend(rgb(1,2,3)|#FFF). The text is scanned one
    ''' character at a time, so a delimiter longer than one character never matches.
    ''' </summary>
    Public Function ReplaceCurFunctionalDelimeter(ByVal strText As String, Optional ByVal OldDelim As String = ",", Optional ByVal NewDelim As String = "|") As String
        'Replaces separators at the first level of parentheses with new separators
        Dim ch As String
        Dim res As String = ""
        Dim inFunctional As Integer = 0
        Dim index As Integer

        For index = 1 To Len(strText)
            ch = Mid(strText, index, 1)
            Select Case ch
                Case "("
                    inFunctional += 1
                Case ")"
                    inFunctional -= 1
                Case OldDelim
                    If inFunctional = 1 Then ch = NewDelim
            End Select
            res = res & ch
        Next
        Return res
    End Function

    ''' <summary>
    ''' Builds new formatter instances on each call. The order matters: ResolveColor uses the first
    ''' formatter whose IsValidFormat accepts the string, so earlier entries take priority when
    ''' several could parse the same text. DotNet has no entry here, so it is never tried by
    ''' ResolveColor.
    ''' </summary>
    Public Function GetAllColorFormatters() As List(Of ColorFormatter)
        Return New List(Of ColorFormatter) From {
            New ColorFormatters.Hex(False),
            New ColorFormatters.Win32,
            New ColorFormatters.Android,
            New ColorFormatters.SpacedARGB,
            New ColorFormatters.SpacedRGB,
            New ColorFormatters.Grayscale,
            New ColorFormatters.CMY,
            New ColorFormatters.CMYK,
            New ColorFormatters.RGB,
            New ColorFormatters.ARGB,
            New ColorFormatters.CSS3_RGBA,
            New ColorFormatters.HSV,
            New ColorFormatters.HSL,
            New ColorFormatters.CSS3_HSLA,
            New ColorFormatters.HWB,
            New ColorFormatters.YUV,
            New ColorFormatters.HTML(False),
            New ColorFormatters.Random,
            New ColorFormatters.KnownColor
        }
    End Function

    ''' <summary>
    ''' Returns a new formatter for each call. HSVNoText, HSLNoText, Smart and any unlisted value
    ''' throw NotImplementedException, so callers must map Smart to a concrete format first, as
    ''' ConvertColor does.
    ''' </summary>
    Public Function GetColorFormatter(ByVal Format As NPSColorFormat) As ColorFormatter
        Select Case Format
            Case NPSColorFormat.DotNet : Return New ColorFormatters.DotNet
            Case NPSColorFormat.HTML : Return New ColorFormatters.HTML(False)
            Case NPSColorFormat.HTMLCompact : Return New ColorFormatters.HTML(True)
            Case NPSColorFormat.Hex : Return New ColorFormatters.Hex(False)
            Case NPSColorFormat.HexCompact : Return New ColorFormatters.Hex(True)
            Case NPSColorFormat.SpacedRGB : Return New ColorFormatters.SpacedRGB
            Case NPSColorFormat.RGB : Return New ColorFormatters.RGB
            Case NPSColorFormat.SpacedARGB : Return New ColorFormatters.SpacedARGB
            Case NPSColorFormat.ARGB : Return New ColorFormatters.ARGB
            Case NPSColorFormat.CSS3_RGBA : Return New ColorFormatters.CSS3_RGBA
            Case NPSColorFormat.HSVNoText : Throw New NotImplementedException("HSVNoText is discontinued")
            Case NPSColorFormat.HSVWithText : Return New ColorFormatters.HSV
            Case NPSColorFormat.HSLNoText : Throw New NotImplementedException("HSLNoText is discontinued")
            Case NPSColorFormat.HSLWithText : Return New ColorFormatters.HSL
            Case NPSColorFormat.CSS3_HSLA : Return New ColorFormatters.CSS3_HSLA
            Case NPSColorFormat.CSS4_HWB : Return New ColorFormatters.HWB
            Case NPSColorFormat.CMY : Return New ColorFormatters.CMY
            Case NPSColorFormat.CMYK : Return New ColorFormatters.CMYK
            Case NPSColorFormat.YUV : Return New ColorFormatters.YUV
            Case NPSColorFormat.NamedColor : Return New ColorFormatters.KnownColor
            Case NPSColorFormat.Legacy : Return New ColorFormatters.Win32
            Case NPSColorFormat.Android : Return New ColorFormatters.Android
            Case Else : Throw New NotImplementedException("No handler available for the specified color format: " & Format.ToString)
        End Select
    End Function

    Public Function ResolveColor(ByVal ColorStr As String) As Color
        ' Any runtime error skips the failing statement and carries on. A bad argument therefore
        ' usually leaves the result at Color.Empty, or leaves a local at its default value,
        ' instead of throwing to the caller.
        On Error Resume Next

        Dim rgbRes As Color
        Dim Formatters As List(Of ColorFormatter) = GetAllColorFormatters()
        ' The function name is the return variable. Branches that assign nothing return
        ' Color.Empty.
        ResolveColor = Color.Empty

        If ColorStr = "" Then
            'Save valuable CPU time if the string is empty already

        ElseIf LCase(Left(ColorStr, 6)) = "blend(" Then
            'Find color halfway in between two colors (influenced by transparency)
            '    blend(#FF0000, rgba(255, 0, 0, .5))
            'The syntax would be: blend(Color1, Color2, [0-255])
            Dim Cols() As String = Split(Mid(ReplaceCurFunctionalDelimeter(ColorStr, ","), 7, Math.Max(Len(ColorStr) - 7, 0)), "|")
            Dim blendColor1, blendColor2 As Drawing.Color
            Dim blendAmount As Integer

            ' rgbRes is never assigned, so these early returns give the default Color, which
            ' equals Color.Empty.
            If Cols.Length < 2 Then Return rgbRes
            Dim blendCol1Str As String = Trim(Cols(0))
            Dim blendCol2Str As String = Trim(Cols(1))
            Dim blendAmtStr As String = ""
            If Cols.Length > 2 Then blendAmtStr = Trim(Cols(2))

            If blendCol1Str = "" Or blendCol2Str = "" Then Return rgbRes
            ' Val of an empty string is 0, so the missing third argument is detected by the text
            ' and set to 128, an even blend. Amounts outside 0-255 fail the narrowing to Byte in
            ' BlendColors, and the result stays Empty.
            blendAmount = Val(blendAmtStr)
            If blendAmtStr = "" Then blendAmount = 128

            ' Both arguments are resolved recursively, so each can itself be any supported
            ' expression, including a nested function.
            blendColor1 = ResolveColor(blendCol1Str)
            blendColor2 = ResolveColor(blendCol2Str)
            If blendColor1 = Color.Empty Or blendColor2 = Color.Empty Then Return rgbRes

            ResolveColor = BlendColors(blendColor1, blendColor2, blendAmount)

        ElseIf LCase(Left(ColorStr, 8)) = "xphover(" Then
            'Returns hover color for a XP app. Syntax:
            '    xphover(accent, Optional pressed As boolean)
            Dim hCols() As String = Split(Mid(ReplaceCurFunctionalDelimeter(ColorStr, ","), 9, Len(ColorStr) - 9), "|")
            Dim hAccent As String = hCols(0)
            Dim hPress As Boolean = False

            ' The optional second argument goes through CBool. If the conversion fails, hPress
            ' stays False.
            If hCols.Length >= 2 Then hPress = CBool(hCols(1))
            ResolveColor = GetXPHoverColor(ResolveColor(hAccent), hPress)

        ElseIf LCase(Left(ColorStr, 6)) = "alpha(" Then
            'Syntax is alpha(alphaValue, color)
            Dim Cols() As String = Split(Mid(ReplaceCurFunctionalDelimeter(ColorStr, ","), 7, Len(ColorStr) - 7), "|")
            Dim alphaVal As Integer
            Dim colorToApply As Drawing.Color
            Dim alphaFrac As String = Trim(Cols(0))
            Dim colStr As String = Trim(Cols(1))

            If alphaFrac = "" Then alphaFrac = "255"
            If colStr = "" Then colStr = "0"

            ' alphaVal replaces only the alpha. The FromArgb(alpha, color) overload keeps the
            ' resolved color's RGB.
            alphaVal = IntFraction(alphaFrac, 255, False)
            colorToApply = ResolveColor(colStr)
            ResolveColor = Drawing.Color.FromArgb(alphaVal, colorToApply)

        ElseIf LCase(Left(ColorStr, 10)) = "hue_shift(" Then
            'Shift the hue of a given color
            Dim Cols() As String = Split(Mid(ReplaceCurFunctionalDelimeter(ColorStr, ","), 11, Len(ColorStr) - 11), "|")
            Dim hueVariance As Integer
            Dim colorToApply As Drawing.Color
            Dim vari As String = Trim(Cols(0))
            Dim cAppStr As String = Trim(Cols(1))

            If vari = "" Then vari = "0"
            If cAppStr = "" Then cAppStr = "0"

            colorToApply = ResolveColor(cAppStr)
            ' A non-numeric shift makes Parse fail, which leaves hueVariance at 0 and returns the
            ' color unchanged.
            hueVariance = Int32.Parse(vari)

            Dim hsv As New ColorSpaces.HSV(colorToApply)
            ' Adding 360 before Mod maps shifts from -360 upward into 0-359. For example, -30
            ' becomes 330.
            hsv.Hue += (hueVariance + 360) Mod 360
            ResolveColor = hsv.ToColor

        ElseIf LCase(Left(ColorStr, 8)) = "lighten(" Then
            ' lighten(frac, color)
            Dim Cols() As String = Split(Mid(ReplaceCurFunctionalDelimeter(ColorStr, ","), 9, Len(ColorStr) - 9), "|")
            Dim adjustAmt As Integer
            Dim colorToApply As Drawing.Color
            Dim frac As String = Trim(Cols(0))
            Dim cAppStr As String = Trim(Cols(1))

            If frac = "" Then frac = "0"
            If cAppStr = "" Then cAppStr = "0"

            colorToApply = ResolveColor(cAppStr)
            ' The fraction is scaled against 255 and added to the HSL lightness. The HSL type
            ' decides how values above its range are handled.
            adjustAmt = IntFraction(frac, 255, False)
            Dim hsl As New ColorSpaces.HSL(colorToApply)
            hsl.Lightness += adjustAmt
            ResolveColor = hsl.ToColor

        ElseIf LCase(Left(ColorStr, 10)) = "match_hue(" Then
            'Match_hue determines the hue of one color and applies it to another, with saturation and luminance preserved
            Dim Cols() As String = Split(Mid(ReplaceCurFunctionalDelimeter(ColorStr, ","), 11, Len(ColorStr) - 11), "|")
            Dim applyVal, toApply As Drawing.Color
            Dim appStr As String = Trim(Cols(0))
            Dim toAppStr As String = Trim(Cols(1))

            If appStr = "" Then appStr = "0"
            If toAppStr = "" Then toAppStr = "0"

            ' match_hue(a, b) keeps the saturation and value of a and takes its hue from b, which
            ' follows the argument order of MatchColorHue.
            applyVal = ResolveColor(appStr)
            toApply = ResolveColor(toAppStr)
            ResolveColor = MatchColorHue(applyVal, toApply)

        ElseIf LCase(Left(ColorStr, 7)) = "invert(" Then
            'Return the inverse of the color given
            Dim Cols() As String = Split(Mid(ReplaceCurFunctionalDelimeter(ColorStr, ","), 8, Len(ColorStr) - 8), "|")
            Dim toInv As Drawing.Color
            Dim toInvAS As String = Trim(Cols(0))

            If toInvAS = "" Then toInvAS = "0"
            toInv = ResolveColor(toInvAS)
            ResolveColor = InvertColor(toInv)

        ElseIf LCase(Left(ColorStr, 9)) = "readable(" Then
            'Given a backdrop of the color provided, ensure text is readable with a white or black text
            Dim Cols() As String = Split(Mid(ReplaceCurFunctionalDelimeter(ColorStr, ","), 10, ToLBound(Len(ColorStr) - 10, 0)), "|")
            Dim backColor As Drawing.Color
            Dim bacStr As String = Trim(Cols(0))

            If bacStr = "" Then bacStr = "0"
            backColor = ResolveColor(bacStr)
            ResolveColor = GetReadableTextColor(backColor)

        ElseIf LCase(Left(ColorStr, 9)) = "coalesce(" Then
            'The idea here is If the resolution of color1 returns an Empty property, then return Color2 instead
            Dim Cols() As String = Split(Mid(ReplaceCurFunctionalDelimeter(ColorStr, ","), 10, ToLBound(Len(ColorStr) - 10, 0)), "|")
            Dim color1, color2 As Drawing.Color
            Dim col1Str As String = Trim(Cols(0))
            Dim col2Str As String = ""
            If Cols.Length > 1 Then col2Str = Trim(Cols(1))

            ' A missing argument is replaced by the text "empty", which then goes through the
            ' formatter chain like any other text. If no formatter accepts it, it resolves to
            ' Color.Empty.
            If col1Str = "" Then col1Str = "empty"
            If col2Str = "" Then col2Str = "empty"

            ' The second color is resolved only when the first one comes out Empty, so a fallback
            ' expression is never evaluated unless it is needed.
            color1 = ResolveColor(col1Str)
            If color1 = Color.Empty Then
                color2 = ResolveColor(col2Str)
                ResolveColor = color2
            Else
                ResolveColor = color1
            End If

        ElseIf ColorStr.ToLower() = "aerobase" Then
            'Color matches whatever aero color the user is using
            Dim dwmKey = My.Computer.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\DWM")
            Dim cc = dwmKey.GetValue("ColorizationColor")
            dwmKey.Close()

            'Appears the colors are set as ARGB, so if alpha isn't set, then ARGB will be negative
            'This is the default
            If cc IsNot Nothing Then
                ' ORing with &HFF000000 forces full alpha, whatever alpha the stored value
                ' carried.
                ResolveColor = System.Drawing.Color.FromArgb(Integer.Parse(cc) Or &HFF000000)
            Else
                ' If the registry value is missing, the system active-caption color is used
                ' instead.
                ResolveColor = System.Drawing.SystemColors.ActiveCaption
            End If

        Else
            ' For plain color text, the first formatter that accepts the string parses it. If none
            ' accepts it, the result stays Empty.
            For Each fmt As ColorFormatter In Formatters
                If fmt.IsValidFormat(ColorStr) Then
                    fmt.FromString(ColorStr)
                    ResolveColor = fmt.ToColor
                    Exit For
                End If
            Next
        End If
    End Function

    Public Function ConvertColor(ByVal Color As Color, Optional Format As NPSColorFormat = NPSColorFormat.ARGB) As String
        ' Smart picks the format by alpha. Opaque colors use HTML notation, fully transparent ones
        ' return the literal word Transparent, and anything in between, for example alpha 128,
        ' uses CSS3 rgba notation.
        If Format = NPSColorFormat.Smart Then
            If Color.A = 255 Then
                Format = NPSColorFormat.HTML
            ElseIf Color.A = 0 Then
                Return "Transparent"
            Else
                Format = NPSColorFormat.CSS3_RGBA
            End If
        End If

        ' A new formatter is loaded with the color and then rendered as text.
        Dim f As ColorFormatter = GetColorFormatter(Format)
        f.FromColor(Color)
        ConvertColor = f.ToString
    End Function

    ''' <summary>
    ''' String-keyed overload. The keys are matched with case sensitivity, so Hrrggbb and Hrgb must
    ''' keep their capital H. An unknown key returns an empty string.
    ''' </summary>
    Public Function ConvertColor(ByVal Color As Color, ByVal Format As String) As String
        Select Case Format
            Case "weboptimized", ""
                ' A color name is preferred when one exists. Otherwise opaque colors use the short
                ' HTML form, and translucent ones use CSS3 rgba.
                Dim name = Zentavia.NPS.ColorFormatters.KnownColor.GetColorName(Color, False)  ' Try color names first
                If name = "" Then
                    If Color.A = 255 Then
                        name = ConvertColor(Color, NPSColorFormat.HTMLCompact)  ' Then HTML
                    Else
                        name = ConvertColor(Color, NPSColorFormat.CSS3_RGBA)  ' Then CSS3_RGBA
                    End If
                End If
                Return name

            Case "#rrggbb"
                ConvertColor = ConvertColor(Color, NPSColorFormat.HTML)

            Case "#rgb"
                ConvertColor = ConvertColor(Color, NPSColorFormat.HTMLCompact)

            Case "Hrrggbb"
                ConvertColor = ConvertColor(Color, NPSColorFormat.Hex)

            Case "Hrgb"
                ConvertColor = ConvertColor(Color, NPSColorFormat.HexCompact)

            Case "rgba"
                ConvertColor = ConvertColor(Color, NPSColorFormat.CSS3_RGBA)

            Case "hsla"
                ConvertColor = ConvertColor(Color, NPSColorFormat.CSS3_HSLA)

            Case "named"
                ConvertColor = ConvertColor(Color, NPSColorFormat.NamedColor)

            Case "spacedrgb"
                ConvertColor = ConvertColor(Color, NPSColorFormat.SpacedRGB)

            Case "rgb"
                ConvertColor = ConvertColor(Color, NPSColorFormat.RGB)

            Case "argb"
                ConvertColor = ConvertColor(Color, NPSColorFormat.ARGB)

            Case "cmy"
                ConvertColor = ConvertColor(Color, NPSColorFormat.CMY)

            Case "cmyk"
                ConvertColor = ConvertColor(Color, NPSColorFormat.CMYK)

            Case "hsv"
                ConvertColor = ConvertColor(Color, NPSColorFormat.HSVWithText)

            Case "hsl"
                ConvertColor = ConvertColor(Color, NPSColorFormat.HSLWithText)

            Case "hwb"
                ConvertColor = ConvertColor(Color, NPSColorFormat.CSS4_HWB)

            Case "yuv"
                ConvertColor = ConvertColor(Color, NPSColorFormat.YUV)

            Case "legacy"
                ConvertColor = ConvertColor(Color, NPSColorFormat.Legacy)

            Case "android"
                ConvertColor = ConvertColor(Color, NPSColorFormat.Android)

            Case Else
                ConvertColor = ""
        End Select
    End Function

    ''' <summary>
    ''' Colors that are mostly transparent (alpha under 128) become Transparent. All others become
    ''' opaque, because the three-argument FromArgb drops alpha.
    ''' </summary>
    Public Function WebSafe(ByVal Color As Color) As Color
        If Color.A < 128 Then Return Color.Transparent

        Return Color.FromArgb(WebSafeCutoff(Color.R), WebSafeCutoff(Color.G), WebSafeCutoff(Color.B))
    End Function

    ''' <summary>
    ''' Snaps a channel to one of the six multiples of 51 used by the web-safe palette. For example,
    ''' 43 gives 0, 44 gives 51 and 100 gives 102.
    ''' </summary>
    Public Function WebSafeCutoff(ByVal Value As Integer) As Integer
        If Value < 44 Then
            Return 0
        ElseIf Value < 86 Then
            Return 51
        ElseIf Value < 128 Then
            Return 102
        ElseIf Value < 170 Then
            Return 153
        ElseIf Value < 212 Then
            Return 204
        Else
            Return 255
        End If
    End Function

    ''' <summary>
    ''' Keeps the top BitDepth bits of an 8-bit channel. If the lowest kept bit is 1, the dropped
    ''' low bits are filled with ones. With BitDepth 5, the mask is (255&lt;&lt;3) And 255 = 248, so
    ''' 200 becomes 200 Or 7 = 207, while 100 becomes 96.
    ''' </summary>
    Public Function ClipBits(Value As Integer, BitDepth As Integer) As Integer
        If Value > 255 Then Throw New ArgumentException("Value must be between 0 and 255")
        Dim Mask As Integer = (255 << (8 - BitDepth)) And 255
        Value = (Value And Mask)
        ' The masked Integer is used as a condition, so any nonzero value counts as True.
        If (Value And (1 << (8 - BitDepth))) Then Value = (Value Or (255 - Mask))
        Return Value
    End Function

    ''' <summary>
    ''' Maps a color into the given mode. NamedColors and Indexed return the quantizer's match
    ''' directly, so the AllowAlpha handling at the end does not apply to them.
    ''' </summary>
    Public Function Quantize(ByVal Color As Color, ByVal Mode As NPSColorMode,
                             Optional AllowAlpha As Boolean = True, Optional IndexedQuantizer As PaletteQuantizer = Nothing) As Color
        Dim result As Color
        Select Case Mode
            Case NPSColorMode.TrueColor
                result = Color
            Case NPSColorMode.HighColor
                ' R5G6B5 keeps five bits of red and blue and six of green. Alpha is passed through
                ' unchanged.
                result = Color.FromArgb(Color.A, ClipBits(Color.R, 5), ClipBits(Color.G, 6), ClipBits(Color.B, 5))
            Case NPSColorMode.NamedColors
                ' The palette and its quantizer are built on first use and then shared by every
                ' later call through the module fields.
                If NamedColors Is Nothing Then NamedColors = GeneratePaletteForNamedColors()
                If NamedColorQuantizer Is Nothing Then NamedColorQuantizer = New PaletteQuantizer(NamedColors)
                Return NamedColorQuantizer.FindNearestColor(Color)
            Case NPSColorMode.WebSafe
                result = WebSafe(Color)
            Case NPSColorMode.Grayscale
                ' The CInt on the first channel promotes the whole sum to Integer. Without it,
                ' three Bytes would overflow, since white sums to 765.
                Dim Avg As Integer = ((CInt(Color.R) + Color.G + Color.B) \ 3)
                result = Color.FromArgb(Color.A, Avg, Avg, Avg)
            Case NPSColorMode.Bitmap 'two-colored
                Dim Avg As Integer = ((CInt(Color.R) + Color.G + Color.B) \ 3)
                ' The average of the channels is compared with the midpoint. An average of 128 or
                ' more gives white, and anything below gives black.
                If Avg > 127 Then
                    result = Color.White
                Else
                    result = Color.Black
                End If
            Case NPSColorMode.Indexed
                'Quantizer MUST be specified in Indexed mode
                If IndexedQuantizer Is Nothing Then
                    ' Stops in an attached debugger before throwing, so the calling code can be
                    ' inspected.
                    Debugger.Break()
                    Throw New ArgumentException("Quantizer object is required in Indexed mode")
                End If
                Return IndexedQuantizer.FindNearestColor(Color)
        End Select
        ' With AllowAlpha off, the result is made fully opaque and its RGB is kept.
        If AllowAlpha = True Then
            Return result
        Else
            Return Drawing.Color.FromArgb(255, result)
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the palette on each call and assigns it to the module field as well as returning
    ''' it. Transparent is not a system color, so it is included.
    ''' </summary>
    Public Function GeneratePaletteForNamedColors() As List(Of Color)
        NamedColors = New List(Of Color)
        Dim knownColorNames As String() = System.Enum.GetNames(GetType(Drawing.KnownColor))
        For i As Integer = 0 To knownColorNames.Length - 1
            Dim thisColor As Color = Drawing.Color.FromName(knownColorNames(i))
            'Don't include system colors
            If Not thisColor.IsSystemColor Then
                NamedColors.Add(thisColor)
            End If
        Next
        Return NamedColors
    End Function
End Module
