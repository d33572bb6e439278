''' <summary>
''' Builds color palettes as List(Of Color), for example for PaletteQuantizerOctree. Two functions
''' derive a palette from a FastBitmap's Pixels array, reading four entries per pixel: one picks
''' colors by frequency and one by first appearance. The rest return fixed lists or grids built in
''' code, where list order fixes each color's index. Several of them start with black, which matters
''' because the quantizer falls back to entry 0 when a lookup fails.
''' </summary>
Module PaletteUtils

    ''' <summary>
    ''' Counts each distinct color, sorts by count and returns the NumColors most frequent colors,
    ''' most common first. For example, pixels A, A, B, C, C, C with NumColors 2 give C, A. The
    ''' image must hold at least NumColors distinct colors.
    ''' </summary>
    Public Function GeneratePaletteMostCommon(bmf As FastBitmap,
                                              NumColors As Integer) As List(Of Color)

        Dim NewPalette As New List(Of Color)
        Dim CountList As New Dictionary(Of Color, Integer)
        Dim SortedList As List(Of KeyValuePair(Of Color, Integer))

        ' count each occurance of this color
        For i = 0 To bmf.Pixels.Length - 1 Step 4

            Dim col = FastBitmap.GetPixelFromArrayIndex(bmf.Pixels, i)

            If Not CountList.ContainsKey(col) Then
                CountList.Add(col, 1)
            Else
                CountList(col) += 1
            End If

        Next

        ' add to palette in order
        SortedList = New List(Of KeyValuePair(Of Color, Integer))(CountList)
        ' Comparing y to x sorts by count in descending order. List.Sort is not stable, so equally
        ' common colors can come out in any order.
        SortedList.Sort(Function(x, y) y.Value.CompareTo(x.Value))

        For i = 0 To NumColors - 1
            NewPalette.Add(SortedList(i).Key)
        Next

        Return NewPalette


    End Function

    ''' <summary>
    ''' Returns distinct colors in scan order until NumColors are found, or fewer if the image has
    ''' fewer. The count check runs only after an add, so NumColors of 0 or less still returns the
    ''' first pixel's color. Contains is a linear scan, so the work grows with palette size.
    ''' </summary>
    Public Function GeneratePaletteFirstX(bmf As FastBitmap,
                                          NumColors As Integer) As List(Of Color)

        Dim NewPalette As New List(Of Color)

        For i = 0 To bmf.Pixels.Length - 1 Step 4

            ' get color
            Dim Col As Color = FastBitmap.GetPixelFromArrayIndex(bmf.Pixels, i)

            If Not NewPalette.Contains(Col) Then

                NewPalette.Add(Col)

                If NewPalette.Count >= NumColors Then Exit For

            End If

        Next

        Return NewPalette

    End Function

    ''' <summary>
    ''' Fixed list whose order sets the palette indices: eight named colors, then a block of colors
    ''' from ResolveColor strings, then ten more named colors ending with white. Color.Equals also
    ''' compares named-color state, so a named entry such as Color.Black does not equal
    ''' Color.FromArgb(0, 0, 0) in Contains or dictionary lookups.
    ''' </summary>
    Public Function GenerateFixedPaletteHalftone() As List(Of Color)

        Return New List(Of Color) From {
            Color.Black, Color.Maroon,
            Color.Green, Color.Olive,
            Color.Navy, Color.Purple,
            Color.Teal, Color.Silver,
            ResolveColor("#C0DCC0"), ResolveColor("#A6CAF0"),
            ResolveColor("#402000"), ResolveColor("#602000"),
            ResolveColor("#802000"), ResolveColor("#A02000"),
            ResolveColor("#C02000"), ResolveColor("#E02000"),
            ResolveColor("#004000"), ResolveColor("#204000"),
            ResolveColor("#404000"), ResolveColor("#604000"),
            ResolveColor("#804000"), ResolveColor("#A04000"),
            ResolveColor("#C04000"), ResolveColor("#E04000"),
            ResolveColor("#006000"), ResolveColor("#206000"),
            ResolveColor("#406000"), ResolveColor("#606000"),
            ResolveColor("#806000"), ResolveColor("#A06000"),
            ResolveColor("#C06000"), ResolveColor("#E06000"),
            ResolveColor("#008000"), ResolveColor("#208000"),
            ResolveColor("#408000"), ResolveColor("#608000"),
            ResolveColor("#808000"), ResolveColor("#A08000"),
            ResolveColor("#C08000"), ResolveColor("#E08000"),
            ResolveColor("#00A000"), ResolveColor("#20A000"),
            ResolveColor("#40A000"), ResolveColor("#60A000"),
            ResolveColor("#80A000"), ResolveColor("#A0A000"),
            ResolveColor("#C0A000"), ResolveColor("#E0A000"),
            ResolveColor("#00C000"), ResolveColor("#20C000"),
            ResolveColor("#40C000"), ResolveColor("#60C000"),
            ResolveColor("#80C000"), ResolveColor("#A0C000"),
            ResolveColor("#C0C000"), ResolveColor("#E0C000"),
            ResolveColor("#00E000"), ResolveColor("#20E000"),
            ResolveColor("#40E000"), ResolveColor("#60E000"),
            ResolveColor("#80E000"), ResolveColor("#A0E000"),
            ResolveColor("#C0E000"), ResolveColor("#E0E000"),
            ResolveColor("#000040"), ResolveColor("#200040"),
            ResolveColor("#400040"), ResolveColor("#600040"),
            ResolveColor("#800040"), ResolveColor("#A00040"),
            ResolveColor("#C00040"), ResolveColor("#E00040"),
            ResolveColor("#002040"), ResolveColor("#202040"),
            ResolveColor("#402040"), ResolveColor("#602040"),
            ResolveColor("#802040"), ResolveColor("#A02040"),
            ResolveColor("#C02040"), ResolveColor("#E02040"),
            ResolveColor("#004040"), ResolveColor("#204040"),
            ResolveColor("#404040"), ResolveColor("#604040"),
            ResolveColor("#804040"), ResolveColor("#A04040"),
            ResolveColor("#C04040"), ResolveColor("#E04040"),
            ResolveColor("#006040"), ResolveColor("#206040"),
            ResolveColor("#406040"), ResolveColor("#606040"),
            ResolveColor("#806040"), ResolveColor("#A06040"),
            ResolveColor("#C06040"), ResolveColor("#E06040"),
            ResolveColor("#008040"), ResolveColor("#208040"),
            ResolveColor("#408040"), ResolveColor("#608040"),
            ResolveColor("#808040"), ResolveColor("#A08040"),
            ResolveColor("#C08040"), ResolveColor("#E08040"),
            ResolveColor("#00A040"), ResolveColor("#20A040"),
            ResolveColor("#40A040"), ResolveColor("#60A040"),
            ResolveColor("#80A040"), ResolveColor("#A0A040"),
            ResolveColor("#C0A040"), ResolveColor("#E0A040"),
            ResolveColor("#00C040"), ResolveColor("#20C040"),
            ResolveColor("#40C040"), ResolveColor("#60C040"),
            ResolveColor("#80C040"), ResolveColor("#A0C040"),
            ResolveColor("#C0C040"), ResolveColor("#E0C040"),
            ResolveColor("#00E040"), ResolveColor("#20E040"),
            ResolveColor("#40E040"), ResolveColor("#60E040"),
            ResolveColor("#80E040"), ResolveColor("#A0E040"),
            ResolveColor("#C0E040"), ResolveColor("#E0E040"),
            ResolveColor("#000080"), ResolveColor("#200080"),
            ResolveColor("#400080"), ResolveColor("#600080"),
            ResolveColor("#800080"), ResolveColor("#A00080"),
            ResolveColor("#C00080"), ResolveColor("#E00080"),
            ResolveColor("#002080"), ResolveColor("#202080"),
            ResolveColor("#402080"), ResolveColor("#602080"),
            ResolveColor("#802080"), ResolveColor("#A02080"),
            ResolveColor("#C02080"), ResolveColor("#E02080"),
            ResolveColor("#004080"), ResolveColor("#204080"),
            ResolveColor("#404080"), ResolveColor("#604080"),
            ResolveColor("#804080"), ResolveColor("#A04080"),
            ResolveColor("#C04080"), ResolveColor("#E04080"),
            ResolveColor("#006080"), ResolveColor("#206080"),
            ResolveColor("#406080"), ResolveColor("#606080"),
            ResolveColor("#806080"), ResolveColor("#A06080"),
            ResolveColor("#C06080"), ResolveColor("#E06080"),
            ResolveColor("#008080"), ResolveColor("#208080"),
            ResolveColor("#408080"), ResolveColor("#608080"),
            ResolveColor("#808080"), ResolveColor("#A08080"),
            ResolveColor("#C08080"), ResolveColor("#E08080"),
            ResolveColor("#00A080"), ResolveColor("#20A080"),
            ResolveColor("#40A080"), ResolveColor("#60A080"),
            ResolveColor("#80A080"), ResolveColor("#A0A080"),
            ResolveColor("#C0A080"), ResolveColor("#E0A080"),
            ResolveColor("#00C080"), ResolveColor("#20C080"),
            ResolveColor("#40C080"), ResolveColor("#60C080"),
            ResolveColor("#80C080"), ResolveColor("#A0C080"),
            ResolveColor("#C0C080"), ResolveColor("#E0C080"),
            ResolveColor("#00E080"), ResolveColor("#20E080"),
            ResolveColor("#40E080"), ResolveColor("#60E080"),
            ResolveColor("#80E080"), ResolveColor("#A0E080"),
            ResolveColor("#C0E080"), ResolveColor("#E0E080"),
            ResolveColor("#0000C0"), ResolveColor("#2000C0"),
            ResolveColor("#4000C0"), ResolveColor("#6000C0"),
            ResolveColor("#8000C0"), ResolveColor("#A000C0"),
            ResolveColor("#C000C0"), ResolveColor("#E000C0"),
            ResolveColor("#0020C0"), ResolveColor("#2020C0"),
            ResolveColor("#4020C0"), ResolveColor("#6020C0"),
            ResolveColor("#8020C0"), ResolveColor("#A020C0"),
            ResolveColor("#C020C0"), ResolveColor("#E020C0"),
            ResolveColor("#0040C0"), ResolveColor("#2040C0"),
            ResolveColor("#4040C0"), ResolveColor("#6040C0"),
            ResolveColor("#8040C0"), ResolveColor("#A040C0"),
            ResolveColor("#C040C0"), ResolveColor("#E040C0"),
            ResolveColor("#0060C0"), ResolveColor("#2060C0"),
            ResolveColor("#4060C0"), ResolveColor("#6060C0"),
            ResolveColor("#8060C0"), ResolveColor("#A060C0"),
            ResolveColor("#C060C0"), ResolveColor("#E060C0"),
            ResolveColor("#0080C0"), ResolveColor("#2080C0"),
            ResolveColor("#4080C0"), ResolveColor("#6080C0"),
            ResolveColor("#8080C0"), ResolveColor("#A080C0"),
            ResolveColor("#C080C0"), ResolveColor("#E080C0"),
            ResolveColor("#00A0C0"), ResolveColor("#20A0C0"),
            ResolveColor("#40A0C0"), ResolveColor("#60A0C0"),
            ResolveColor("#80A0C0"), ResolveColor("#A0A0C0"),
            ResolveColor("#C0A0C0"), ResolveColor("#E0A0C0"),
            ResolveColor("#00C0C0"), ResolveColor("#20C0C0"),
            ResolveColor("#40C0C0"), ResolveColor("#60C0C0"),
            ResolveColor("#80C0C0"), ResolveColor("#A0C0C0"),
            Color.FloralWhite, Color.DarkGray,
            Color.Gray, Color.Red,
            Color.Lime, Color.Yellow,
            Color.Blue, Color.Magenta,
            Color.Cyan, Color.White
        }

    End Function

    ''' <summary>
    ''' Sixteen colors with black and white first and the two grays last. In between, each bright
    ''' color is followed by its darker shade.
    ''' </summary>
    Public Function GenerateFixedPaletteVGA() As List(Of Color)
        Return New List(Of Color) From {
            Color.Black, Color.White,
            Color.Red, Color.Maroon,
            Color.Yellow, Color.Olive,
            Color.Lime, Color.Green,
            Color.Cyan, Color.Teal,
            Color.Blue, Color.Navy,
            Color.Magenta, Color.Purple,
            Color.Gray, Color.Silver
        }
    End Function

    ''' <summary>
    ''' The first sixteen entries repeat GenerateFixedPaletteVGA in the same order, so indices 0 to
    ''' 15 match between the two. Four more colors follow.
    ''' </summary>
    Public Function GenerateFixedPaletteWinSystem() As List(Of Color)
        Return New List(Of Color) From {
            Color.Black, Color.White,
            Color.Red, Color.Maroon,
            Color.Yellow, Color.Olive,
            Color.Lime, Color.Green,
            Color.Cyan, Color.Teal,
            Color.Blue, Color.Navy,
            Color.Magenta, Color.Purple,
            Color.Gray, Color.Silver,
            Color.FloralWhite, Color.DarkGray,
            ResolveColor("#C0DCC0"), ResolveColor("#A6CAF0")
        }
    End Function

    ''' <summary>
    ''' Sixteen entries with white at index 0 and black at 15, so the quantizer's failure fallback
    ''' returns white for this palette.
    ''' </summary>
    Public Function GenerateFixedPaletteMacSystem() As List(Of Color)
        Return New List(Of Color) From {
            Color.White, ResolveColor("#FCF400"),
            ResolveColor("#FF6400"), ResolveColor("#DD0202"),
            ResolveColor("#F00285"), ResolveColor("#4600A5"),
            ResolveColor("#0000D5"), ResolveColor("#00AEE9"),
            ResolveColor("#1AB90C"), ResolveColor("#006407"),
            ResolveColor("#572800"), ResolveColor("#917035"),
            ResolveColor("#C1C1C1"), ResolveColor("#818181"),
            ResolveColor("#3E3E3E"), Color.Black
        }
    End Function

    ''' <summary>
    ''' Six levels per channel (0, 51, 102, 153, 204 and 255) give 216 opaque colors, with blue
    ''' changing fastest, so index = r*36 + g*6 + b. For example, (102, 0, 255) is r=2, g=0, b=5,
    ''' which is index 77.
    ''' </summary>
    Public Function GenerateFixedPaletteWebSafe() As List(Of Color)

        Dim ColorList As New List(Of Color)

        For r = 0 To 5 : For g = 0 To 5 : For b = 0 To 5

                    ColorList.Add(Color.FromArgb(r * 51, g * 51, b * 51))

                Next : Next : Next

        ' Transparent lands at index 216 and is the only entry with alpha below 255, so
        ' PaletteQuantizerOctree treats it as the transparent color.
        ColorList.Add(Color.Transparent)

        Return ColorList

    End Function

    ''' <summary>
    ''' Index equals gray level: entry i is the opaque color (i, i, i), for 256 entries.
    ''' </summary>
    Public Function GenerateFixedPaletteGrayscale() As List(Of Color)

        Dim ColorList As New List(Of Color)

        For i = 0 To 255
            ColorList.Add(Color.FromArgb(i, i, i))
        Next

        Return ColorList

    End Function

    ''' <summary>
    ''' Source must have at least 256 entries, and only its alpha is read; entries past 255 are
    ''' ignored. Entry i becomes the gray (i, i, i), with alpha 0 where Source(i) had alpha 0 and
    ''' opaque otherwise. For example, Source(5).A = 0 gives ARGB (0, 5, 5, 5).
    ''' </summary>
    Public Function GenerateFixedPaletteIndexedRaw(Source As List(Of Color)) As List(Of Color)

        Dim ColorList As New List(Of Color)

        For i = 0 To 255
            If Source(i).A = 0 Then
                ColorList.Add(Color.FromArgb(0, i, i, i))
            Else
                ColorList.Add(Color.FromArgb(i, i, i))
            End If
        Next

        Return ColorList

    End Function

    ''' <summary>
    ''' Black sits at index 0 and white at 1, so a failed lookup in the quantizer falls back to
    ''' black.
    ''' </summary>
    Public Function GenerateFixedPaletteMonochrome() As List(Of Color)

        Return New List(Of Color) From {Color.Black, Color.White}

    End Function

End Module
