' Builds a menu of built-in image filters and applies those filters to bitmaps.
' LoadInternalFilterMenus fills InternalFiltersMenu with one item per filter. Each item is tagged
' with an NPSInternalFilter value and wired to SOGlobalInternalFilterClickHandler, which checks
' the clicked item and passes the click on to CurrentSOForm. ApplyInternalFilter walks a Bitmap
' pixel by pixel. It asks IsMultipass and GetPadding how to treat the circle mask and the border,
' computes each filter's channels from NPSInternalFilterArgs, and writes the result back into the
' same bitmap. A separate group of blur routines works on FastBitmap byte buffers: BoxBlur uses a
' summed-area table, while BoxBlurO and GaussianBlur make a horizontal then a vertical pass
' through BlurPixel.
Imports KGySoft.Drawing
Imports System.Windows.Forms

Imports Zentavia.NPS.PyriteExtensionRunner

Public Module mdlInternalFilters
    ''' <summary>
    ''' Root item that every filter entry and separator is added under;
    ''' SOGlobalInternalFilterClickHandler walks its DropDownItems to move the check mark, so
    ''' entries must live here to take part in that.
    ''' </summary>
    Public InternalFiltersMenu As New ToolStripMenuItem

    ''' <summary>
    ''' Adds the entries in four groups split by separators. Each call appends new items to
    ''' InternalFiltersMenu, so calling it twice lists every filter twice. Diffuse and MaskColorize
    ''' exist in the enum but get no entry here.
    ''' </summary>
    Public Sub LoadInternalFilterMenus()
        AddFilterMenu("Black And White", NPSInternalFilter.BlackAndWhite)
        AddFilterMenu("Two-Tone", NPSInternalFilter.TwoTone)
        AddFilterMenu("Invert Colors", NPSInternalFilter.Invert)
        AddFilterMenu("Brighten", NPSInternalFilter.Brighten)
        AddFilterMenu("Darken", NPSInternalFilter.Darken)
        AddFilterMenu("Highlight", NPSInternalFilter.Highlight)
        AddFilterMenu("Smoke", NPSInternalFilter.Smoke)
        AddFilterMenu("Grayscale", NPSInternalFilter.Grayscale)
        AddFilterMenu("Desaturate", NPSInternalFilter.Desaturate)
        AddFilterMenu("Swap Color", NPSInternalFilter.ColorSwap)
        AddFilterMenu("Red Eye Removal", NPSInternalFilter.RedEyeRemoval)
        AddFilterMenu("Set Transparent Color", NPSInternalFilter.SetTransparentColor)
        AddFilterMenu("Color to Alpha", NPSInternalFilter.ColorToAlpha)
        AddFilterMenu("Opacify", NPSInternalFilter.Opacify)

        AddFilterSeparator()

        AddFilterMenu("Blur", NPSInternalFilter.Blur)
        AddFilterMenu("Emboss", NPSInternalFilter.Emboss)
        AddFilterMenu("Sharpen", NPSInternalFilter.Sharpen)
        AddFilterMenu("Waves", NPSInternalFilter.Wave)
        AddFilterMenu("Base RGB", NPSInternalFilter.BaseRGB)
        AddFilterMenu("Recolor", NPSInternalFilter.Recolor)
        AddFilterMenu("Noise", NPSInternalFilter.Noise)
        AddFilterMenu("Speckle", NPSInternalFilter.Speckle)
        AddFilterMenu("Solarize", NPSInternalFilter.Solarize)
        AddFilterMenu("Posterize", NPSInternalFilter.Posterize)
        AddFilterMenu("Graphic Pen", NPSInternalFilter.GraphicPen)
        AddFilterMenu("Frosted Glass", NPSInternalFilter.FrostedGlass)
        AddFilterMenu("Rain", NPSInternalFilter.Rain)
        AddFilterMenu("Plaid", NPSInternalFilter.Plaid)

        AddFilterSeparator()

        AddFilterMenu("Bitwise AND", NPSInternalFilter.BitwiseAND)
        AddFilterMenu("Bitwise OR", NPSInternalFilter.BitwiseOR)
        AddFilterMenu("Bitwise XOR", NPSInternalFilter.BitwiseXOR)
        AddFilterMenu("Bitwise EQV", NPSInternalFilter.BitwiseEQV)
        AddFilterMenu("Bitwise Color IMP Image", NPSInternalFilter.BitwiseIMP1)
        AddFilterMenu("Bitwise Image IMP Color", NPSInternalFilter.BitwiseIMP2)

        AddFilterSeparator()

        AddFilterMenu("Color Addition", NPSInternalFilter.Addition)
        AddFilterMenu("Color Subtraction", NPSInternalFilter.Subtraction)
        AddFilterMenu("Color Multiplication", NPSInternalFilter.Multiplication)

    End Sub
    ''' <summary>
    ''' Separators share the DropDownItems collection with the filter entries; the click handler
    ''' skips them through its TypeOf ToolStripMenuItem test.
    ''' </summary>
    Public Sub AddFilterSeparator()
        Dim NewSep As New ToolStripSeparator
        InternalFiltersMenu.DropDownItems.Add(NewSep)
    End Sub
    ''' <summary>
    ''' Text is only the caption. The Tag carries the NPSInternalFilter value, so whoever handles
    ''' the click can get the filter from the sender's Tag without depending on the caption.
    ''' </summary>
    Public Sub AddFilterMenu(Text As String, FilterID As NPSInternalFilter)
        Dim NewMenu As New ToolStripMenuItem
        NewMenu.Text = Text
        NewMenu.Tag = FilterID

        ' Every entry shares one handler, which tells the entries apart only by comparing each
        ' item against sender.
        AddHandler NewMenu.Click, AddressOf SOGlobalInternalFilterClickHandler

        InternalFiltersMenu.DropDownItems.Add(NewMenu)

    End Sub

    ''' <summary>
    ''' Every FilterID currently falls through to Case Else, and ParameterNames is never assigned,
    ''' so the function returns Nothing for every filter.
    ''' </summary>
    Public Function ReturnFilterParameterNames(FilterID As NPSInternalFilter) As String()
        Dim ParameterNames As String()
        Select Case FilterID


            Case Else
                ReturnFilterParameterNames = Nothing
        End Select

        Return ParameterNames
    End Function

    ''' <summary>
    ''' Values are implicit and follow declaration order from 0, so inserting a member in the middle
    ''' shifts the numeric value of every later member. The menu order in LoadInternalFilterMenus is
    ''' independent of this order.
    ''' </summary>
    Enum NPSInternalFilter
        BlackAndWhite
        Invert
        Brighten
        Highlight
        Darken
        Smoke
        Diffuse
        Blur
        Emboss
        Grayscale
        Desaturate
        ColorSwap
        RedEyeRemoval
        Sharpen
        Wave
        BaseRGB
        Recolor
        Noise
        Speckle
        Solarize
        Posterize
        TwoTone
        GraphicPen
        FrostedGlass
        Rain
        BitwiseAND
        BitwiseOR
        BitwiseXOR
        BitwiseEQV
        BitwiseIMP1
        BitwiseIMP2
        Plaid
        SetTransparentColor
        ColorToAlpha
        MaskColorize
        Addition
        Subtraction
        Multiplication
        Opacify
    End Enum
    ''' <summary>
    ''' Chooses how BlurPixel fills kernel samples that fall outside the image. Every blur routine
    ''' shown here passes Ignore.
    ''' </summary>
    Private Enum NPSExtensionEdgeFillMode
        Ignore
        OutermostColor
        Reflection
        Transparency
    End Enum
    ''' <summary>
    ''' Holds the settings ApplyInternalFilter reads. A filter uses only the fields it needs; the
    ''' others are ignored.
    ''' </summary>
    Public Class NPSInternalFilterArgs
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Sets all four fields at once; the parameterless constructor keeps the defaults below.
        ''' </summary>
        Public Sub New(ForeColor As Color, BackColor As Color, Threshold As Integer, BrightenAmount As Integer)
            Me.ForeColor = ForeColor
            Me.BackColor = BackColor
            Me.Threshold = Threshold
            Me.BrightenAmount = BrightenAmount
        End Sub

        ''' <summary>
        ''' Used as the dark colour in TwoTone, the replacement in ColorSwap, the fill in
        ''' MaskColorize, and the operand of the bitwise and arithmetic filters.
        ''' </summary>
        Public ForeColor As Color = Color.Black
        ''' <summary>
        ''' Used as the light colour in TwoTone, the colour to match in ColorSwap and
        ''' SetTransparentColor, and the background to remove in ColorToAlpha.
        ''' </summary>
        Public BackColor As Color = Color.White
        ''' <summary>
        ''' Compared with a strict &gt; against an average grey in BlackAndWhite, TwoTone and
        ''' GraphicPen. With 127, grey 127 goes to the dark side and 128 to the light side.
        ''' </summary>
        Public Threshold As Integer = 127
        ''' <summary>
        ''' Added to each channel by Brighten and subtracted by Darken; results beyond 0..255 are
        ''' left to the bounds step in ApplyInternalFilter.
        ''' </summary>
        Public BrightenAmount As Integer = 32
    End Class
    ''' <summary>
    ''' Its only use here is Round mode in ApplyInternalFilter. When this returns False, pixels
    ''' outside the circle are made transparent; when it returns True, they are left untouched.
    ''' Filters without a case, such as Blur, Plaid and MaskColorize, reach Case Else and count as
    ''' multipass.
    ''' </summary>
    Public Function IsMultipass(FilterID As NPSInternalFilter) As Boolean

        Select Case FilterID
            Case NPSInternalFilter.BlackAndWhite
                Return True

            Case NPSInternalFilter.Invert
                Return False

            Case NPSInternalFilter.Brighten
                Return False

            Case NPSInternalFilter.Highlight
                Return True

            Case NPSInternalFilter.Darken
                Return False

            Case NPSInternalFilter.Smoke
                Return True

            Case NPSInternalFilter.Diffuse
                Return True

            Case NPSInternalFilter.Emboss
                Return False

            Case NPSInternalFilter.Grayscale
                Return True

            Case NPSInternalFilter.Desaturate
                Return True

            Case NPSInternalFilter.ColorSwap
                Return True

            Case NPSInternalFilter.Sharpen
                Return True

            Case NPSInternalFilter.Wave
                Return False

            Case NPSInternalFilter.BaseRGB
                Return True

            Case NPSInternalFilter.Recolor
                Return False

            Case NPSInternalFilter.Noise
                Return True

            Case NPSInternalFilter.Speckle
                Return False

            Case NPSInternalFilter.Solarize
                Return False

            Case NPSInternalFilter.Posterize
                Return False

            Case NPSInternalFilter.TwoTone
                Return False

            Case NPSInternalFilter.GraphicPen
                Return False

            Case NPSInternalFilter.FrostedGlass
                Return False

            Case NPSInternalFilter.Rain
                Return True

            Case NPSInternalFilter.BitwiseAND
                Return False

            Case NPSInternalFilter.BitwiseOR
                Return False

            Case NPSInternalFilter.BitwiseXOR
                Return False
            Case NPSInternalFilter.BitwiseEQV
                Return False
            Case NPSInternalFilter.BitwiseIMP1
                Return False
            Case NPSInternalFilter.BitwiseIMP2
                Return False


            Case NPSInternalFilter.Addition
                Return True

            Case NPSInternalFilter.Subtraction
                Return True

            Case NPSInternalFilter.Multiplication
                Return True


            Case NPSInternalFilter.SetTransparentColor
                Return True

            Case NPSInternalFilter.ColorToAlpha
                Return False

            Case NPSInternalFilter.Opacify
                Return True

            Case Else
                Return True

        End Select
    End Function

    ''' <summary>
    ''' Number of pixels skipped on every side by ApplyInternalFilter. Blur needs 1 so its x±1, y±1
    ''' reads stay inside the bitmap. Every other filter gets 0 and must keep its own reads in
    ''' range.
    ''' </summary>
    Public Function GetPadding(FilterID As NPSInternalFilter) As Integer
        Select Case FilterID
            Case NPSInternalFilter.Blur
                Return 1

            Case NPSInternalFilter.Wave
                Return 4

            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Edits pBitmap in place with GetPixel and SetPixel, row by row, top to bottom. Filters that
    ''' read neighbours therefore see already-filtered pixels above and to the left and original
    ''' pixels below and to the right. Every channel is put through ToBounds before Color.FromArgb
    ''' builds the output colour.
    ''' </summary>
    Public Sub ApplyInternalFilter(ByRef pBitmap As Bitmap, FilterID As NPSInternalFilter, FilterArgs As NPSInternalFilterArgs, Optional Round As Boolean = False)

        Dim x As Integer, y As Integer
        Dim mColor As Color
        Dim pAlpha As Integer, pRed As Integer, pGreen As Integer, pBlue As Integer
        Dim PixelMoved As Boolean

        ' Reseeds Rnd from the system timer, so the random filters (Diffuse, Plaid, Noise,
        ' Speckle, GraphicPen, FrostedGlass, Rain) give a different result on each call.
        Randomize()

        Dim MultiPass As Boolean = IsMultipass(FilterID)
        Dim Padding As Integer = GetPadding(FilterID)

        ' Skips the whole image when the padding leaves no row or column to visit. For example, a
        ' 1-pixel-wide bitmap with Blur gives 1 - 1 - 1 = -1.
        If pBitmap.Height - 1 - Padding >= 0 And
            pBitmap.Width - 1 - Padding >= 0 Then

            ' Both loops start at Padding and stop Padding short of the far edge. With Padding 1
            ' on a 10×10 image, only x and y from 1 to 8 are visited.
            For y = 0 + Padding To pBitmap.Height - 1 - Padding Step 1
                For x = 0 + Padding To pBitmap.Width - 1 - Padding Step 1

                    ' The circle is centred at (Width/2, Width/2) with radius Width/2. On a
                    ' 100×100 image, (0,0) gives 2500 + 2500 = 5000 > 2500 and is outside.
                    If Round = True Then
                        ' If in Circle.
                        If Math.Pow(x - (pBitmap.Width / 2), 2) + Math.Pow(y - (pBitmap.Width / 2), 2) <= Math.Pow(pBitmap.Width / 2, 2) Then
                        Else
                            ' Only single-pass filters clear the outside pixels; multipass ones
                            ' leave them as they were. Continue For also skips the write-back at
                            ' the bottom of the loop.
                            If (Not MultiPass) Then pBitmap.SetPixel(x, y, Color.Transparent)
                            Continue For
                            ' Exit process if not in circle.
                        End If
                    End If

                    ' mColor keeps the unmodified pixel. The bitwise IMP filters and the
                    ' arithmetic filters read their input from mColor rather than from the
                    ' p-variables.
                    mColor = pBitmap.GetPixel(x, y)
                    pAlpha = mColor.A
                    pRed = mColor.R
                    pGreen = mColor.G
                    pBlue = mColor.B
                    ' PixelMoved is set only by Wave, which writes a different pixel. When it is True,
                    ' the write-back at the end is suppressed so the current pixel keeps its
                    ' colour.
                    PixelMoved = False

#Disable Warning CA1416 ' Platform compatibility
                    Select Case FilterID

                        'BASIC FILTERS (Looping through 1 by 1 does just fine.)
                        'Start------------------------------------
                        Case NPSInternalFilter.BlackAndWhite
                            ' Averages the three channels and maps the result to pure white or
                            ' pure black. For example, (200,100,30) averages 110, which is not
                            ' above 127, so the pixel becomes black. Alpha is kept.
                            Dim Temp As Integer = IIf(CInt((pRed + pGreen + pBlue) / 3) > FilterArgs.Threshold, 255, 0)
                            pRed = Temp
                            pGreen = Temp
                            pBlue = Temp

                        Case NPSInternalFilter.Invert
                            pRed = 255 - pRed
                            pGreen = 255 - pGreen
                            pBlue = 255 - pBlue

                        Case NPSInternalFilter.Brighten
                            ' A pixel at 250 with the default amount of 32 reaches 282 here; only
                            ' the later bounds step brings it back into range.
                            pRed += FilterArgs.BrightenAmount
                            pGreen += FilterArgs.BrightenAmount
                            pBlue += FilterArgs.BrightenAmount
                        Case NPSInternalFilter.Highlight
                            ' Shifts each channel up by exactly one level, independent of
                            ' BrightenAmount; Smoke below is the matching one-level shift down.
                            pRed += 1
                            pGreen += 1
                            pBlue += 1

                        Case NPSInternalFilter.Darken
                            pRed -= FilterArgs.BrightenAmount
                            pGreen -= FilterArgs.BrightenAmount
                            pBlue -= FilterArgs.BrightenAmount

                        Case NPSInternalFilter.Smoke
                            pRed -= 1
                            pGreen -= 1
                            pBlue -= 1


                        Case NPSInternalFilter.Diffuse
                            ' Clamps the sampling centre to 2..Width-3 and 2..Height-3 so the
                            ' negative offsets below never index outside the bitmap.
                            Dim a, b As Integer
                            a = x
                            b = y
                            If a - 2 < 0 Then a = 2
                            If b - 2 < 0 Then b = 2
                            If a + 3 > pBitmap.Width Then a = pBitmap.Width - 3
                            If b + 3 > pBitmap.Height Then b = pBitmap.Height - 3

                            Dim Offset As Single
                            Offset = 2

                            ' Red, green and blue come from different nearby pixels. Int(Rnd() * 2
                            ' - 2) yields -2 or -1, so samples sit one or two pixels above or to
                            ' the left of the clamped centre.
                            pRed = pBitmap.GetPixel(a, b + Int(Rnd() * Offset - 2)).R
                            pGreen = pBitmap.GetPixel(a + Int(Rnd() * Offset - 2), b).G
                            pBlue = pBitmap.GetPixel(a + Int(Rnd() * Offset) - 2, b + Int(Rnd() * Offset - 2)).B

                        'Start of custom filters.
                        'Custom filters can reference neighboring pixels.
                        'Padding must be placed on image first.
                        Case NPSInternalFilter.Blur
                            ' Reads the eight neighbours of (x, y); the Padding of 1 from
                            ' GetPadding keeps x-1 and x+1 inside the bitmap.
                            Dim tc1 As Color = pBitmap.GetPixel(x - 1, y - 1)
                            Dim tc2 As Color = pBitmap.GetPixel(x, y - 1)
                            Dim tc3 As Color = pBitmap.GetPixel(x + 1, y - 1)
                            Dim tc4 As Color = pBitmap.GetPixel(x - 1, y)
                            Dim tc6 As Color = pBitmap.GetPixel(x + 1, y)
                            Dim tc7 As Color = pBitmap.GetPixel(x - 1, y + 1)
                            Dim tc8 As Color = pBitmap.GetPixel(x, y + 1)
                            Dim tc9 As Color = pBitmap.GetPixel(x + 1, y + 1)

                            ' CInt on the first term makes the sum Integer, so nine values of up
                            ' to 255 (2295 at most) cannot overflow Byte arithmetic. Dividing by 9
                            ' gives a Double that is rounded to the nearest integer on assignment.
                            pRed = (CInt(tc1.R) + tc2.R + tc3.R + tc4.R + pRed + tc6.R + tc7.R + tc8.R + tc9.R) / 9
                            pGreen = (CInt(tc1.G) + tc2.G + tc3.G + tc4.G + pGreen + tc6.G + tc7.G + tc8.G + tc9.G) / 9
                            pBlue = (CInt(tc1.B) + tc2.B + tc3.B + tc4.B + pBlue + tc6.B + tc7.B + tc8.B + tc9.B) / 9

                        Case NPSInternalFilter.Plaid
                            Dim ro1, ro2, ro3, ro4 As Integer
                            ' Int(Rnd() * 2) - 2 gives -2 or -1, so each channel is taken from a
                            ' pixel one or two steps up and/or left, each offset drawn separately.
                            ro1 = x + Int(Rnd() * 2) - 2
                            ro2 = y + Int(Rnd() * 2) - 2
                            ro3 = x + Int(Rnd() * 2) - 2
                            ro4 = y + Int(Rnd() * 2) - 2

                            ro1 = ToBounds(ro1, 0, pBitmap.Width - 1)
                            ro2 = ToBounds(ro2, 0, pBitmap.Height - 1)
                            ro3 = ToBounds(ro3, 0, pBitmap.Width - 1)
                            ro4 = ToBounds(ro4, 0, pBitmap.Height - 1)
                            ' Red shifts only horizontally, green only vertically, and blue
                            ' diagonally, which produces crossing streaks.
                            pRed = pBitmap.GetPixel(ro1, y).R
                            pGreen = pBitmap.GetPixel(x, ro2).G
                            pBlue = pBitmap.GetPixel(ro3, ro4).B

                            If ro1 < 0 Or ro3 < 0 Or ro2 < 0 Or ro4 < 0 Then
                                pAlpha = 0
                            ElseIf ro1 > pBitmap.Width - 1 Or ro3 > pBitmap.Width - 1 Or ro2 > pBitmap.Height - 1 Or ro4 > pBitmap.Height - 1 Then
                                pAlpha = 0
                            End If
                        Case NPSInternalFilter.Emboss
                            ' The neighbour at (x+1, y+1) is clamped to the last row and column,
                            ' so the bottom-right edge samples itself. That neighbour has not yet
                            ' been rewritten in this pass.
                            Dim OppositeColor As Color = pBitmap.GetPixel(ToBounds(x + 1, 0, pBitmap.Width - 1), ToBounds(y + 1, 0, pBitmap.Height - 1))

                            ' Averages the inverted pixel with its diagonal neighbour. For
                            ' example, pRed 100 and a neighbour red of 100 give (155 + 100) / 2 =
                            ' 127.5, which rounds to 128; flat areas settle near mid-grey.
                            pRed = ((255 - pRed + OppositeColor.R) / 2)
                            pGreen = ((255 - pGreen + OppositeColor.G) / 2)
                            pBlue = ((255 - pBlue + OppositeColor.B) / 2)
                        'End of custom filters.

                        'Grayscale and derivatives of grayscale.
                        'Value is converted to grayscale on first pass, then darkened or brightened on the second pass.
                        Case NPSInternalFilter.Grayscale
                            ' Plain unweighted mean. For example, (10,20,31) sums to 61, and 20.33
                            ' is rounded to 20 on assignment to Integer.
                            Dim Temp As Integer = (pRed + pGreen + pBlue) / 3
                            pRed = Temp
                            pGreen = Temp
                            pBlue = Temp


                        Case NPSInternalFilter.Desaturate
                            Dim Temp As Integer = (pRed + pGreen + pBlue) / 3
                            ' Keeps three quarters of each channel and moves one quarter toward
                            ' the grey mean. For example, (200,60,40) has mean 100 and becomes
                            ' (175,70,55).
                            pRed = (Temp + (pRed * 3)) \ 4
                            pGreen = (Temp + (pGreen * 3)) \ 4
                            pBlue = (Temp + (pBlue * 3)) \ 4

                        Case NPSInternalFilter.ColorSwap
                            ' Check color with new color and compare.
                            If pRed = FilterArgs.BackColor.R And
                                pGreen = FilterArgs.BackColor.G And
                                pBlue = FilterArgs.BackColor.B Then
                                ' Only an exact RGB match with BackColor is replaced; alpha is
                                ' neither compared nor changed.
                                pRed = FilterArgs.ForeColor.R
                                pGreen = FilterArgs.ForeColor.G
                                pBlue = FilterArgs.ForeColor.B
                            End If

                        'Remove the Red part of an image.
                        Case NPSInternalFilter.RedEyeRemoval
                            ' Lowers red only when it exceeds 1.5 times the mean of green and
                            ' blue. For example, (200,60,40) has mean 50 and ratio 4, so red
                            ' becomes 50. If green and blue are both 0, the Double division yields
                            ' Infinity when red > 0, so red becomes 0; when red is also 0 it
                            ' yields NaN and the pixel is kept.
                            If (pRed / ((pGreen + pBlue) / 2)) > 1.5 Then
                                pRed = (pGreen + pBlue) / 2
                            Else
                                pRed = pRed
                            End If
                            pGreen = pGreen
                            pBlue = pBlue

                            ' ALPHA FILTERS
                        Case NPSInternalFilter.SetTransparentColor
                            ' Exact RGB match with BackColor sets alpha to 0 and keeps the RGB
                            ' values; the existing alpha of other pixels is kept.
                            If pRed = FilterArgs.BackColor.R And
                                pGreen = FilterArgs.BackColor.G And
                                pBlue = FilterArgs.BackColor.B Then
                                pAlpha = 0
                            End If

                        Case NPSInternalFilter.ColorToAlpha
                            ' The new alpha is the largest per-channel distance from BackColor, so
                            ' the pixel's old alpha is discarded. For example, against white,
                            ' (255,191,191) gives alpha 64.
                            pAlpha = Math.Max(Math.Abs(pRed - FilterArgs.BackColor.R), Math.Max(Math.Abs(pGreen - FilterArgs.BackColor.G), Math.Abs(pBlue - FilterArgs.BackColor.B)))

                            Dim RedBack As Double = FilterArgs.BackColor.R / 255
                            Dim GreenBack As Double = FilterArgs.BackColor.G / 255
                            Dim BlueBack As Double = FilterArgs.BackColor.B / 255

                            Dim Alpha As Double = pAlpha / 255
                            Dim Blue, Green, Red As Double
                            Blue = pBlue / 255
                            Green = pGreen / 255
                            Red = pRed / 255

                            ' Undoes a blend over BackColor: colour = (c - (1-α)·back) / α.
                            ' Continuing the example, red gives (1 - 0.749) / 0.251 = 1 and green
                            ' gives (0.749 - 0.749) / 0.251 = 0, so the pixel becomes red at alpha
                            ' 64. A pixel equal to BackColor has alpha 0 and skips this block,
                            ' which also avoids dividing by 0.
                            If pAlpha > 0 Then
                                Red = (Red - (1 - Alpha) * RedBack) / Alpha
                                Green = (Green - (1 - Alpha) * GreenBack) / Alpha
                                Blue = (Blue - (1 - Alpha) * BlueBack) / Alpha

                                'Overflow Check
                                If Red < 0 Then Red = 0
                                If Green < 0 Then Green = 0
                                If Blue < 0 Then Blue = 0
                                If Red > 1 Then Red = 1
                                If Green > 1 Then Green = 1
                                If Blue > 1 Then Blue = 1

                                ' The clamps above keep each value in 0..1, so these products stay
                                ' within 0..255.
                                pRed = Red * 255
                                pGreen = Green * 255
                                pBlue = Blue * 255

                            End If

                        Case NPSInternalFilter.Opacify
                            ' Forces full opacity and leaves the colour channels as they were.
                            pAlpha = 255

                        'End of color filters.

                        'Applying a secondary image as a mask to determine image transparency.
                        Case NPSInternalFilter.MaskColorize
                            ' The whole image takes ForeColor, and darkness becomes opacity: grey
                            ' 0 gives alpha 255 and grey 255 gives alpha 0.
                            Dim tGreyValue As Integer = (pRed + pGreen + pBlue) / 3
                            pRed = FilterArgs.ForeColor.R
                            pGreen = FilterArgs.ForeColor.G
                            pBlue = FilterArgs.ForeColor.B
                            pAlpha = 255 - tGreyValue

                        'Start of custom filters that reference neighboring pixels.
                        Case NPSInternalFilter.Sharpen
                            ' Pushes each channel 5% away from the diagonal neighbour. For
                            ' example, 100 next to 200 gives 100 + 5 - 10 = 95; equal neighbours
                            ' leave the value unchanged.
                            Dim SharpenThreshold As Single = 0.05
                            Dim OppositeColor As Color = pBitmap.GetPixel(ToBounds(x + 1, 0, pBitmap.Width - 1), ToBounds(y + 1, 0, pBitmap.Height - 1))

                            pRed = pRed + (pRed * SharpenThreshold) - (OppositeColor.R * SharpenThreshold)
                            pGreen = pGreen + (pGreen * SharpenThreshold) - (OppositeColor.G * SharpenThreshold)
                            pBlue = pBlue + (pBlue * SharpenThreshold) - (OppositeColor.B * SharpenThreshold)

                        'Creates horizontal semi-random striations of color.
                        Case NPSInternalFilter.Wave
                            ' Captures the pixel before any change, because Wave copies it
                            ' elsewhere instead of changing it here.
                            Dim tColor As Color = Color.FromArgb(pAlpha, pRed, pGreen, pBlue)
                            If x > 8 And x < pBitmap.Width - 8 Then
                                ' Sin(x) lies in -1..1, and converting y + Sin(x) to Integer
                                ' rounds, so the target row is y-1, y or y+1.
                                Dim tY As Integer = Math.Sin(x) * 1 + y
                                If tY > 0 And tY < pBitmap.Height - 1 Then
                                    ' Writes eight columns to the left of x. It applies only when
                                    ' x lies strictly between 8 and Width-8 and tY lies strictly
                                    ' between 0 and Height-1. PixelMoved then blocks the normal
                                    ' write-back, so (x, y) itself is left unchanged.
                                    pBitmap.SetPixel(x - 8, tY, tColor)
                                    PixelMoved = True
                                End If
                            End If

                        Case NPSInternalFilter.BaseRGB
                            'If given color was not black or near black.
                            If pRed > 127 Or pGreen > 127 Or pBlue > 127 Then

                                ' Snaps the pixel to pure red, green or blue by its largest
                                ' channel, but only when some channel is above 127; otherwise the
                                ' pixel becomes black.
                                Dim Maximum As Integer = Max(pRed, pGreen, pBlue)

                                ' Ties favour red, then green. For example, (200,200,50) becomes
                                ' pure red.
                                If pRed = Maximum Then
                                    pRed = 255
                                    pGreen = 0
                                    pBlue = 0
                                ElseIf pGreen = Maximum Then
                                    pRed = 0
                                    pGreen = 255
                                    pBlue = 0
                                ElseIf pBlue = Maximum Then
                                    pRed = 0
                                    pGreen = 0
                                    pBlue = 255
                                End If
                            Else
                                pRed = 0
                                pGreen = 0
                                pBlue = 0
                            End If

                        'Semi-redundant, originally intended to work RGB-BGR conversions, but seems to be better with RGB-RBG.
                        'Useful to break apart reliance on stock palettes.
                        Case NPSInternalFilter.Recolor
                            ' Rotates the channels, with red taking green, green taking blue and
                            ' blue taking red. For example, (10,20,30) becomes (20,30,10).
                            Dim BufferRed As Integer = pRed
                            Dim BufferGreen As Integer = pGreen
                            Dim BufferBlue As Integer = pBlue
                            pRed = BufferGreen
                            pGreen = BufferBlue
                            pBlue = BufferRed

                            ' Random misc effects.
                        Case NPSInternalFilter.Noise

                            ' One random level from 0 to 254 per pixel. Each channel independently
                            ' has a 20% chance of being averaged with it, so most channels stay
                            ' untouched.
                            Dim Noise As Integer = Int(Rnd() * 255)

                            If Rnd() < 0.2 Then pRed = ((pRed + Noise) / 2)
                            If Rnd() < 0.2 Then pGreen = ((pGreen + Noise) / 2)
                            If Rnd() < 0.2 Then pBlue = ((pBlue + Noise) / 2)
                        Case NPSInternalFilter.Speckle

                            Dim Speckle As Integer = Int(Rnd() * 255)

                            ' Two-thirds original, one-third random. For example, 90 with a
                            ' speckle value of 150 gives (180 + 150) / 3 = 110.
                            pRed = ((pRed * 2 + Speckle) / 3)
                            pGreen = ((pGreen * 2 + Speckle) / 3)
                            pBlue = ((pBlue * 2 + Speckle) / 3)

                        Case NPSInternalFilter.Solarize
                            ' Folds values around 128: 0 gives 128, 128 gives 0 and 255 gives 127.
                            pRed = Math.Abs(pRed - 128)
                            pGreen = Math.Abs(pGreen - 128)
                            pBlue = Math.Abs(pBlue - 128)

                        Case NPSInternalFilter.Posterize
                            ' With a bit depth of 2, PosterizeValue maps every channel to one of
                            ' 0, 64, 192 or 255.
                            pRed = PosterizeValue(pRed, 2)
                            pGreen = PosterizeValue(pGreen, 2)
                            pBlue = PosterizeValue(pBlue, 2)

                        Case NPSInternalFilter.TwoTone
                            Dim tGreyValue As Integer = (pRed + pGreen + pBlue) / 3
                            ' Splits on the grey mean: above Threshold takes BackColor and
                            ' otherwise ForeColor. IIf evaluates both branches, which is harmless
                            ' here because they are plain field reads.
                            pRed = IIf(tGreyValue > FilterArgs.Threshold, FilterArgs.BackColor.R, FilterArgs.ForeColor.R)
                            pGreen = IIf(tGreyValue > FilterArgs.Threshold, FilterArgs.BackColor.G, FilterArgs.ForeColor.G)
                            pBlue = IIf(tGreyValue > FilterArgs.Threshold, FilterArgs.BackColor.B, FilterArgs.ForeColor.B)

                        Case NPSInternalFilter.GraphicPen
                            ' Mixes a quarter of random noise into each channel before
                            ' thresholding like BlackAndWhite. Pixels near the threshold therefore
                            ' flip randomly between black and white, giving a hatched look.
                            Dim PenColor As Integer = Int(Rnd() * 255)
                            pRed = (pRed * 3 + PenColor) \ 4
                            pGreen = (pGreen * 3 + PenColor) \ 4
                            pBlue = (pBlue * 3 + PenColor) \ 4

                            Dim Temp As Integer = IIf(CInt((pRed + pGreen + pBlue) / 3) > FilterArgs.Threshold, 255, 0)
                            pRed = Temp
                            pGreen = Temp
                            pBlue = Temp

                        Case NPSInternalFilter.FrostedGlass
                            ' Int(Rnd() * 12) - 6 gives -6..5 on each axis, drawn separately. The
                            ' sample is clamped to the bitmap, so edge pixels mostly pick from
                            ' just inside the border.
                            Dim CoordOffsetX As Integer = (Int(Rnd() * 12) - 6)
                            Dim CoordOffsetY As Integer = (Int(Rnd() * 12) - 6)
                            Dim Frosted As Color = pBitmap.GetPixel(ToBounds(x + CoordOffsetX, 0, pBitmap.Width - 1),
                                                                    ToBounds(y + CoordOffsetY, 0, pBitmap.Height - 1))
                            pRed = Frosted.R
                            pGreen = Frosted.G
                            pBlue = Frosted.B

                        Case NPSInternalFilter.Rain
                            ' One offset serves both axes, so drops run diagonally. The sample
                            ' must lie strictly inside the image, excluding row and column 0 and
                            ' the last row and column; otherwise the pixel keeps its colour.
                            Dim RainDrop As Integer = Int(Rnd() * 12) - 6
                            If x + RainDrop > 0 And y + RainDrop > 0 And x + RainDrop < pBitmap.Width - 1 And y + RainDrop < pBitmap.Height - 1 Then
                                Dim DropColor As Color = pBitmap.GetPixel(x + RainDrop, y + RainDrop)
                                pRed = DropColor.R
                                pGreen = DropColor.G
                                pBlue = DropColor.B

                            End If


                        'BitwiseAND, Or, Xor, Eqv, Imp are color masks, only the ForeColor is considered in mask ops.
                        Case NPSInternalFilter.BitwiseAND
                            ' Each channel is masked by the matching ForeColor channel. For
                            ' example, ForeColor (255,0,0) keeps red and clears green and blue.
                            pRed = CType(pRed, Byte) And FilterArgs.ForeColor.R
                            pGreen = CType(pGreen, Byte) And FilterArgs.ForeColor.G
                            pBlue = CType(pBlue, Byte) And FilterArgs.ForeColor.B

                        Case NPSInternalFilter.BitwiseOR
                            pRed = CType(pRed, Byte) Or FilterArgs.ForeColor.R
                            pGreen = CType(pGreen, Byte) Or FilterArgs.ForeColor.G
                            pBlue = CType(pBlue, Byte) Or FilterArgs.ForeColor.B

                        Case NPSInternalFilter.BitwiseXOR
                            pRed = CType(pRed, Byte) Xor FilterArgs.ForeColor.R
                            pGreen = CType(pGreen, Byte) Xor FilterArgs.ForeColor.G
                            pBlue = CType(pBlue, Byte) Xor FilterArgs.ForeColor.B
                        Case NPSInternalFilter.BitwiseEQV
                            ' Not binds tighter than Xor, and (Not a) Xor f equals Not (a Xor f).
                            ' A bit is therefore set where the pixel and ForeColor agree. For
                            ' example, 240 and 170 give 165.
                            pRed = Not CType(pRed, Byte) Xor FilterArgs.ForeColor.R
                            pGreen = Not CType(pGreen, Byte) Xor FilterArgs.ForeColor.G
                            pBlue = Not CType(pBlue, Byte) Xor FilterArgs.ForeColor.B
                        Case NPSInternalFilter.BitwiseIMP1
                            ' Bitwise implication ForeColor → pixel, computed as (Not f) Or c on
                            ' bytes. For example, f = 204 and c = 160 give 51 Or 160 = 179.
                            pRed = Not FilterArgs.ForeColor.R Or mColor.R
                            pGreen = Not FilterArgs.ForeColor.G Or mColor.G
                            pBlue = Not FilterArgs.ForeColor.B Or mColor.B
                        Case NPSInternalFilter.BitwiseIMP2
                            ' Implication in the other direction, pixel → ForeColor: (Not c) Or f.
                            pRed = Not mColor.R Or FilterArgs.ForeColor.R
                            pGreen = Not mColor.G Or FilterArgs.ForeColor.G
                            pBlue = Not mColor.B Or FilterArgs.ForeColor.B

                        Case NPSInternalFilter.Addition
                            ' CInt makes this Integer addition, so 200 + 100 = 300 is kept and
                            ' only limited by the bounds step.
                            pRed = CInt(mColor.R) + FilterArgs.ForeColor.R
                            pGreen = CInt(mColor.G) + FilterArgs.ForeColor.G
                            pBlue = CInt(mColor.B) + FilterArgs.ForeColor.B

                        Case NPSInternalFilter.Subtraction
                            ' Can go negative. For example, 50 - 100 = -50 is left to the bounds
                            ' step.
                            pRed = CInt(mColor.R) - FilterArgs.ForeColor.R
                            pGreen = CInt(mColor.G) - FilterArgs.ForeColor.G
                            pBlue = CInt(mColor.B) - FilterArgs.ForeColor.B

                        Case NPSInternalFilter.Multiplication
                            ' Multiplies normalised channels. For example, 128 × 128 / 255 ≈
                            ' 64.25, which rounds to 64; a ForeColor of 255 leaves a channel
                            ' unchanged and 0 blacks it out.
                            pRed = mColor.R / 255 * (FilterArgs.ForeColor.R / 255) * 255
                            pGreen = mColor.G / 255 * (FilterArgs.ForeColor.G / 255) * 255
                            pBlue = mColor.B / 255 * (FilterArgs.ForeColor.B / 255) * 255

                    End Select
#Enable Warning CA1416 ' Platform compatibility

                    ' Strict bounds checking.
                    ' Predefined values should typically clip to 0-255 anyways.
                    pRed = ToBounds(pRed, 0, 255)
                    pGreen = ToBounds(pGreen, 0, 255)
                    pBlue = ToBounds(pBlue, 0, 255)
                    pAlpha = ToBounds(pAlpha, 0, 255)

                    ' The values reach FromArgb only after the ToBounds calls above;
                    ' Color.FromArgb throws ArgumentException for any component outside 0..255.
                    mColor = Color.FromArgb(pAlpha, pRed, pGreen, pBlue)

                    ' Wave is the only case that sets PixelMoved; every other filter writes back
                    ' to (x, y).
                    If PixelMoved = False Then pBitmap.SetPixel(x, y, mColor)

                Next
            Next
        End If

    End Sub
    ''' <summary>
    ''' Steps over the buffer four bytes at a time and scales byte i+3, the alpha in the B,G,R,A
    ''' layout used elsewhere here. For example, alpha 200 with Alpha 128 gives 25600 \ 255 = 100.
    ''' Colour bytes are not premultiplied.
    ''' </summary>
    Public Sub AdjustAlphaProportional(ByRef fbm As FastBitmap, Alpha As Integer)
        For i = 0 To fbm.Pixels.Length - 1 Step 4
            fbm.Pixels(i + 3) = fbm.Pixels(i + 3) * Alpha \ 255
        Next
    End Sub

    ''' <summary>
    ''' Separable box blur: every kernel weight is 1/KernelSize, and BlurPixel runs a horizontal
    ''' pass into BlurH and then a vertical pass into BlurV. This is the same structure as
    ''' GaussianBlur, differing only in the weights.
    ''' </summary>
    Public Sub BoxBlurO(ByRef fbm As FastBitmap, BlurRadius As Integer)
        ' Radius r gives 2r + 1 taps. For example, radius 2 gives 5 weights of 0.2 each.
        Dim KernelSize As Integer = BlurRadius * 2 + 1
        Dim Kernel(KernelSize - 1) As Double
        For i = 0 To KernelSize - 1
            Kernel(i) = 1 / KernelSize
        Next

        ' Unblurred holds the source image as [x, y, channel]. Each pass reads from one buffer and
        ' writes another, so no pass sees its own output.
        Dim Unblurred(fbm.Width - 1, fbm.Height - 1, 4 - 1) As Byte
        Dim BlurV(fbm.Width - 1, fbm.Height - 1, 4 - 1) As Byte
        copyBits(fbm.Pointer, fbm.Stride, fbm.Width, fbm.Height, Unblurred)

        ' The third dimension has five slots, but BlurPixel only writes channels 0..3.
        Dim BlurH(fbm.Width - 1, fbm.Height - 1, 5 - 1) As Byte 'Buffer 2
        For y As Integer = 0 To fbm.Height - 1
            For x As Integer = 0 To fbm.Width - 1
                ' The horizontal pass blurs all four channels. With Ignore mode, samples beyond
                ' the edge are dropped rather than filled.
                BlurPixel(BlurH, Unblurred, x, y, fbm.ImageData.Size, False, True, True, True, True, BlurRadius, NPSExtensionEdgeFillMode.Ignore, Kernel)
            Next
        Next
        ' Must start only after the horizontal pass has filled all of BlurH, since each column
        ' reads rows written by that pass.
        For x As Integer = 0 To fbm.Width - 1
            For y As Integer = 0 To fbm.Height - 1
                BlurPixel(BlurV, BlurH, x, y, fbm.ImageData.Size, True, True, True, True, True, BlurRadius, NPSExtensionEdgeFillMode.Ignore, Kernel)
            Next
        Next
        ' Only BlurV is copied back into the bitmap memory; BlurH and Unblurred are discarded.
        copyBits(BlurV, fbm.Stride, fbm.Width, fbm.Height, fbm.Pointer)
    End Sub
    ''' <summary>
    ''' Builds a per-channel summed-area table once, then reads each pixel's box sum from four table
    ''' entries. The cost per pixel therefore does not grow with BlurRadius. Pixels are indexed as
    ''' (y * w + x) * 4, so each row is expected to be exactly 4·w bytes in Pixels.
    ''' </summary>
    Public Sub BoxBlur(ByRef fbm As FastBitmap, BlurRadius As Integer)
        'Box blurs have worse results with a higher blur radius due to precision loss.
        'This is an accelerated box blur algorithm that works on summed-area tables.
        'This may be slower on smaller kernels and are susceptible to precision differences.


        Dim x, y As Integer
        Dim w As Integer = fbm.Width, h As Integer = fbm.Height
        ' size and numPx describe the full kernel; the averaging below divides by the clipped
        ' window instead, so they are not used in the output.
        Dim size As Integer = BlurRadius * 2 + 1
        Dim numPx As Integer = size * size
        ' Int64 is needed because a channel total can reach 255·w·h. That already exceeds Int32 at
        ' about 8.4 million pixels.
        Dim integral(w, h, 4 - 1) As Int64

        ' Build summed area tables.
        For y = 0 To h - 1
            For x = 0 To w - 1
                Dim pPx As Integer = (y * w + x) * 4
                ' Channel order in Pixels is blue, green, red, alpha. Each table entry ends up
                ' holding the sum of that channel over the rectangle from (0,0) to (x,y).
                Dim b As Byte = fbm.Pixels(pPx + 0)
                Dim g As Byte = fbm.Pixels(pPx + 1)
                Dim r As Byte = fbm.Pixels(pPx + 2)
                Dim a As Byte = fbm.Pixels(pPx + 3)

                ' Current + north + west - northwest
                integral(x, y, 0) = b + (If(x > 0, integral(x - 1, y, 0), 0)) + (If(y > 0, integral(x, y - 1, 0), 0)) - (If((x > 0 And y > 0), integral(x - 1, y - 1, 0), 0))
                integral(x, y, 1) = g + (If(x > 0, integral(x - 1, y, 1), 0)) + (If(y > 0, integral(x, y - 1, 1), 0)) - (If((x > 0 And y > 0), integral(x - 1, y - 1, 1), 0))
                integral(x, y, 2) = r + (If(x > 0, integral(x - 1, y, 2), 0)) + (If(y > 0, integral(x, y - 1, 2), 0)) - (If((x > 0 And y > 0), integral(x - 1, y - 1, 2), 0))
                integral(x, y, 3) = a + (If(x > 0, integral(x - 1, y, 3), 0)) + (If(y > 0, integral(x, y - 1, 3), 0)) - (If((x > 0 And y > 0), integral(x - 1, y - 1, 3), 0))

            Next
        Next

        ' Sample the table by clamping kernel read to image bounds (repeating edge colors)
        ' This should always be run after all the bluring so the upper left corner
        ' doesn't get corrupted.
        For y = 0 To h - 1
            For x = 0 To w - 1
                ' Clips the window to the image instead of padding it. For example, at (0,0) with
                ' radius 1, the window is (0,0)–(1,1), four pixels.
                Dim x1 As Integer = Math.Max(0, x - BlurRadius)
                Dim y1 As Integer = Math.Max(0, y - BlurRadius)
                Dim x2 As Integer = Math.Min(w - 1, x + BlurRadius)
                Dim y2 As Integer = Math.Min(h - 1, y + BlurRadius)

                ' Linear interpolation - SouthEast + NorthWest - North - West
                Dim actualKernelSize = (x2 - x1 + 1) * (y2 - y1 + 1)
                ' Box sum from the table: bottom-right, minus the strip left of x1, minus the
                ' strip above y1, plus the top-left corner that was subtracted twice. Each term is
                ' skipped when its index would be -1.
                Dim pxSum0 As Long = integral(x2, y2, 0) - (If(x1 > 0, integral(x1 - 1, y2, 0), 0)) - (If(y1 > 0, integral(x2, y1 - 1, 0), 0)) + (If(x1 > 0 And y1 > 0, integral(x1 - 1, y1 - 1, 0), 0))
                Dim pxSum1 As Long = integral(x2, y2, 1) - (If(x1 > 0, integral(x1 - 1, y2, 1), 0)) - (If(y1 > 0, integral(x2, y1 - 1, 1), 0)) + (If(x1 > 0 And y1 > 0, integral(x1 - 1, y1 - 1, 1), 0))
                Dim pxSum2 As Long = integral(x2, y2, 2) - (If(x1 > 0, integral(x1 - 1, y2, 2), 0)) - (If(y1 > 0, integral(x2, y1 - 1, 2), 0)) + (If(x1 > 0 And y1 > 0, integral(x1 - 1, y1 - 1, 2), 0))
                Dim pxSum3 As Long = integral(x2, y2, 3) - (If(x1 > 0, integral(x1 - 1, y2, 3), 0)) - (If(y1 > 0, integral(x2, y1 - 1, 3), 0)) + (If(x1 > 0 And y1 > 0, integral(x1 - 1, y1 - 1, 3), 0))

                Dim pPx As Integer = (y * w + x) * 4

                ' Divides by the clipped pixel count, so edge pixels average only real pixels.
                ' Integer division truncates; for example, a sum of 1021 over 4 pixels gives 255.
                fbm.Pixels(pPx + 0) = pxSum0 \ actualKernelSize
                fbm.Pixels(pPx + 1) = pxSum1 \ actualKernelSize
                fbm.Pixels(pPx + 2) = pxSum2 \ actualKernelSize
                fbm.Pixels(pPx + 3) = pxSum3 \ actualKernelSize
            Next
        Next
    End Sub
    ''' <summary>
    ''' Each loop iteration calls BoxBlur three times, so nine passes run in total, each with radius
    ''' BlurRadius \ 3. Radii below 3 become 0, and each pass then averages a 1×1 window, leaving
    ''' pixels unchanged.
    ''' </summary>
    Public Sub GaussianBlurApproximate(ByRef fbm As FastBitmap, BlurRadius As Integer)
        'Gaussian blur can be emulated by running a box blur 3 times in a row.
        Dim iterations As Integer = 3
        ' The iterations variable sets both the loop count and the divisor of the radius.
        For i As Integer = 0 To iterations - 1
            BoxBlur(fbm, BlurRadius \ iterations)
            BoxBlur(fbm, BlurRadius \ iterations)
            BoxBlur(fbm, BlurRadius \ iterations)
        Next
    End Sub
    ''' <summary>
    ''' Same two-pass scheme as BoxBlurO, but with bell-shaped weights. BlurPixel divides by the sum
    ''' of the weights it used, so the weights need no normalising.
    ''' </summary>
    Public Sub GaussianBlur(ByRef fbm As FastBitmap, BlurRadius As Integer)

        Dim KernelSize As Integer = BlurRadius * 2 + 1
        Dim Kernel(KernelSize - 1) As Double
        For i = 0 To KernelSize - 1
            ' Weight e^(−π·((i−r)/r)²): 1 at the centre and about 0.043 at each end. For radius 2,
            ' the weights are about 0.043, 0.456, 1, 0.456, 0.043. Radius 0 gives 0/0, a NaN
            ' weight, but BlurPixel copies pixels unchanged when BlurRadius is 0.
            Kernel(i) = Math.Pow(Math.E, -(Math.PI * Math.Pow((i - BlurRadius) / BlurRadius, 2)))
        Next

        Dim Unblurred(fbm.Width - 1, fbm.Height - 1, 4 - 1) As Byte
        Dim BlurV(fbm.Width - 1, fbm.Height - 1, 4 - 1) As Byte
        copyBits(fbm.Pointer, fbm.Stride, fbm.Width, fbm.Height, Unblurred)

        Dim BlurH(fbm.Width - 1, fbm.Height - 1, 5 - 1) As Byte
        For y As Integer = 0 To fbm.Height - 1
            For x As Integer = 0 To fbm.Width - 1
                BlurPixel(BlurH, Unblurred, x, y, fbm.ImageData.Size, False, True, True, True, True, BlurRadius, NPSExtensionEdgeFillMode.Ignore, Kernel)
            Next
        Next
        For x As Integer = 0 To fbm.Width - 1
            For y As Integer = 0 To fbm.Height - 1
                BlurPixel(BlurV, BlurH, x, y, fbm.ImageData.Size, True, True, True, True, True, BlurRadius, NPSExtensionEdgeFillMode.Ignore, Kernel)
            Next
        Next
        copyBits(BlurV, fbm.Stride, fbm.Width, fbm.Height, fbm.Pointer)
    End Sub

    ''' <summary>
    ''' Computes one output pixel as the weighted mean of 2·BlurRadius + 1 samples along one axis of
    ''' source and stores it in dest at the same (x, y). Channel flags choose which channels are
    ''' replaced; unflagged ones keep the centre pixel's value.
    ''' </summary>
    Private Sub BlurPixel(ByRef dest As Byte(,,), ByRef source As Byte(,,), x As Integer, y As Integer,
                     srcSize As Size, isVertical As Boolean, Channel_Blue As Boolean, Channel_Green As Boolean,
                     Channel_Red As Boolean, Channel_Alpha As Boolean, BlurRadius As Integer,
                     EdgeFillMode As NPSExtensionEdgeFillMode, weights As Double())

        ' The centre pixel's values become the output when BlurRadius is not positive or a channel
        ' flag is off. The Transparency fill mode also reads them.
        Dim pBlue As Byte = source(x, y, 0)
        Dim pGreen As Byte = source(x, y, 1)
        Dim pRed As Byte = source(x, y, 2)
        Dim pAlpha As Byte = source(x, y, 3)

        'Formulas substantially altered since ver. 2.7 to reduce unwanted artifacts.
        If BlurRadius > 0 Then
            ' This block runs only for a positive radius; with 0 or less, the pixel is copied
            ' unchanged.
            Dim tBlue As Double = 0.0
            Dim tGreen As Double = 0.0
            Dim tRed As Double = 0.0
            Dim tAlpha As Double = 0.0

            tBlue = 0.0
            tGreen = 0.0
            tRed = 0.0
            tAlpha = 0.0
            Dim WeightSum As Double = 0.0

            ' Center and EdgeMax follow the pass direction: y and Height for vertical passes, x
            ' and Width for horizontal ones.
            Dim Center As Integer = If(isVertical, y, x)
            Dim EdgeMax As Integer = If(isVertical, srcSize.Height, srcSize.Width)

            ' Offset indexes weights directly, so weights must hold at least 2·BlurRadius + 1
            ' entries; mVec runs from Center−r to Center+r.
            For Offset As Integer = 0 To BlurRadius * 2
                Dim mVec As Integer = Offset + Center - BlurRadius
                Dim mPoint As Point
                If isVertical Then
                    mPoint = New Point(x, mVec)
                Else
                    mPoint = New Point(mVec, y)
                End If


                ' In-range samples add to the totals and to WeightSum, which later normalises the
                ' result.
                If (isVertical AndAlso (mVec >= 0 And mVec < srcSize.Height)) OrElse (Not isVertical AndAlso (mVec >= 0 And mVec < srcSize.Width)) Then
                    tBlue += source(mPoint.X, mPoint.Y, 0) * weights(Offset)
                    tGreen += source(mPoint.X, mPoint.Y, 1) * weights(Offset)
                    tRed += source(mPoint.X, mPoint.Y, 2) * weights(Offset)
                    tAlpha += source(mPoint.X, mPoint.Y, 3) * weights(Offset)
                    WeightSum += weights(Offset)

                Else
                    Select Case EdgeFillMode
                        ' Ignore drops the sample and its weight. For example, with box weights of
                        ' 1/3 at x = 0 and radius 1, the result is the plain average of the two
                        ' real pixels.
                        Case NPSExtensionEdgeFillMode.Ignore
                            Continue For

                        Case NPSExtensionEdgeFillMode.OutermostColor
                            ' Repeats the nearest edge pixel: every position before the start
                            ' reads index 0 and every position past the end reads the last index.
                            Dim Vec As Integer = If(mVec <= 0, 0, EdgeMax - 1)
                            Dim Point As New Point(If(isVertical, x, Vec), If(isVertical, Vec, y))
                            tBlue += source(Point.X, Point.Y, 0) * weights(Offset)
                            tGreen += source(Point.X, Point.Y, 1) * weights(Offset)
                            tRed += source(Point.X, Point.Y, 2) * weights(Offset)
                            tAlpha += source(Point.X, Point.Y, 3) * weights(Offset)
                            WeightSum += weights(Offset)

                            Continue For
                        Case NPSExtensionEdgeFillMode.Reflection
                            ' Mirrors around the edge: mVec −2 reads 2, while Width+1 reads
                            ' Width−2 and Width reads Width−1.
                            Dim Vec As Integer = If(mVec <= 0, Math.Abs(mVec), EdgeMax - 1 - Math.Abs(mVec - EdgeMax))
                            Dim Point As New Point(If(isVertical, x, Vec), If(isVertical, Vec, y))
                            tBlue += source(Point.X, Point.Y, 0) * weights(Offset)
                            tGreen += source(Point.X, Point.Y, 1) * weights(Offset)
                            tRed += source(Point.X, Point.Y, 2) * weights(Offset)
                            tAlpha += source(Point.X, Point.Y, 3) * weights(Offset)
                            WeightSum += weights(Offset)

                            Continue For
                        Case NPSExtensionEdgeFillMode.Transparency
                            ' Adds the centre pixel's colour and an alpha of 1 for each missing
                            ' sample, which pulls alpha down near the edges.
                            tBlue += pBlue * weights(Offset)
                            tGreen += pGreen * weights(Offset)
                            tRed += pRed * weights(Offset)
                            tAlpha += 1 * weights(Offset)
                            WeightSum += weights(Offset)

                            Continue For
                    End Select
                End If
            Next

            ' Dividing by the total weight actually used keeps the weights from having to sum to
            ' 1. The result is clamped to 0..255 before it is stored as a Byte.
            If Channel_Blue Then pBlue = Math.Max(0.0, Math.Min(255.0, tBlue / WeightSum))
            If Channel_Green Then pGreen = Math.Max(0.0, Math.Min(255.0, tGreen / WeightSum))
            If Channel_Red Then pRed = Math.Max(0.0, Math.Min(255.0, tRed / WeightSum))
            If Channel_Alpha Then pAlpha = Math.Max(0.0, Math.Min(255.0, tAlpha / WeightSum))

        End If

        ' dest must be a different array from source, or later samples in the same pass would read
        ' blurred values.
        dest(x, y, 0) = pBlue
        dest(x, y, 1) = pGreen
        dest(x, y, 2) = pRed
        dest(x, y, 3) = pAlpha

    End Sub

    ''' <summary>
    ''' Integer-divides the value into 2^(8 − bitdepth)-wide bins and returns a bin boundary. Bins
    ''' above bitdepth \ 2 are pushed up one step.
    ''' </summary>
    Private Function PosterizeValue(Input As Byte, bitdepth As Byte) As Byte
        Dim newValue As Integer
        Dim valueRange As Integer = 8 - bitdepth
        Dim binSize As Integer = 2 ^ valueRange

        'Alternative rounding, generally results in a different position
        'in the first bin all else consistent.
        newValue = Convert.ToInt32(Math.Round(Input \ binSize))
        ' With bitdepth 2, the bin size is 64 and the bins are 0..3. Bins 2 and 3 become 3 and 4,
        ' so 50 gives 0, 100 gives 64, 150 gives 192, and 200 gives 256, which is limited to 255.
        If newValue > (bitdepth \ 2) Then
            newValue += 1
        End If

        ' 2^valueRange is a Double that becomes an Integer on assignment, and newValue * binSize
        ' can exceed 255 (up to 256 here). ToBounds is applied before the Byte return.
        Return ToBounds(newValue * binSize, 0, 255)
    End Function

    ''' <summary>
    ''' Shared Click handler for every filter entry. It gives the menu radio-button behaviour by
    ''' checking the clicked item and unchecking all others, then forwards the same sender and args.
    ''' </summary>
    Public Sub SOGlobalInternalFilterClickHandler(sender As Object, e As EventArgs)

        ' When CurrentSOForm is Nothing, the click does nothing at all and the check marks stay as
        ' they were.
        If CurrentSOForm IsNot Nothing Then
            For Each Menu As ToolStripItem In InternalFiltersMenu.DropDownItems
                If TypeOf Menu Is ToolStripMenuItem Then
                    If Menu Is sender Then
                        CType(Menu, ToolStripMenuItem).Checked = True
                    Else
                        CType(Menu, ToolStripMenuItem).Checked = False
                    End If
                End If
            Next
            ' Runs after the check marks are updated, so the form sees the new selection state
            ' when it handles the click.
            CurrentSOForm.SOInternalFilterClickHandler(sender, e)
        End If
    End Sub


End Module
