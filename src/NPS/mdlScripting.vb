Option Explicit On

Imports System.Drawing.Text
Imports Zentavia.NPS.mdlBucketFill
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

''' <summary>
''' This module contains functions to read and write scriptable types
''' </summary>
Public Module mdlScripting
''' <summary>
''' Starts as an empty string, not Nothing.
''' </summary>
Public StartupScriptPath As String = ""

''' <summary>
''' Convert text to an NPS scriptable type, using the type to find the matching value
''' </summary>
''' <typeparam name="T">Scriptable type: a supported enumeration, String, Integer, Single, Boolean or Point</typeparam>
Public Function TextToScriptableType(Of T)(Text As String) As T
    ' The full name of T, such as "System.Drawing.Point", selects the branch, and the Object
    ' that comes back is converted to T on return. A T with no branch still compiles, but it
    ' throws InvalidCastException at run time from the final Else.
    Return TextToScriptableType(Text, GetType(T).ToString)
End Function

''' <summary>
''' Reader behind the generic overload. TypeName is compared with the full name of each supported
''' type in turn, and the first equal string picks the branch, so a new type must be tested through
''' GetType(...).ToString exactly as the generic overload builds it. Enumeration branches lower-case
''' Text once and compare it with fixed labels, returning the matching member boxed as Object. Text
''' that no label accepts raises InvalidScriptableTypeException carrying the type label and the
''' original, not lower-cased, text. A Text of Nothing reaches ToLower in every enumeration branch
''' and throws NullReferenceException there, before any label is compared.
''' </summary>
Private Function TextToScriptableType(Text As String, TypeName As String) As Object

    ' Returned exactly as given, including Nothing and any surrounding spaces.
    If TypeName = GetType(String).ToString Then
        ' The caller's own string reference comes back untouched: no trimming and no case change,
        ' unlike the lower-casing every enumeration branch applies. The generic overload then
        ' converts the Object back to String, so nothing is parsed or validated for this type.
        Return Text
    ElseIf TypeName = GetType(Integer).ToString Then
        ' Parsed with the current culture. FormatException and OverflowException propagate
        ' unwrapped, unlike in the Point branch; for example, "2147483648" overflows. Leading
        ' and trailing spaces are accepted here, although the enumeration branches reject
        ' them.
        Return Integer.Parse(Text)
    ElseIf TypeName = GetType(Single).ToString Then
        ' Commas become dots before parsing with the invariant culture, so "3,25" and "3.25"
        ' both give 3.25 whatever the machine's regional settings are. The cost is that a
        ' comma can never act as a thousands separator: "1,000.5" turns into "1.000.5" and
        ' Convert.ToSingle throws FormatException. The writer always emits a dot, so values it
        ' wrote read back unchanged.
        Return Convert.ToSingle(Text.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture)
    ElseIf TypeName = GetType(Boolean).ToString Then
        ' Delegated to StringToBool. On a round trip the writer hands it "True" or "False".
        Return StringToBool(Text)
    ElseIf TypeName = GetType(Point).ToString Then
        ' Expects "x,y" with integer parts; for example, "12,-4" gives Point(12, -4). Any
        ' parts after the second are ignored, so "1,2,3" gives Point(1, 2).
        Try
            ' StringSplitOptions.None keeps empty parts, so "5," yields "5" and "", and
            ' converting the empty part fails. Text with no comma has only one part and fails
            ' when index 1 is read.
            Dim TextSplit() As String = Text.Split({","c}, StringSplitOptions.None)
            ' CInt converts each part through the language's string conversion, so a part with a
            ' fraction is rounded rather than rejected, a half going to the even neighbour; with a
            ' dot decimal mark "2.5,3.5" gives Point(2, 4). A part beyond the Integer range, such
            ' as "3000000000,0", overflows inside the Try and is rethrown as
            ' InvalidScriptableTypeException like any other bad part. The X part comes first and
            ' the Y part second, the same order the writer uses when it joins them.
            Return New Point(CInt(TextSplit(0)), CInt(TextSplit(1)))
        Catch ex As Exception
            ' Every failure above is rethrown as InvalidScriptableTypeException: a missing
            ' part, a part that is not a number, or Nothing. This is the same type the
            ' enumeration branches raise in Case Else, so a caller can catch one exception
            ' type for a bad Point or a bad enumeration label.
            Throw New InvalidScriptableTypeException(NameOf(Point), Text)
        End Try
    ElseIf TypeName = GetType(NPSScrollWheelAction).ToString Then
        ' Every enumeration branch below follows this pattern: the text is lower-cased once,
        ' compared with each label in order, and the first match returns its member boxed as
        ' Object. The labels are the member names in lower case, so the writer's PascalCase
        ' output, or any other casing of it, compares equal to them. Here empty text is listed
        ' beside "normalscroll", so a blank entry selects NormalScroll instead of raising an
        ' error.
        Select Case Text.ToLower
            Case "", "normalscroll", 0
                Return NPSScrollWheelAction.NormalScroll
            Case "disabled", 1
                Return NPSScrollWheelAction.Disabled
            Case "forcehorizontal", 2
                Return NPSScrollWheelAction.ForceHorizontal
            Case "forcevertical", 3
                Return NPSScrollWheelAction.ForceVertical
            Case "zoom", 4
                Return NPSScrollWheelAction.Zoom
            Case "drawwidth", 5
                Return NPSScrollWheelAction.DrawWidth
            Case "cyclecolor", 6
                Return NPSScrollWheelAction.CycleColor
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSScrollWheelAction), Text)
        End Select
    ElseIf TypeName = GetType(NPSCompositingMode).ToString Then
        Select Case Text.ToLower
            ' Every label here is text, including "0" and "1", which are compared as strings
            ' after lower-casing. "overlay" and "sourceover" are further names for Blend, and
            ' "replace" and "sourcecopy" are further names for Overwrite.
            Case "blend", "overlay", "sourceover", "0"
                ' Whichever of the four labels was read, the writer later emits "Blend", so an
                ' alias such as "sourceover" is replaced by the canonical spelling the next time
                ' the value is saved.
                Return NPSCompositingMode.Blend
            Case "overwrite", "replace", "sourcecopy", "1"
                ' Likewise "replace" and "sourcecopy" are read as Overwrite and saved back as
                ' "Overwrite", so only the canonical spelling survives a save.
                Return NPSCompositingMode.Overwrite
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSCompositingMode), Text)
        End Select
    ElseIf TypeName = GetType(NPSTransparencyEditingMode).ToString Then
        ' This type has no empty-text label, so a blank entry is not given a default and ends in
        ' an error. The three labels are the member names in lower case, matching the writer's
        ' "Alpha", "Keyed" and "Opaque" once lower-cased.
        Select Case Text.ToLower
            Case "alpha", 2
                Return NPSTransparencyEditingMode.Alpha
            Case "keyed", 1
                Return NPSTransparencyEditingMode.Keyed
            Case "opaque", 0
                Return NPSTransparencyEditingMode.Opaque
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSTransparencyEditingMode), Text)
        End Select
    ElseIf TypeName = GetType(NPSPaletteColorCyclingMode).ToString Then
        Select Case Text.ToLower
            ' Both "pick", which the writer produces, and "none" select None. Empty text
            ' selects it as well.
            Case "", "pick", "none", 0
                Return NPSPaletteColorCyclingMode.None
            Case "gradonce", 1
                Return NPSPaletteColorCyclingMode.GradOnce
            Case "gradlinear", 2
                Return NPSPaletteColorCyclingMode.GradLinear
            Case "gradwave", 3
                Return NPSPaletteColorCyclingMode.GradWave
            Case "gradvertical", 4
                Return NPSPaletteColorCyclingMode.GradVertical
            ' "rand" is a short alias for Random. The writer emits the full "Random", so a
            ' hand-written "rand" becomes "Random" the next time the value is saved.
            Case "rand", "random", 5
                Return NPSPaletteColorCyclingMode.Random
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSPaletteColorCyclingMode), Text)
        End Select
    ElseIf TypeName = GetType(NPSDrawingShape).ToString Then
        ' Only the two shape names are labels, with no empty-text default, so a blank value ends
        ' in an error rather than picking a shape. The same words, "square" and "round", are also
        ' aliases in the airbrush branch; which enumeration they produce depends solely on T, not
        ' on the text.
        Select Case Text.ToLower
            Case "square", 0
                Return NPSDrawingShape.Square
            Case "round", 1
                Return NPSDrawingShape.Round
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSDrawingShape), Text)
        End Select
    ElseIf TypeName = GetType(NPSBrushShape).ToString Then
        ' The labels keep the member spelling "caligraphy" with a single l, so "calligraphyne" is
        ' not among them. Each label is the lower-cased writer output, for example "CaligraphyNE"
        ' becomes "caligraphyne". No label is empty, so a blank brush shape ends in an error
        ' instead of falling back to a default shape.
        Select Case Text.ToLower
            Case "filledsquare", 1
                Return NPSBrushShape.FilledSquare
            Case "filledcircle", 2
                Return NPSBrushShape.FilledCircle
            Case "hollowsquare", 3
                Return NPSBrushShape.HollowSquare
            Case "hollowcircle", 4
                Return NPSBrushShape.HollowCircle
            Case "straightcross", 5
                Return NPSBrushShape.StraightCross
            Case "diagonalcross", 6
                Return NPSBrushShape.DiagonalCross
            Case "caligraphyne", 7
                Return NPSBrushShape.CaligraphyNE
            Case "caligraphynw", 8
                Return NPSBrushShape.CaligraphyNW
            Case "horizontalline", 9
                Return NPSBrushShape.HorizontalLine
            Case "verticalline", 10
                Return NPSBrushShape.VerticalLine
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSBrushShape), Text)
        End Select
    ElseIf TypeName = GetType(NPSAirbrushShape).ToString Then
        ' Each airbrush shape has two spellings. The first label in each case is the lower-cased
        ' member name the writer produces; the second is a shorter or reordered form, "square" and
        ' "round" for the noise shapes and "smoothsquare" and "smoothcircle" for the smooth ones.
        ' The smooth round shape is reached through "smoothcircle"; there is no "smoothround"
        ' label, and no label is empty.
        Select Case Text.ToLower
            Case "squarenoise", "square", 1
                Return NPSAirbrushShape.SquareNoise
            Case "roundnoise", "round", 2
                Return NPSAirbrushShape.RoundNoise
            Case "squaresmooth", "smoothsquare", 3
                Return NPSAirbrushShape.SquareSmooth
            Case "roundsmooth", "smoothcircle", 4
                Return NPSAirbrushShape.RoundSmooth
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSAirbrushShape), Text)
        End Select
    ElseIf TypeName = GetType(Enums.Compass).ToString Then
        ' The labels hold both the full word and its abbreviation. The writer emits the full
        ' word, which is the first label in each case.
        Select Case Text.ToLower
            Case "north", "n", 2
                Return Enums.Compass.N
            Case "northeast", "ne", 4
                Return Enums.Compass.NE
            Case "east", "e", 64
                Return Enums.Compass.E
            Case "southeast", "se", 1024
                Return Enums.Compass.SE
            Case "south", "s", 512
                Return Enums.Compass.S
            Case "southwest", "sw", 256
                Return Enums.Compass.SW
            Case "west", "w", 16
                Return Enums.Compass.W
            ' No label returns Enums.Compass.NewPicks, so that member cannot be produced from text
            ' by this branch.
            Case "northwest", "nw", 1, 0
                Return Enums.Compass.NW
            ' "auto" is an alias for Center. The writer emits "Center" for this member, so text
            ' written with "auto" is saved back as "Center".
            Case "center", "auto", 32
                Return Enums.Compass.Center
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(Enums.Compass), Text)
        End Select
    ElseIf TypeName = GetType(ContentAlignment).ToString Then
        ' Unlike most branches, the labels here are plain strings with no empty-text default and
        ' no aliases, one per named member. Each is the lower-cased form of what the writer emits,
        ' so a named alignment read back from written text returns the same member; for example
        ' "MiddleCenter" becomes "middlecenter" and selects ContentAlignment.MiddleCenter. Text
        ' such as "center" or "middle" matches nothing and raises InvalidScriptableTypeException
        ' with that text.
        Select Case Text.ToLower
            Case "topleft"
                Return ContentAlignment.TopLeft
            Case "topcenter"
                Return ContentAlignment.TopCenter
            Case "topright"
                Return ContentAlignment.TopRight
            Case "middleleft"
                Return ContentAlignment.MiddleLeft
            Case "middlecenter"
                Return ContentAlignment.MiddleCenter
            Case "middleright"
                Return ContentAlignment.MiddleRight
            Case "bottomleft"
                Return ContentAlignment.BottomLeft
            Case "bottomcenter"
                Return ContentAlignment.BottomCenter
            Case "bottomright"
                Return ContentAlignment.BottomRight
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(ContentAlignment), Text)
        End Select
    ElseIf TypeName = GetType(TextRenderingHint).ToString Then
        ' These labels are not the TextRenderingHint names: "none" selects SingleBitPerPixel
        ' and "cleartype" selects ClearTypeGridFit. TextRenderingHint.SystemDefault has no
        ' label here, and the writer has no case for it either.
        Select Case Text.ToLower
            Case "none"
                Return TextRenderingHint.SingleBitPerPixel
            ' Empty text selects the grid-fitted single-bit mode, not SystemDefault.
            Case "gridfit", ""
                Return TextRenderingHint.SingleBitPerPixelGridFit
            Case "antialias"
                Return TextRenderingHint.AntiAlias
            Case "antialiasgridfit"
                Return TextRenderingHint.AntiAliasGridFit
            Case "cleartype"
                Return TextRenderingHint.ClearTypeGridFit
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(TextRenderingHint), Text)
        End Select
    ElseIf TypeName = GetType(System.Windows.Forms.FormWindowState).ToString Then
        ' The labels are the three window state names in lower case, matching the writer's
        ' "Normal", "Minimized" and "Maximized" once lower-cased. There is no empty label, so a
        ' blank window state is not defaulted to Normal and ends in an error.
        Select Case Text.ToLower
            Case "normal", 0
                Return System.Windows.Forms.FormWindowState.Normal
            Case "minimized", 1
                Return System.Windows.Forms.FormWindowState.Minimized
            Case "maximized", 2
                Return System.Windows.Forms.FormWindowState.Maximized
            Case Else
                ' The error names the setting "WindowState" rather than the type name
                ' FormWindowState. The writer uses the same label.
                Throw New InvalidScriptableTypeException("WindowState", Text)
        End Select
    ElseIf TypeName = GetType(NPSScrollWheelMode).ToString Then
        ' The label "disabled" also appears in the scroll wheel action branch, so identical text
        ' yields a member of a different enumeration depending on T alone. The four labels here
        ' are the lower-cased writer outputs, and no empty default is listed.
        Select Case Text.ToLower
            Case "disabled", 0
                Return NPSScrollWheelMode.Disabled
            Case "smooth", 1
                Return NPSScrollWheelMode.Smooth
            Case "discrete", 2
                Return NPSScrollWheelMode.Discrete
            Case "absolute", 3
                Return NPSScrollWheelMode.Absolute
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSScrollWheelMode), Text)
        End Select
    ElseIf TypeName = GetType(NPSEyedropperScope).ToString Then
        ' "activelayer" and "alllayers" are also labels in the CropFitTarget branch below. Which
        ' enumeration identical text produces depends solely on T, chosen before the text is
        ' examined. No label is empty, so a blank scope ends in an error.
        Select Case Text.ToLower
            Case "activelayer", 0
                Return NPSEyedropperScope.ActiveLayer
            Case "alllayers", 1
                Return NPSEyedropperScope.AllLayers
            Case "screen", 2
                Return NPSEyedropperScope.Screen
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSEyedropperScope), Text)
        End Select
    ElseIf TypeName = GetType(CropFitTarget).ToString Then
        ' Four labels, each the lower-cased member name and each identical, character for
        ' character, to what the writer emits for this type, since the writer already uses lower
        ' case for it. No empty label exists.
        Select Case Text.ToLower
            Case "selection", 0
                Return CropFitTarget.Selection
            Case "activelayer", 1
                Return CropFitTarget.ActiveLayer
            Case "alllayers", 2
                Return CropFitTarget.AllLayers
            Case "canvas", 3
                Return CropFitTarget.Canvas
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(CropFitTarget), Text)
        End Select
    ElseIf TypeName = GetType(CropFitSource).ToString Then
        ' Both "selection", the writer's spelling, and the full member name "selectionbounds"
        ' select SelectionBounds. The other five labels match the writer's lower-case output
        ' exactly. "canvasboundscroponly" and "canvasboundsfit" share a prefix, but each label is
        ' compared as a whole string, so neither can match the other.
        Select Case Text.ToLower
            Case "selection", "selectionbounds", 0
                Return CropFitSource.SelectionBounds
            Case "content", 1
                Return CropFitSource.Content
            Case "canvasboundscroponly", 2
                Return CropFitSource.CanvasBoundsCropOnly
            Case "canvasboundsfit", 3
                Return CropFitSource.CanvasBoundsFit
            Case "alllayercontent", 4
                Return CropFitSource.AllLayerContent
            Case "alllayerbounds", 5
                Return CropFitSource.AllLayerBounds
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(CropFitSource), Text)
        End Select
    ElseIf TypeName = GetType(NPSColorMode).ToString Then
        ' There is no empty-text default here, so "" throws. "argb" and "full" are aliases for
        ' TrueColor. This enumeration has "namedcolors", where the layer colour mode below has
        ' "palette".
        Select Case Text.ToLower
            Case "argb", "truecolor", "full"
                Return NPSColorMode.TrueColor
            Case "highcolor"
                Return NPSColorMode.HighColor
            Case "namedcolors"
                Return NPSColorMode.NamedColors
            Case "websafe"
                Return NPSColorMode.WebSafe
            Case "grayscale"
                Return NPSColorMode.Grayscale
            Case "bitmap"
                Return NPSColorMode.Bitmap
            Case "indexed"
                Return NPSColorMode.Indexed
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSColorMode), Text)
        End Select
    ElseIf TypeName = GetType(NPSLayerColorMode).ToString Then
        ' Shares the TrueColor aliases with NPSColorMode above. It uses "palette" instead of
        ' "namedcolors", and "" throws.
        Select Case Text.ToLower
            Case "argb", "truecolor", "full"
                Return NPSLayerColorMode.TrueColor
            Case "highcolor"
                Return NPSLayerColorMode.HighColor
            Case "websafe"
                Return NPSLayerColorMode.WebSafe
            Case "grayscale"
                Return NPSLayerColorMode.Grayscale
            Case "bitmap"
                Return NPSLayerColorMode.Bitmap
            Case "palette"
                Return NPSLayerColorMode.Palette
            Case "indexed"
                Return NPSLayerColorMode.Indexed
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSLayerColorMode), Text)
        End Select
    ElseIf TypeName = GetType(NPSLayerTransparencyMode).ToString Then
        Select Case Text.ToLower
            ' Empty text selects AlphaChannel. The writer always writes an explicit name, so
            ' "" only comes from hand-written or older text.
            Case "alphachannel", ""
                Return NPSLayerTransparencyMode.AlphaChannel
            Case "alphabit"
                Return NPSLayerTransparencyMode.AlphaBit
            Case "transparentcolor"
                Return NPSLayerTransparencyMode.TransparentColor
            Case "none"
                Return NPSLayerTransparencyMode.None
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSLayerTransparencyMode), Text)
        End Select
    ElseIf TypeName = GetType(NPSLayerFrameDisposalMethod).ToString Then
        Select Case Text.ToLower
            ' Empty text selects Default, the same value the writer spells "Default".
            Case "default", ""
                Return NPSLayerFrameDisposalMethod.Default
            Case "combine"
                Return NPSLayerFrameDisposalMethod.Combine
            Case "background"
                Return NPSLayerFrameDisposalMethod.Background
            Case "previous"
                Return NPSLayerFrameDisposalMethod.Previous
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSLayerFrameDisposalMethod), Text)
        End Select
    ElseIf TypeName = GetType(NPSTitleBarMode).ToString Then
        ' The six labels are the lower-cased title bar mode names, so the writer's "MatchNPSTheme"
        ' compares equal to "matchnpstheme" after lower-casing. There is no empty label, so a
        ' blank title bar setting is not defaulted to Default but ends in an error.
        Select Case Text.ToLower
            Case "default", 0
                Return NPSTitleBarMode.Default
            Case "matchnpstheme", 1
                Return NPSTitleBarMode.MatchNPSTheme
            Case "matchaccentcolor", 2
                Return NPSTitleBarMode.MatchAccentColor
            Case "acrylicmaterial", 3
                Return NPSTitleBarMode.AcrylicMaterial
            Case "micamaterial", 4
                Return NPSTitleBarMode.MicaMaterial
            Case "tabbedmaterial", 5
                Return NPSTitleBarMode.TabbedMaterial
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSTitleBarMode), Text)
        End Select
    ElseIf TypeName = GetType(NPSLayerRenderer).ToString Then
        ' "nps" and "npsunmanaged" share a prefix, but each label is compared as a whole string,
        ' so "npsunmanaged" cannot select NPS. The labels match the writer's "DotNet", "NPS" and
        ' "NPSUnmanaged" in lower case, and no empty default is listed.
        Select Case Text.ToLower
            Case "dotnet", 0
                Return NPSLayerRenderer.DotNet
            Case "nps", 1
                Return NPSLayerRenderer.NPS
            Case "npsunmanaged", 2
                Return NPSLayerRenderer.NPSUnmanaged
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSLayerRenderer), Text)
        End Select
    ElseIf TypeName = GetType(NPSLayerBlendingMode).ToString Then
        ' Three labels select Normal: empty text, the member name and "alpha". This "alpha" is
        ' unrelated to NPSTransparencyEditingMode.Alpha, because T picks the branch before the
        ' text is looked at. The remaining labels are the lower-cased member names written by the
        ' writer, with "unknown" listed as well. Because the writer emits "Normal", a layer read
        ' from "alpha" or from empty text is saved back under the explicit name.
        Select Case Text.ToLower
            Case "", "normal", "alpha", 0
                Return NPSLayerBlendingMode.Normal
            Case "dissolve", 1
                Return NPSLayerBlendingMode.Dissolve
            Case "keyed", 2
                Return NPSLayerBlendingMode.Keyed
            Case "multiply", 3
                Return NPSLayerBlendingMode.Multiply
            Case "screen", 4
                Return NPSLayerBlendingMode.Screen
            Case "overlay", 5
                Return NPSLayerBlendingMode.Overlay
            Case "hardlight", 6
                Return NPSLayerBlendingMode.HardLight
            Case "softlight", 7
                Return NPSLayerBlendingMode.SoftLight
            Case "hardmix", 8
                Return NPSLayerBlendingMode.HardMix
            Case "colordodge", 9
                Return NPSLayerBlendingMode.ColorDodge
            Case "colorburn", 10
                Return NPSLayerBlendingMode.ColorBurn
            Case "add", 11
                Return NPSLayerBlendingMode.Add
            Case "subtract", 12
                Return NPSLayerBlendingMode.Subtract
            Case "divide", 13
                Return NPSLayerBlendingMode.Divide
            Case "difference", 14
                Return NPSLayerBlendingMode.Difference
            Case "exclusion", 15
                Return NPSLayerBlendingMode.Exclusion
            Case "lightenonly", 16
                Return NPSLayerBlendingMode.LightenOnly
            Case "darkenonly", 17
                Return NPSLayerBlendingMode.DarkenOnly
            Case "lightercolor", 18
                Return NPSLayerBlendingMode.LighterColor
            Case "darkercolor", 19
                Return NPSLayerBlendingMode.DarkerColor
            Case "bitwiseand", 20
                Return NPSLayerBlendingMode.BitwiseAND
            Case "bitwiseor", 21
                Return NPSLayerBlendingMode.BitwiseOR
            Case "bitwisexor", 22
                Return NPSLayerBlendingMode.BitwiseXOR
            Case "bitwisexnor", 23
                Return NPSLayerBlendingMode.BitwiseXNOR
            Case "bitwiseoverimpbase", 24
                Return NPSLayerBlendingMode.BitwiseOverIMPBase
            Case "bitwisebaseimpover", 25
                Return NPSLayerBlendingMode.BitwiseBaseIMPOver
            Case "hslhue", 30
                Return NPSLayerBlendingMode.HSLHue
            Case "hslsaturation", 31
                Return NPSLayerBlendingMode.HSLSaturation
            Case "hslcolor", 32
                Return NPSLayerBlendingMode.HSLColor
            Case "hsllightness", 33
                Return NPSLayerBlendingMode.HSLLightness
            Case "hslrollhue", 34
                Return NPSLayerBlendingMode.HSLRollHue
            Case "rgbred", 26
                Return NPSLayerBlendingMode.RGBRed
            Case "rgbgreen", 27
                Return NPSLayerBlendingMode.RGBGreen
            Case "rgbblue", 28
                Return NPSLayerBlendingMode.RGBBlue
            Case "rgbaverage", 29
                Return NPSLayerBlendingMode.RGBAverage
            Case "unknown"
                Return NPSLayerBlendingMode.Unknown
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSLayerBlendingMode), Text)
        End Select
    ElseIf TypeName = GetType(NPSFillStyle).ToString Then
        ' Three labels, no aliases and no empty default; they are the writer's "BorderFill",
        ' "BorderOnly" and "FillOnly" lower-cased.
        Select Case Text.ToLower
            Case "borderfill", 2
                Return NPSFillStyle.BorderFill
            Case "borderonly", 1
                Return NPSFillStyle.BorderOnly
            Case "fillonly", 3
                Return NPSFillStyle.FillOnly
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSFillStyle), Text)
        End Select
    ElseIf TypeName = GetType(NPSFillMode).ToString Then
        ' The four fill mode labels are the lower-cased writer outputs. A blank fill mode has no
        ' default and ends in an error.
        Select Case Text.ToLower
            Case "all", 0
                Return NPSFillMode.All
            Case "contiguous", 1
                Return NPSFillMode.Contiguous
            Case "bounded", 2
                Return NPSFillMode.Bounded
            Case "inverse", 3
                Return NPSFillMode.Inverse
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSFillMode), Text)
        End Select
    ElseIf TypeName = GetType(HatchStyle).ToString Then
        Select Case Text.ToLower
            ' -1 is not a HatchStyle member. It is the value this module pairs with "Solid",
            ' and the writer maps -1 back to "Solid". Empty text also selects it. The boxed
            ' Integer returned here is converted to T by the generic overload. Enum.GetValues
            ' never yields -1, so GetValueList(Of HatchStyle) does not offer "Solid".
            Case "solid", "", -1
                Return -1
            ' From here on each label is the lower-cased HatchStyle member name the writer emits,
            ' so "Percent05" is read through "percent05" with its leading zero; "percent5" is not
            ' a label.
            Case "horizontal", 0
                Return HatchStyle.Horizontal
            Case "vertical", 1
                Return HatchStyle.Vertical
            Case "forwarddiagonal", 2
                Return HatchStyle.ForwardDiagonal
            Case "backwarddiagonal", 3
                Return HatchStyle.BackwardDiagonal
            Case "cross", 4
                Return HatchStyle.Cross
            Case "diagonalcross", 5
                Return HatchStyle.DiagonalCross
            Case "percent05", 6
                Return HatchStyle.Percent05
            Case "percent10", 7
                Return HatchStyle.Percent10
            Case "percent20", 8
                Return HatchStyle.Percent20
            Case "percent25", 9
                Return HatchStyle.Percent25
            Case "percent30", 10
                Return HatchStyle.Percent30
            Case "percent40", 11
                Return HatchStyle.Percent40
            Case "percent50", 12
                Return HatchStyle.Percent50
            Case "percent60", 13
                Return HatchStyle.Percent60
            Case "percent70", 14
                Return HatchStyle.Percent70
            Case "percent75", 15
                Return HatchStyle.Percent75
            Case "percent80", 16
                Return HatchStyle.Percent80
            Case "percent90", 17
                Return HatchStyle.Percent90
            Case "lightdownwarddiagonal", 18
                Return HatchStyle.LightDownwardDiagonal
            Case "lightupwarddiagonal", 19
                Return HatchStyle.LightUpwardDiagonal
            Case "darkdownwarddiagonal", 20
                Return HatchStyle.DarkDownwardDiagonal
            Case "darkupwarddiagonal", 21
                Return HatchStyle.DarkUpwardDiagonal
            Case "widedownwarddiagonal", 22
                Return HatchStyle.WideDownwardDiagonal
            Case "wideupwarddiagonal", 23
                Return HatchStyle.WideUpwardDiagonal
            Case "lightvertical", 24
                Return HatchStyle.LightVertical
            Case "lighthorizontal", 25
                Return HatchStyle.LightHorizontal
            Case "narrowvertical", 26
                Return HatchStyle.NarrowVertical
            Case "narrowhorizontal", 27
                Return HatchStyle.NarrowHorizontal
            Case "darkvertical", 28
                Return HatchStyle.DarkVertical
            Case "darkhorizontal", 29
                Return HatchStyle.DarkHorizontal
            Case "dasheddownwarddiagonal", 30
                Return HatchStyle.DashedDownwardDiagonal
            Case "dashedupwarddiagonal", 31
                Return HatchStyle.DashedUpwardDiagonal
            Case "dashedhorizontal", 32
                Return HatchStyle.DashedHorizontal
            Case "dashedvertical", 33
                Return HatchStyle.DashedVertical
            Case "smallconfetti", 34
                Return HatchStyle.SmallConfetti
            Case "largeconfetti", 35
                Return HatchStyle.LargeConfetti
            Case "zigzag", 36
                Return HatchStyle.ZigZag
            Case "wave", 37
                Return HatchStyle.Wave
            Case "diagonalbrick", 38
                Return HatchStyle.DiagonalBrick
            Case "horizontalbrick", 39
                Return HatchStyle.HorizontalBrick
            Case "weave", 40
                Return HatchStyle.Weave
            Case "plaid", 41
                Return HatchStyle.Plaid
            Case "divot", 42
                Return HatchStyle.Divot
            Case "dottedgrid", 43
                Return HatchStyle.DottedGrid
            Case "dotteddiamond", 44
                Return HatchStyle.DottedDiamond
            Case "shingle", 45
                Return HatchStyle.Shingle
            Case "trellis", 46
                Return HatchStyle.Trellis
            Case "sphere", 47
                Return HatchStyle.Sphere
            Case "smallgrid", 48
                Return HatchStyle.SmallGrid
            Case "smallcheckerboard", 49
                Return HatchStyle.SmallCheckerBoard
            Case "largecheckerboard", 50
                Return HatchStyle.LargeCheckerBoard
            Case "outlineddiamond", 51
                Return HatchStyle.OutlinedDiamond
            Case "soliddiamond", 52
                Return HatchStyle.SolidDiamond
            ' In GDI+ HatchStyle.LargeGrid has the same value as Cross, so "largegrid" yields
            ' a value that cannot be told apart from "cross", and writing it back gives
            ' "Cross". The 4 in this case never decides a match because the "cross" case above
            ' already lists 4 and Select Case stops at the first hit.
            Case "largegrid", 4
                Return HatchStyle.LargeGrid
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(HatchStyle), Text)
        End Select
    ElseIf TypeName = GetType(NPSDragDropAction).ToString Then
        Select Case Text.ToLower
            Case "", 0
                Return NPSDragDropAction.None
            Case "openincurrentwindow", 1
                Return NPSDragDropAction.OpenInCurrentWindow
            Case "openinnewwindow", 2
                Return NPSDragDropAction.OpenInNewWindow
            Case "createselection", 3
                Return NPSDragDropAction.CreateSelection
            Case "createlayer", 4
                Return NPSDragDropAction.CreateLayer
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSDragDropAction), Text)
        End Select
    ElseIf TypeName = GetType(NPSDarkMode).ToString Then
        Select Case Text.ToLower
            Case "", "auto", "automatic", 0
                ' Empty text, "auto" and "automatic" all select Auto, and the writer spells it
                ' "Auto".
                Return Global.Zentavia.NPS.mdlSkin.NPSDarkMode.Auto
            Case "light", 1
                Return Global.Zentavia.NPS.mdlSkin.NPSDarkMode.Light
            Case "dark", 2
                Return Global.Zentavia.NPS.mdlSkin.NPSDarkMode.Dark
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSDarkMode), Text)
        End Select
    ElseIf TypeName = GetType(NPSDebugOption).ToString Then
        Select Case Text.ToLower
            ' Empty text and "prerelease" select PrereleaseOnly, so a blank setting falls back to
            ' that option. "true" and "false" are also labels, so a value stored as Boolean text
            ' selects Always or Never respectively. The writer emits "prerelease", "always" and
            ' "never", each of which is listed here verbatim.
            Case "", "prerelease", 1
                Return NPSDebugOption.PrereleaseOnly
            Case "always", "true", 2
                Return NPSDebugOption.Always
            Case "never", "false", 0
                Return NPSDebugOption.Never
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSDebugOption), Text)
        End Select
    ElseIf TypeName = GetType(NPSSelectionRefineType).ToString Then
        ' Eight labels, each the lower-cased refine type name, with no aliases and no empty
        ' default. "fillup" and "filldown" follow the member names FillUp and FillDown, so
        ' "filltop" or "fillbottom" are not accepted.
        Select Case Text.ToLower
            Case "fillwidth", 0
                Return NPSSelectionRefineType.FillWidth
            Case "fillheight", 1
                Return NPSSelectionRefineType.FillHeight
            Case "fillleft", 2
                Return NPSSelectionRefineType.FillLeft
            Case "fillright", 3
                Return NPSSelectionRefineType.FillRight
            Case "fillup", 4
                Return NPSSelectionRefineType.FillUp
            Case "filldown", 5
                Return NPSSelectionRefineType.FillDown
            Case "expand", 6
                Return NPSSelectionRefineType.Expand
            Case "shrink", 7
                Return NPSSelectionRefineType.Shrink
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSSelectionRefineType), Text)
        End Select
    ElseIf TypeName = GetType(NPSObjectMoveType).ToString Then
        ' The ten labels are the lower-cased move type names the writer produces, for example
        ' "originviewport" for OriginViewport. Neither empty text nor aliases are accepted.
        Select Case Text.ToLower
            Case "left", 0
                Return NPSObjectMoveType.Left
            Case "right", 1
                Return NPSObjectMoveType.Right
            Case "top", 2
                Return NPSObjectMoveType.Top
            Case "bottom", 3
                Return NPSObjectMoveType.Bottom
            Case "center", 4
                Return NPSObjectMoveType.Center
            Case "centerhorizontal", 5
                Return NPSObjectMoveType.CenterHorizontal
            Case "centervertical", 6
                Return NPSObjectMoveType.CenterVertical
            Case "origincanvas", 7
                Return NPSObjectMoveType.OriginCanvas
            Case "originlayer", 8
                Return NPSObjectMoveType.OriginLayer
            Case "originviewport", 9
                Return NPSObjectMoveType.OriginViewport
            Case Else
                Throw New InvalidScriptableTypeException("NPSSelectionMoveType", Text)
        End Select
    ElseIf TypeName = GetType(NPSInternalFilter).ToString Then
        ' Several labels repeat words from other branches: "bitwiseand", "bitwiseor" and
        ' "bitwisexor" are also blending mode labels, "plaid" and "wave" are also hatch style
        ' labels, and "grayscale" is also a colour mode label. T chooses the branch before the
        ' text is compared, so the same word yields a filter only when T is NPSInternalFilter. No
        ' label is empty, so a blank filter name ends in an error.
        Select Case Text.ToLower
            Case "blackandwhite", 0
                Return NPSInternalFilter.BlackAndWhite
            Case "invert", 1
                Return NPSInternalFilter.Invert
            Case "brighten", 2
                Return NPSInternalFilter.Brighten
            Case "highlight", 3
                Return NPSInternalFilter.Highlight
            Case "darken", 4
                Return NPSInternalFilter.Darken
            Case "smoke", 5
                Return NPSInternalFilter.Smoke
            Case "diffuse", 6
                Return NPSInternalFilter.Diffuse
            Case "blur", 7
                Return NPSInternalFilter.Blur
            Case "emboss", 8
                Return NPSInternalFilter.Emboss
            Case "grayscale", 9
                Return NPSInternalFilter.Grayscale
            Case "desaturate", 10
                Return NPSInternalFilter.Desaturate
            Case "colorswap", 11
                Return NPSInternalFilter.ColorSwap
            Case "redeyeremoval", 12
                Return NPSInternalFilter.RedEyeRemoval
            Case "sharpen", 13
                Return NPSInternalFilter.Sharpen
            Case "wave", 14
                Return NPSInternalFilter.Wave
            Case "basergb", 15
                Return NPSInternalFilter.BaseRGB
            Case "recolor", 16
                Return NPSInternalFilter.Recolor
            Case "noise", 17
                Return NPSInternalFilter.Noise
            Case "speckle", 18
                Return NPSInternalFilter.Speckle
            Case "solarize", 19
                Return NPSInternalFilter.Solarize
            Case "posterize", 20
                Return NPSInternalFilter.Posterize
            Case "twotone", 21
                Return NPSInternalFilter.TwoTone
            Case "graphicpen", 22
                Return NPSInternalFilter.GraphicPen
            Case "frostedglass", 23
                Return NPSInternalFilter.FrostedGlass
            Case "rain", 24
                Return NPSInternalFilter.Rain
            Case "bitwiseand", 25
                Return NPSInternalFilter.BitwiseAND
            Case "bitwiseor", 26
                Return NPSInternalFilter.BitwiseOR
            Case "bitwisexor", 27
                Return NPSInternalFilter.BitwiseXOR
            Case "bitwiseeqv", 28
                Return NPSInternalFilter.BitwiseEQV
            Case "bitwiseimp1", 29
                Return NPSInternalFilter.BitwiseIMP1
            Case "bitwiseimp2", 30
                Return NPSInternalFilter.BitwiseIMP2
            Case "plaid", 31
                Return NPSInternalFilter.Plaid
            Case "settransparentcolor", 32
                Return NPSInternalFilter.SetTransparentColor
            Case "colortoalpha", 33
                Return NPSInternalFilter.ColorToAlpha
            Case "maskcolorize", 34
                Return NPSInternalFilter.MaskColorize
            Case "addition", 35
                Return NPSInternalFilter.Addition
            Case "subtraction", 36
                Return NPSInternalFilter.Subtraction
            Case "multiplication", 37
                Return NPSInternalFilter.Multiplication
            Case "opacify", 38
                Return NPSInternalFilter.Opacify
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSInternalFilter), Text)
        End Select
    ElseIf TypeName = GetType(PyriteExtensionModel.NPSExtensionIndexedImageBehavior).ToString Then
        ' Every label in this branch is a plain string. Each writer output, such as
        ' "ModifiesPositionOnly", lower-cases to one of them, so every behaviour the writer
        ' produces reads back as the same member.
        Select Case Text.ToLower
            ' Empty text selects TrueColorOnly. The writer never produces "" for this type.
            Case "", "truecoloronly"
                Return PyriteExtensionModel.NPSExtensionIndexedImageBehavior.TrueColorOnly
            Case "blocked"
                Return PyriteExtensionModel.NPSExtensionIndexedImageBehavior.Blocked
            Case "modifiescoloronly"
                Return PyriteExtensionModel.NPSExtensionIndexedImageBehavior.ModifiesColorOnly
            Case "modifiespositiononly"
                Return PyriteExtensionModel.NPSExtensionIndexedImageBehavior.ModifiesPositionOnly
            Case "native"
                Return PyriteExtensionModel.NPSExtensionIndexedImageBehavior.Native
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(PyriteExtensionModel.NPSExtensionIndexedImageBehavior), Text)
        End Select
    ElseIf TypeName = GetType(InterpolationMode).ToString Then
        ' Empty text and "default" select InterpolationMode.Default. The other labels are the
        ' lower-cased member names the writer emits. InterpolationMode.Invalid has no label, so it
        ' cannot be produced from text.
        Select Case Text.ToLower
            Case "", "default", 0
                Return InterpolationMode.Default
            Case "low", 1
                Return InterpolationMode.Low
            Case "high", 2
                Return InterpolationMode.High
            Case "bilinear", 3
                Return InterpolationMode.Bilinear
            Case "bicubic", 4
                Return InterpolationMode.Bicubic
            Case "nearestneighbor", 5
                Return InterpolationMode.NearestNeighbor
            Case "highqualitybilinear", 6
                Return InterpolationMode.HighQualityBilinear
            Case "highqualitybicubic", 7
                Return InterpolationMode.HighQualityBicubic
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(InterpolationMode), Text)
        End Select
    ElseIf TypeName = GetType(NPSTextEffect).ToString Then
        ' Empty text and "none" select None. The remaining labels are the lower-cased names the
        ' writer emits, including "gradienth" and "gradientv" for the two gradient effects.
        Select Case Text.ToLower
            Case "", "none", 0
                Return NPSTextEffect.None
            Case "outline", 1
                Return NPSTextEffect.Outline
            Case "sponge", 6
                Return NPSTextEffect.Sponge
            Case "shadow", 2
                Return NPSTextEffect.Shadow
            Case "glow", 3
                Return NPSTextEffect.Glow
            Case "gradienth", 4
                Return NPSTextEffect.GradientH
            Case "gradientv", 5
                Return NPSTextEffect.GradientV
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSTextEffect), Text)
        End Select
    ElseIf TypeName = GetType(NPSTextBackground).ToString Then
        ' Empty text and "transparent" select Transparent. The label "solid" also appears in the
        ' hatch style branch, where it yields -1; here it yields NPSTextBackground.Solid because T
        ' chose this branch. "blur" is likewise shared with the filter labels.
        Select Case Text.ToLower
            Case "", "transparent", 0
                Return NPSTextBackground.Transparent
            Case "solid", 1
                Return NPSTextBackground.Solid
            Case "rounded", 2
                Return NPSTextBackground.Rounded
            Case "averagecolor", 3
                Return NPSTextBackground.AverageColor
            Case "blur", 4
                Return NPSTextBackground.Blur
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSTextBackground), Text)
        End Select
    ElseIf TypeName = GetType(NPSDrawingTool).ToString Then
        ' Each tool accepts its bare name and the same name with a "tb" prefix. "bucketfill",
        ' "tbbucketfill", "rectangle" and "tbrectangle" (the Drawing options page's Rectangle) are
        ' extra aliases. The writer emits only the bare name. There is no empty-text default, so
        ' "" throws.
        Select Case Text.ToLower
            ' Every label in this branch is a plain string, so matching is purely textual: the
            ' lower-cased input must equal one label exactly. The writer's spelling for each tool
            ' lower-cases to the first label of its case, so every tool it writes reads back as
            ' the same tool. For example "TextureBrush" becomes "texturebrush", and whole-string
            ' comparison keeps it apart from the separate "brush" label.
            Case "pointer", "tbpointer"
                Return NPSDrawingTool.Pointer
            Case "move", "tbmove"
                Return NPSDrawingTool.Move
            Case "rectangularselect", "tbrectangularselect"
                Return NPSDrawingTool.RectangularSelect
            Case "hand", "tbhand"
                Return NPSDrawingTool.Hand
            Case "freeformselect", "tbfreeformselect"
                Return NPSDrawingTool.FreeformSelect
            Case "zoom", "tbzoom"
                Return NPSDrawingTool.Zoom
            Case "magicwand", "tbmagicwand"
                Return NPSDrawingTool.MagicWand
            Case "gradient", "tbgradient"
                Return NPSDrawingTool.Gradient
            Case "eyedropper", "tbeyedropper"
                Return NPSDrawingTool.Eyedropper
            Case "fill", "tbfill", "bucketfill", "tbbucketfill"
                Return NPSDrawingTool.Fill
            Case "pencil", "tbpencil"
                Return NPSDrawingTool.Pencil
            Case "eraser", "tberaser"
                Return NPSDrawingTool.Eraser
            Case "airbrush", "tbairbrush"
                Return NPSDrawingTool.Airbrush
            Case "filtertool", "tbfiltertool"
                Return NPSDrawingTool.FilterTool
            Case "line", "tbline"
                Return NPSDrawingTool.Line
            Case "warp", "tbwarp"
                Return NPSDrawingTool.Warp
            Case "basicrectangle", "tbbasicrectangle", "rectangle", "tbrectangle"
                Return NPSDrawingTool.BasicRectangle
            Case "roundedrectangle", "tbroundedrectangle"
                Return NPSDrawingTool.RoundedRectangle
            Case "ellipse", "tbellipse"
                Return NPSDrawingTool.Ellipse
            Case "polygon", "tbpolygon"
                Return NPSDrawingTool.Polygon
            Case "text", "tbtext"
                Return NPSDrawingTool.Text
            Case "bezier", "tbbezier"
                Return NPSDrawingTool.Bezier
            Case "clone", "tbclone"
                Return NPSDrawingTool.Clone
            Case "texturebrush", "tbtexturebrush"
                Return NPSDrawingTool.TextureBrush
            Case "brush", "tbbrush"
                Return NPSDrawingTool.Brush
            Case "custombrush", "tbcustombrush"
                Return NPSDrawingTool.CustomBrush
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSDrawingTool), Text)
        End Select
    Else
        ' An unsupported type raises InvalidCastException rather than
        ' InvalidScriptableTypeException. This lets callers tell a type with no branch apart
        ' from a bad value. The message carries both the text and the full type name.
        Throw New InvalidCastException("Invalid NPS scriptable type specified: value """ & Text & """ of type " & TypeName)
    End If
End Function

''' <summary>
''' Convert an NPS scriptable type to text, using the type to find the matching string
''' </summary>
''' <typeparam name="T">Scriptable type: a supported enumeration, String, Integer, Long, Single, Boolean or Point</typeparam>
Public Function ScriptableTypeToText(Of T)(Obj As T) As String
    ' T decides the branch, not the runtime type of Obj. A call where T is inferred as Object
    ' falls through to InvalidCastException even when the boxed value is of a supported type.
    Return ScriptableTypeToText(Obj, GetType(T).ToString)
End Function

''' <summary>
''' Mirror of the reader. It dispatches on the full name of T, casts the value to that type and
''' returns the spelling stored in scripts and settings. A value with no matching case, such as
''' an enumeration cast from an integer outside its declared members, reaches Case Else and
''' throws InvalidScriptableTypeException naming only the type, since there is no text to
''' report. Renaming any output here breaks existing files unless the reader still lists the old
''' spelling. The casing of the output is free because the reader lower-cases before comparing,
''' which is why some types below are written in lower case.
''' </summary>
Private Function ScriptableTypeToText(Obj As Object, TypeName As String) As String
    ' Dispatch works as in the reader: TypeName is compared with the full name of each supported
    ' type in order, and the first equal string selects the branch. The set of branches differs
    ' from the reader's. Long, HelpNavigator and NPSImageFormat are handled only here, so text
    ' written for them cannot be turned back into a value through TextToScriptableType(Of T).
    If TypeName = GetType(String).ToString Then
        ' An Obj of Nothing throws NullReferenceException here, so unlike reading, a Nothing
        ' string cannot be written.
        Return Obj.ToString
    ElseIf TypeName = GetType(Integer).ToString OrElse TypeName = GetType(Long).ToString Then
        ' Integer and Long share one branch and are written with the boxed value's own ToString,
        ' for example -42 as "-42". The reader has an Integer branch that parses this back with
        ' Integer.Parse, but no Long branch, so a written Long cannot be read through it.
        Return Obj.ToString
    ElseIf TypeName = GetType(Single).ToString Then
        ' Formatted with the invariant culture, so the decimal mark is always a dot. For
        ' example, 0.75 is written as "0.75" even where the local mark is a comma. The reader
        ' accepts either mark.
        Return CSng(Obj).ToString(System.Globalization.CultureInfo.InvariantCulture)
    ElseIf TypeName = GetType(Boolean).ToString Then
        ' Gives "True" or "False", the same pair GetValueList returns for Boolean.
        Return Obj.ToString
    ElseIf TypeName = GetType(Point).ToString Then
        ' Writes "x,y" with no spaces; for example, Point(12, -4) gives "12,-4". This is the
        ' exact form the reader splits on its comma, so the two must change together.
        Return CType(Obj, Point).X & "," & CType(Obj, Point).Y
    ElseIf TypeName = GetType(NPSScrollWheelAction).ToString Then
        ' Each enumeration branch casts Obj to its type and returns a string literal rather than
        ' calling Enum.ToString, so renaming a member in code does not change saved text.
        ' Lower-casing these seven strings gives labels the reader lists, for example "CycleColor"
        ' and "cyclecolor". A value with no case reaches Case Else, whose exception names the type
        ' but carries no text.
        Select Case CType(Obj, NPSScrollWheelAction)
            Case NPSScrollWheelAction.NormalScroll
                Return "NormalScroll"
            Case NPSScrollWheelAction.Disabled
                Return "Disabled"
            Case NPSScrollWheelAction.ForceHorizontal
                Return "ForceHorizontal"
            Case NPSScrollWheelAction.ForceVertical
                Return "ForceVertical"
            Case NPSScrollWheelAction.Zoom
                Return "Zoom"
            Case NPSScrollWheelAction.DrawWidth
                Return "DrawWidth"
            Case NPSScrollWheelAction.CycleColor
                Return "CycleColor"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSScrollWheelAction))
        End Select
    ElseIf TypeName = GetType(NPSCompositingMode).ToString Then
        ' Only the two canonical names are written; the reader's aliases "overlay", "sourceover",
        ' "replace", "sourcecopy", "0" and "1" are never produced by this branch.
        Select Case CType(Obj, NPSCompositingMode)
            Case NPSCompositingMode.Blend
                Return "Blend"
            Case NPSCompositingMode.Overwrite
                Return "Overwrite"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSCompositingMode))
        End Select
    ElseIf TypeName = GetType(NPSTransparencyEditingMode).ToString Then
        ' The three outputs are the member names; lower-cased they equal the reader's labels. A
        ' value outside these three reaches Case Else.
        Select Case CType(Obj, NPSTransparencyEditingMode)
            Case NPSTransparencyEditingMode.Alpha
                Return "Alpha"
            Case NPSTransparencyEditingMode.Keyed
                Return "Keyed"
            Case NPSTransparencyEditingMode.Opaque
                Return "Opaque"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSTransparencyEditingMode))
        End Select
    ElseIf TypeName = GetType(NPSPaletteColorCyclingMode).ToString Then
        Select Case CType(Obj, NPSPaletteColorCyclingMode)
            Case NPSPaletteColorCyclingMode.None
                ' None is written as "Pick", not "None". The reader lists "pick" for None, and
                ' that label must stay for saved values to load.
                Return "Pick"
            Case NPSPaletteColorCyclingMode.GradOnce
                Return "GradOnce"
            Case NPSPaletteColorCyclingMode.GradLinear
                Return "GradLinear"
            Case NPSPaletteColorCyclingMode.GradWave
                Return "GradWave"
            Case NPSPaletteColorCyclingMode.GradVertical
                Return "GradVertical"
            Case NPSPaletteColorCyclingMode.Random
                Return "Random"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSPaletteColorCyclingMode))
        End Select
    ElseIf TypeName = GetType(NPSDrawingShape).ToString Then
        ' Square and Round are written by name; lower-cased they are the two labels the reader
        ' accepts for this type.
        Select Case CType(Obj, NPSDrawingShape)
            Case NPSDrawingShape.Square
                Return "Square"
            Case NPSDrawingShape.Round
                Return "Round"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSDrawingShape))
        End Select
    ElseIf TypeName = GetType(NPSBrushShape).ToString Then
        ' The ten brush shapes are written by member name, including the single-l "Caligraphy"
        ' spelling that the reader's labels also use, so the two sides stay aligned only while
        ' both keep that spelling.
        Select Case CType(Obj, NPSBrushShape)
            Case NPSBrushShape.FilledSquare
                Return "FilledSquare"
            Case NPSBrushShape.FilledCircle
                Return "FilledCircle"
            Case NPSBrushShape.HollowSquare
                Return "HollowSquare"
            Case NPSBrushShape.HollowCircle
                Return "HollowCircle"
            Case NPSBrushShape.StraightCross
                Return "StraightCross"
            Case NPSBrushShape.DiagonalCross
                Return "DiagonalCross"
            Case NPSBrushShape.CaligraphyNE
                Return "CaligraphyNE"
            Case NPSBrushShape.CaligraphyNW
                Return "CaligraphyNW"
            Case NPSBrushShape.HorizontalLine
                Return "HorizontalLine"
            Case NPSBrushShape.VerticalLine
                Return "VerticalLine"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSBrushShape))
        End Select
    ElseIf TypeName = GetType(NPSAirbrushShape).ToString Then
        ' Each airbrush shape is written with its full member name, which is the first of the two
        ' labels the reader lists; the shorter reader aliases such as "square" are never written.
        Select Case CType(Obj, NPSAirbrushShape)
            Case NPSAirbrushShape.SquareNoise
                Return "SquareNoise"
            Case NPSAirbrushShape.RoundNoise
                Return "RoundNoise"
            Case NPSAirbrushShape.SquareSmooth
                Return "SquareSmooth"
            Case NPSAirbrushShape.RoundSmooth
                Return "RoundSmooth"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSAirbrushShape))
        End Select
    ElseIf TypeName = GetType(Enums.Compass).ToString Then
        ' Directions are written as full words rather than member names, so N becomes "North" and
        ' SE becomes "Southeast". The reader accepts both the words and the abbreviations, but
        ' only the words appear in written text. "Center" is written for Center, while the
        ' reader's "auto" alias for it is never produced.
        Select Case CType(Obj, Enums.Compass)
            Case Enums.Compass.N
                Return "North"
            Case Enums.Compass.NE
                Return "Northeast"
            Case Enums.Compass.E
                Return "East"
            Case Enums.Compass.SE
                Return "Southeast"
            Case Enums.Compass.S
                Return "South"
            Case Enums.Compass.SW
                Return "Southwest"
            Case Enums.Compass.W
                Return "West"
            ' NewPicks shares the "Northwest" spelling with NW, and the reader maps
            ' "northwest" to NW, so a saved NewPicks comes back as NW. Code that must tell the
            ' two apart cannot rely on a round trip through text.
            Case Enums.Compass.NW, Enums.Compass.NewPicks
                Return "Northwest"
            Case Enums.Compass.Center
                Return "Center"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(Enums.Compass))
        End Select
    ElseIf TypeName = GetType(ContentAlignment).ToString Then
        ' The nine named alignments are written by name. ContentAlignment members are distinct
        ' powers of two, so a value combining two of them, such as TopLeft Or TopRight, matches
        ' none of these cases and reaches Case Else instead of being split into parts.
        Select Case CType(Obj, ContentAlignment)
            Case ContentAlignment.TopLeft
                Return "TopLeft"
            Case ContentAlignment.TopCenter
                Return "TopCenter"
            Case ContentAlignment.TopRight
                Return "TopRight"
            Case ContentAlignment.MiddleLeft
                Return "MiddleLeft"
            Case ContentAlignment.MiddleCenter
                Return "MiddleCenter"
            Case ContentAlignment.MiddleRight
                Return "MiddleRight"
            Case ContentAlignment.BottomLeft
                Return "BottomLeft"
            Case ContentAlignment.BottomCenter
                Return "BottomCenter"
            Case ContentAlignment.BottomRight
                Return "BottomRight"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(ContentAlignment))
        End Select
    ElseIf TypeName = GetType(TextRenderingHint).ToString Then
        ' These spellings follow the reader's labels above rather than the enumeration names,
        ' so the two lists must change together.
        Select Case CType(Obj, TextRenderingHint)
            Case TextRenderingHint.SingleBitPerPixel
                Return "None"
            Case TextRenderingHint.SingleBitPerPixelGridFit
                Return "GridFit"
            Case TextRenderingHint.AntiAlias
                Return "AntiAlias"
            Case TextRenderingHint.AntiAliasGridFit
                Return "AntiAliasGridFit"
            Case TextRenderingHint.ClearTypeGridFit
                Return "ClearType"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(TextRenderingHint))
        End Select
    ElseIf TypeName = GetType(System.Windows.Forms.FormWindowState).ToString Then
        ' The three window states are written by name and equal the reader's labels once
        ' lower-cased.
        Select Case CType(Obj, System.Windows.Forms.FormWindowState)
            Case System.Windows.Forms.FormWindowState.Normal
                Return "Normal"
            Case System.Windows.Forms.FormWindowState.Minimized
                Return "Minimized"
            Case System.Windows.Forms.FormWindowState.Maximized
                Return "Maximized"
            Case Else
                ' Uses the same "WindowState" label as the reader, so messages for this type
                ' match in both directions.
                Throw New InvalidScriptableTypeException("WindowState")
        End Select
    ElseIf TypeName = GetType(System.Windows.Forms.HelpNavigator).ToString Then
        ' Also write-only: the reader has no HelpNavigator branch, so this text cannot be
        ' turned back into a value here.
        Select Case CType(Obj, System.Windows.Forms.HelpNavigator)
            Case System.Windows.Forms.HelpNavigator.AssociateIndex
                Return "AssociateIndex"
            Case System.Windows.Forms.HelpNavigator.Find
                Return "Find"
            Case System.Windows.Forms.HelpNavigator.Index
                Return "Index"
            Case System.Windows.Forms.HelpNavigator.KeywordIndex
                Return "KeywordIndex"
            Case System.Windows.Forms.HelpNavigator.TableOfContents
                Return "TableOfContents"
            Case System.Windows.Forms.HelpNavigator.Topic
                Return "Topic"
            Case System.Windows.Forms.HelpNavigator.TopicId
                ' The spelling is "TopicID", which differs in case from the member name
                ' TopicId.
                Return "TopicID"
            Case Else
                ' The label comes from NameOf(HelpNavigator), so the error names the short
                ' type name rather than the full name used for dispatch.
                Throw New InvalidScriptableTypeException(NameOf(HelpNavigator))
        End Select
    ElseIf TypeName = GetType(NPSScrollWheelMode).ToString Then
        ' Four scroll wheel modes are written by name. "Disabled" here is the same word the scroll
        ' wheel action branch writes, so the text alone does not show which of the two types it
        ' belongs to; the reader resolves it by T.
        Select Case CType(Obj, NPSScrollWheelMode)
            Case NPSScrollWheelMode.Disabled
                Return "Disabled"
            Case NPSScrollWheelMode.Smooth
                Return "Smooth"
            Case NPSScrollWheelMode.Discrete
                Return "Discrete"
            Case NPSScrollWheelMode.Absolute
                Return "Absolute"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSScrollWheelMode))
        End Select
    ElseIf TypeName = GetType(NPSEyedropperScope).ToString Then
        ' "ActiveLayer" and "AllLayers" are also words the crop fit branches write, in lower case;
        ' when the text is read back, T decides which enumeration they become.
        Select Case CType(Obj, NPSEyedropperScope)
            Case NPSEyedropperScope.ActiveLayer
                Return "ActiveLayer"
            Case NPSEyedropperScope.AllLayers
                Return "AllLayers"
            Case NPSEyedropperScope.Screen
                Return "Screen"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSEyedropperScope))
        End Select
    ElseIf TypeName = GetType(CropFitTarget).ToString Then
        Select Case CType(Obj, CropFitTarget)
            ' Written in lower case, unlike most types here. The reader lower-cases its input
            ' before comparing, so the case of this output makes no difference to matching.
            Case CropFitTarget.Selection
                Return "selection"
            Case CropFitTarget.ActiveLayer
                Return "activelayer"
            Case CropFitTarget.AllLayers
                Return "alllayers"
            Case CropFitTarget.Canvas
                Return "canvas"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(CropFitTarget))
        End Select
    ElseIf TypeName = GetType(CropFitSource).ToString Then
        Select Case CType(Obj, CropFitSource)
            Case CropFitSource.SelectionBounds
                ' SelectionBounds is written with the short label "selection", which the
                ' reader lists first for it.
                Return "selection"
            Case CropFitSource.Content
                Return "content"
            Case CropFitSource.CanvasBoundsCropOnly
                Return "canvasboundscroponly"
            Case CropFitSource.CanvasBoundsFit
                Return "canvasboundsfit"
            Case CropFitSource.AllLayerContent
                Return "alllayercontent"
            Case CropFitSource.AllLayerBounds
                Return "alllayerbounds"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(CropFitSource))
        End Select
    ElseIf TypeName = GetType(NPSImageFormat).ToString Then
        ' This type is write-only. The reader has no NPSImageFormat branch, so reading it
        ' falls through to InvalidCastException. Several outputs are short tags rather than
        ' member names, for example "NPSD" for NPSDocument and "BRU" for ObsidianBrush.
        Select Case CType(Obj, NPSImageFormat)
            ' Image formats are written as short file-type tags, "Raw" for BitmapRaw, "TIF" for
            ' TIF and so on, with Invalid mapped to empty text. Because Invalid yields "" rather
            ' than an exception, GetValueList(Of NPSImageFormat) includes an empty string among
            ' its entries.
            Case NPSImageFormat.BitmapRaw
                Return "Raw"
            Case NPSImageFormat.BMP
                Return "BMP"
            Case NPSImageFormat.GIF
                Return "GIF"
            Case NPSImageFormat.Invalid
                ' Invalid is written as empty text instead of throwing, so callers get ""
                ' rather than an exception for this value.
                Return ""
            Case NPSImageFormat.JPG
                Return "JPG"
            Case NPSImageFormat.NPSDocument
                Return "NPSD"
            Case NPSImageFormat.ObsidianBrush
                Return "BRU"
            Case NPSImageFormat.PNG
                Return "PNG"
            Case NPSImageFormat.TIF
                Return "TIF"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSImageFormat))
        End Select
    ElseIf TypeName = GetType(NPSColorMode).ToString Then
        ' The seven colour modes are written by member name. Each lower-cases to a reader label,
        ' and the reader's aliases "argb" and "full" are never emitted.
        Select Case CType(Obj, NPSColorMode)
            Case NPSColorMode.TrueColor
                Return "TrueColor"
            Case NPSColorMode.HighColor
                Return "HighColor"
            Case NPSColorMode.NamedColors
                Return "NamedColors"
            Case NPSColorMode.WebSafe
                Return "WebSafe"
            Case NPSColorMode.Grayscale
                Return "Grayscale"
            Case NPSColorMode.Bitmap
                Return "Bitmap"
            Case NPSColorMode.Indexed
                Return "Indexed"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSColorMode))
        End Select
    ElseIf TypeName = GetType(NPSLayerColorMode).ToString Then
        Select Case CType(Obj, NPSColorMode)
            Case NPSColorMode.TrueColor
                Return "TrueColor"
            Case NPSColorMode.HighColor
                Return "HighColor"
            Case NPSColorMode.WebSafe
                Return "WebSafe"
            Case NPSColorMode.Grayscale
                Return "Grayscale"
            Case NPSColorMode.Bitmap
                Return "Bitmap"
            Case NPSColorMode.Indexed
                Return "Indexed"
            Case NPSColorMode.NamedColors
                Return "Palette"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSLayerColorMode))
        End Select
    ElseIf TypeName = GetType(NPSLayerTransparencyMode).ToString Then
        ' Lower-cased, each of the four outputs equals a label in the reader's transparency
        ' branch, so these modes read back as the same member.
        Select Case CType(Obj, NPSLayerTransparencyMode)
            Case NPSLayerTransparencyMode.AlphaChannel
                Return "AlphaChannel"
            Case NPSLayerTransparencyMode.AlphaBit
                Return "AlphaBit"
            Case NPSLayerTransparencyMode.TransparentColor
                Return "TransparentColor"
            Case NPSLayerTransparencyMode.None
                Return "None"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSLayerTransparencyMode))
        End Select
    ElseIf TypeName = GetType(NPSLayerFrameDisposalMethod).ToString Then
        ' Written by name, with Default spelled "Default"; each lower-cases to a reader label, so
        ' all four disposal methods read back as the same member.
        Select Case CType(Obj, NPSLayerFrameDisposalMethod)
            Case NPSLayerFrameDisposalMethod.Default
                Return "Default"
            Case NPSLayerFrameDisposalMethod.Combine
                Return "Combine"
            Case NPSLayerFrameDisposalMethod.Background
                Return "Background"
            Case NPSLayerFrameDisposalMethod.Previous
                Return "Previous"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSLayerFrameDisposalMethod))
        End Select
    ElseIf TypeName = GetType(NPSTitleBarMode).ToString Then
        ' The six title bar modes are written by member name, for example "MatchAccentColor";
        ' lower-cased they are the reader's labels.
        Select Case CType(Obj, NPSTitleBarMode)
            Case NPSTitleBarMode.Default
                Return "Default"
            Case NPSTitleBarMode.MatchNPSTheme
                Return "MatchNPSTheme"
            Case NPSTitleBarMode.MatchAccentColor
                Return "MatchAccentColor"
            Case NPSTitleBarMode.AcrylicMaterial
                Return "AcrylicMaterial"
            Case NPSTitleBarMode.MicaMaterial
                Return "MicaMaterial"
            Case NPSTitleBarMode.TabbedMaterial
                Return "TabbedMaterial"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSTitleBarMode))
        End Select
    ElseIf TypeName = GetType(NPSLayerRenderer).ToString Then
        ' Three renderer names, written as the member names. "NPS" and "NPSUnmanaged" differ only
        ' by a suffix and are kept apart by whole-string comparison in the reader.
        Select Case CType(Obj, NPSLayerRenderer)
            Case NPSLayerRenderer.DotNet
                Return "DotNet"
            Case NPSLayerRenderer.NPS
                Return "NPS"
            Case NPSLayerRenderer.NPSUnmanaged
                Return "NPSUnmanaged"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSLayerRenderer))
        End Select
    ElseIf TypeName = GetType(NPSLayerBlendingMode).ToString Then
        Select Case CType(Obj, NPSLayerBlendingMode)
            ' Every member, Unknown included, has a spelling, and the reader lists each one as
            ' a label, so any written blending mode has a matching label on load.
            Case NPSLayerBlendingMode.Normal
                ' Normal is written as "Normal" even when it was read from empty text or from the
                ' "alpha" alias.
                Return "Normal"
            Case NPSLayerBlendingMode.Dissolve
                Return "Dissolve"
            Case NPSLayerBlendingMode.Keyed
                Return "Keyed"
            Case NPSLayerBlendingMode.Multiply
                Return "Multiply"
            Case NPSLayerBlendingMode.Screen
                Return "Screen"
            Case NPSLayerBlendingMode.Overlay
                Return "Overlay"
            Case NPSLayerBlendingMode.HardLight
                Return "HardLight"
            Case NPSLayerBlendingMode.SoftLight
                Return "SoftLight"
            Case NPSLayerBlendingMode.HardMix
                Return "HardMix"
            Case NPSLayerBlendingMode.ColorDodge
                Return "ColorDodge"
            Case NPSLayerBlendingMode.ColorBurn
                Return "ColorBurn"
            Case NPSLayerBlendingMode.Add
                Return "Add"
            Case NPSLayerBlendingMode.Subtract
                Return "Subtract"
            Case NPSLayerBlendingMode.Divide
                Return "Divide"
            Case NPSLayerBlendingMode.Difference
                Return "Difference"
            Case NPSLayerBlendingMode.Exclusion
                Return "Exclusion"
            Case NPSLayerBlendingMode.LightenOnly
                Return "LightenOnly"
            Case NPSLayerBlendingMode.DarkenOnly
                Return "DarkenOnly"
            Case NPSLayerBlendingMode.LighterColor
                Return "LighterColor"
            Case NPSLayerBlendingMode.DarkerColor
                Return "DarkerColor"
            Case NPSLayerBlendingMode.BitwiseAND
                Return "BitwiseAND"
            Case NPSLayerBlendingMode.BitwiseOR
                Return "BitwiseOR"
            Case NPSLayerBlendingMode.BitwiseXOR
                Return "BitwiseXOR"
            Case NPSLayerBlendingMode.BitwiseXNOR
                Return "BitwiseXNOR"
            Case NPSLayerBlendingMode.BitwiseOverIMPBase
                Return "BitwiseOverIMPBase"
            Case NPSLayerBlendingMode.BitwiseBaseIMPOver
                Return "BitwiseBaseIMPOver"
            Case NPSLayerBlendingMode.HSLHue
                Return "HSLHue"
            Case NPSLayerBlendingMode.HSLSaturation
                Return "HSLSaturation"
            Case NPSLayerBlendingMode.HSLColor
                Return "HSLColor"
            Case NPSLayerBlendingMode.HSLLightness
                Return "HSLLightness"
            Case NPSLayerBlendingMode.HSLRollHue
                Return "HSLRollHue"
            Case NPSLayerBlendingMode.RGBRed
                Return "RGBRed"
            Case NPSLayerBlendingMode.RGBGreen
                Return "RGBGreen"
            Case NPSLayerBlendingMode.RGBBlue
                Return "RGBBlue"
            Case NPSLayerBlendingMode.RGBAverage
                Return "RGBAverage"
            ' "Unknown" is written like any other mode, and the reader lists "unknown" as a
            ' label for it.
            Case NPSLayerBlendingMode.Unknown
                Return "Unknown"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSLayerBlendingMode))
        End Select
    ElseIf TypeName = GetType(NPSFillStyle).ToString Then
        ' The three fill styles are written by member name; lower-cased, each is a label in the
        ' reader's fill style branch.
        Select Case CType(Obj, NPSFillStyle)
            Case NPSFillStyle.BorderFill
                Return "BorderFill"
            Case NPSFillStyle.BorderOnly
                Return "BorderOnly"
            Case NPSFillStyle.FillOnly
                Return "FillOnly"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSFillStyle))
        End Select
    ElseIf TypeName = GetType(NPSFillMode).ToString Then
        ' Fill modes are written by member name, giving the four labels the reader lists in lower
        ' case.
        Select Case CType(Obj, NPSFillMode)
            Case NPSFillMode.All
                Return "All"
            Case NPSFillMode.Contiguous
                Return "Contiguous"
            Case NPSFillMode.Bounded
                Return "Bounded"
            Case NPSFillMode.Inverse
                Return "Inverse"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSFillMode))
        End Select
    ElseIf TypeName = GetType(HatchStyle).ToString Then
        Select Case CType(Obj, HatchStyle)
            ' The module's solid-fill value is matched before any real HatchStyle member, so
            ' it never reaches Case Else. The reader returns -1 for "solid" and for empty
            ' text.
            Case -1
                Return "Solid"
            ' HatchStyle.Min shares this value, so it is written as "Horizontal".
            Case HatchStyle.Horizontal
                Return "Horizontal"
            Case HatchStyle.Vertical
                Return "Vertical"
            Case HatchStyle.ForwardDiagonal
                Return "ForwardDiagonal"
            Case HatchStyle.BackwardDiagonal
                Return "BackwardDiagonal"
            ' LargeGrid and HatchStyle.Max share this value, so both land here and are written
            ' as "Cross".
            Case HatchStyle.Cross
                Return "Cross"
            Case HatchStyle.DiagonalCross
                Return "DiagonalCross"
            ' The percentage styles keep their two-digit spelling, "Percent05" rather than
            ' "Percent5", matching the reader's "percent05" label.
            Case HatchStyle.Percent05
                Return "Percent05"
            Case HatchStyle.Percent10
                Return "Percent10"
            Case HatchStyle.Percent20
                Return "Percent20"
            Case HatchStyle.Percent25
                Return "Percent25"
            Case HatchStyle.Percent30
                Return "Percent30"
            Case HatchStyle.Percent40
                Return "Percent40"
            Case HatchStyle.Percent50
                Return "Percent50"
            Case HatchStyle.Percent60
                Return "Percent60"
            Case HatchStyle.Percent70
                Return "Percent70"
            Case HatchStyle.Percent75
                Return "Percent75"
            Case HatchStyle.Percent80
                Return "Percent80"
            Case HatchStyle.Percent90
                Return "Percent90"
            Case HatchStyle.LightDownwardDiagonal
                Return "LightDownwardDiagonal"
            Case HatchStyle.LightUpwardDiagonal
                Return "LightUpwardDiagonal"
            Case HatchStyle.DarkDownwardDiagonal
                Return "DarkDownwardDiagonal"
            Case HatchStyle.DarkUpwardDiagonal
                Return "DarkUpwardDiagonal"
            Case HatchStyle.WideDownwardDiagonal
                Return "WideDownwardDiagonal"
            Case HatchStyle.WideUpwardDiagonal
                Return "WideUpwardDiagonal"
            Case HatchStyle.LightVertical
                Return "LightVertical"
            Case HatchStyle.LightHorizontal
                Return "LightHorizontal"
            Case HatchStyle.NarrowVertical
                Return "NarrowVertical"
            Case HatchStyle.NarrowHorizontal
                Return "NarrowHorizontal"
            Case HatchStyle.DarkVertical
                Return "DarkVertical"
            Case HatchStyle.DarkHorizontal
                Return "DarkHorizontal"
            Case HatchStyle.DashedDownwardDiagonal
                Return "DashedDownwardDiagonal"
            Case HatchStyle.DashedUpwardDiagonal
                Return "DashedUpwardDiagonal"
            Case HatchStyle.DashedHorizontal
                Return "DashedHorizontal"
            Case HatchStyle.DashedVertical
                Return "DashedVertical"
            Case HatchStyle.SmallConfetti
                Return "SmallConfetti"
            Case HatchStyle.LargeConfetti
                Return "LargeConfetti"
            Case HatchStyle.ZigZag
                Return "ZigZag"
            Case HatchStyle.Wave
                Return "Wave"
            Case HatchStyle.DiagonalBrick
                Return "DiagonalBrick"
            Case HatchStyle.HorizontalBrick
                Return "HorizontalBrick"
            Case HatchStyle.Weave
                Return "Weave"
            Case HatchStyle.Plaid
                Return "Plaid"
            Case HatchStyle.Divot
                Return "Divot"
            Case HatchStyle.DottedGrid
                Return "DottedGrid"
            Case HatchStyle.DottedDiamond
                Return "DottedDiamond"
            Case HatchStyle.Shingle
                Return "Shingle"
            Case HatchStyle.Trellis
                Return "Trellis"
            Case HatchStyle.Sphere
                Return "Sphere"
            Case HatchStyle.SmallGrid
                Return "SmallGrid"
            Case HatchStyle.SmallCheckerBoard
                Return "SmallCheckerBoard"
            Case HatchStyle.LargeCheckerBoard
                Return "LargeCheckerBoard"
            Case HatchStyle.OutlinedDiamond
                Return "OutlinedDiamond"
            Case HatchStyle.SolidDiamond
                Return "SolidDiamond"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(HatchStyle))
        End Select
    ElseIf TypeName = GetType(NPSDragDropAction).ToString Then
        Select Case CType(Obj, NPSDragDropAction)
            Case NPSDragDropAction.None
                Return "None"
            Case NPSDragDropAction.OpenInCurrentWindow
                Return "OpenInCurrentWindow"
            Case NPSDragDropAction.OpenInNewWindow
                Return "OpenInNewWindow"
            Case NPSDragDropAction.CreateSelection
                Return "CreateSelection"
            Case NPSDragDropAction.CreateLayer
                Return "CreateLayer"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSDragDropAction))
        End Select
    ElseIf TypeName = GetType(NPSDarkMode).ToString Then
        ' The cast and the cases use the fully qualified mdlSkin type, and the reader returns
        ' members of that same type, so both sides agree on which NPSDarkMode is meant.
        Select Case CType(Obj, Global.Zentavia.NPS.mdlSkin.NPSDarkMode)
            Case Global.Zentavia.NPS.mdlSkin.NPSDarkMode.Auto
                Return "Auto"
            Case Global.Zentavia.NPS.mdlSkin.NPSDarkMode.Light
                Return "Light"
            Case Global.Zentavia.NPS.mdlSkin.NPSDarkMode.Dark
                Return "Dark"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSDarkMode))
        End Select
    ElseIf TypeName = GetType(NPSDebugOption).ToString Then
        Select Case CType(Obj, NPSDebugOption)
            Case NPSDebugOption.PrereleaseOnly
                ' NPSDebugOption is written in lower case. The reader lower-cases before
                ' matching, so the case of this text makes no difference.
                Return "prerelease"
            ' "always" is one of two reader labels for Always; the other, "true", is never
            ' written. Never is likewise written as "never" and not as "false".
            Case NPSDebugOption.Always
                Return "always"
            Case NPSDebugOption.Never
                Return "never"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSDebugOption))
        End Select
    ElseIf TypeName = GetType(NPSSelectionRefineType).ToString Then
        ' Eight refine types, each written by member name; lower-cased they are the reader's
        ' labels for this type.
        Select Case CType(Obj, NPSSelectionRefineType)
            Case NPSSelectionRefineType.FillWidth
                Return "FillWidth"
            Case NPSSelectionRefineType.FillHeight
                Return "FillHeight"
            Case NPSSelectionRefineType.FillLeft
                Return "FillLeft"
            Case NPSSelectionRefineType.FillRight
                Return "FillRight"
            Case NPSSelectionRefineType.FillUp
                Return "FillUp"
            Case NPSSelectionRefineType.FillDown
                Return "FillDown"
            Case NPSSelectionRefineType.Expand
                Return "Expand"
            Case NPSSelectionRefineType.Shrink
                Return "Shrink"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSSelectionRefineType))
        End Select
    ElseIf TypeName = GetType(NPSObjectMoveType).ToString Then
        ' The ten move types are written by member name, such as "OriginViewport"; lower-cased
        ' these are the reader's labels for this type.
        Select Case CType(Obj, NPSObjectMoveType)
            Case NPSObjectMoveType.Left
                Return "Left"
            Case NPSObjectMoveType.Right
                Return "Right"
            Case NPSObjectMoveType.Top
                Return "Top"
            Case NPSObjectMoveType.Bottom
                Return "Bottom"
            Case NPSObjectMoveType.Center
                Return "Center"
            Case NPSObjectMoveType.CenterHorizontal
                Return "CenterHorizontal"
            Case NPSObjectMoveType.CenterVertical
                Return "CenterVertical"
            Case NPSObjectMoveType.OriginCanvas
                Return "OriginCanvas"
            Case NPSObjectMoveType.OriginLayer
                Return "OriginLayer"
            Case NPSObjectMoveType.OriginViewport
                Return "OriginViewport"
            Case Else
                Throw New InvalidScriptableTypeException("NPSSelectionMoveType")
        End Select
    ElseIf TypeName = GetType(NPSInternalFilter).ToString Then
        ' Filters are written by member name, including mixed-case names such as "BitwiseIMP1" and
        ' "BaseRGB"; the reader's labels are these strings lower-cased.
        Select Case CType(Obj, NPSInternalFilter)
            Case NPSInternalFilter.BlackAndWhite
                Return "BlackAndWhite"
            Case NPSInternalFilter.Invert
                Return "Invert"
            Case NPSInternalFilter.Brighten
                Return "Brighten"
            Case NPSInternalFilter.Highlight
                Return "Highlight"
            Case NPSInternalFilter.Darken
                Return "Darken"
            Case NPSInternalFilter.Smoke
                Return "Smoke"
            Case NPSInternalFilter.Diffuse
                Return "Diffuse"
            Case NPSInternalFilter.Blur
                Return "Blur"
            Case NPSInternalFilter.Emboss
                Return "Emboss"
            Case NPSInternalFilter.Grayscale
                Return "Grayscale"
            Case NPSInternalFilter.Desaturate
                Return "Desaturate"
            Case NPSInternalFilter.ColorSwap
                Return "ColorSwap"
            Case NPSInternalFilter.RedEyeRemoval
                Return "RedEyeRemoval"
            Case NPSInternalFilter.Sharpen
                Return "Sharpen"
            Case NPSInternalFilter.Wave
                Return "Wave"
            Case NPSInternalFilter.BaseRGB
                Return "BaseRGB"
            Case NPSInternalFilter.Recolor
                Return "Recolor"
            Case NPSInternalFilter.Noise
                Return "Noise"
            Case NPSInternalFilter.Speckle
                Return "Speckle"
            Case NPSInternalFilter.Solarize
                Return "Solarize"
            Case NPSInternalFilter.Posterize
                Return "Posterize"
            Case NPSInternalFilter.TwoTone
                Return "TwoTone"
            Case NPSInternalFilter.GraphicPen
                Return "GraphicPen"
            Case NPSInternalFilter.FrostedGlass
                Return "FrostedGlass"
            Case NPSInternalFilter.Rain
                Return "Rain"
            Case NPSInternalFilter.BitwiseAND
                Return "BitwiseAND"
            Case NPSInternalFilter.BitwiseOR
                Return "BitwiseOR"
            Case NPSInternalFilter.BitwiseXOR
                Return "BitwiseXOR"
            Case NPSInternalFilter.BitwiseEQV
                Return "BitwiseEQV"
            Case NPSInternalFilter.BitwiseIMP1
                Return "BitwiseIMP1"
            Case NPSInternalFilter.BitwiseIMP2
                Return "BitwiseIMP2"
            Case NPSInternalFilter.Plaid
                Return "Plaid"
            Case NPSInternalFilter.SetTransparentColor
                Return "SetTransparentColor"
            Case NPSInternalFilter.ColorToAlpha
                Return "ColorToAlpha"
            Case NPSInternalFilter.MaskColorize
                Return "MaskColorize"
            Case NPSInternalFilter.Addition
                Return "Addition"
            Case NPSInternalFilter.Subtraction
                Return "Subtraction"
            Case NPSInternalFilter.Multiplication
                Return "Multiplication"
            Case NPSInternalFilter.Opacify
                Return "Opacify"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSInternalFilter))
        End Select
    ElseIf TypeName = GetType(PyriteExtensionModel.NPSExtensionIndexedImageBehavior).ToString Then
        ' The five behaviours are written by name. TrueColorOnly is written explicitly even though
        ' the reader also maps empty text to it.
        Select Case CType(Obj, PyriteExtensionModel.NPSExtensionIndexedImageBehavior)
            Case PyriteExtensionModel.NPSExtensionIndexedImageBehavior.TrueColorOnly
                Return "TrueColorOnly"
            Case PyriteExtensionModel.NPSExtensionIndexedImageBehavior.Blocked
                Return "Blocked"
            Case PyriteExtensionModel.NPSExtensionIndexedImageBehavior.ModifiesColorOnly
                Return "ModifiesColorOnly"
            Case PyriteExtensionModel.NPSExtensionIndexedImageBehavior.ModifiesPositionOnly
                Return "ModifiesPositionOnly"
            Case PyriteExtensionModel.NPSExtensionIndexedImageBehavior.Native
                Return "Native"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(PyriteExtensionModel.NPSExtensionIndexedImageBehavior))
        End Select
    ElseIf TypeName = GetType(InterpolationMode).ToString Then
        ' The cases are in a different order than in the reader. Order does not matter here
        ' because every member has a distinct value. InterpolationMode.Invalid has no case and
        ' reaches Case Else.
        Select Case CType(Obj, InterpolationMode)
            Case InterpolationMode.Bicubic
                Return "Bicubic"
            Case InterpolationMode.Bilinear
                Return "Bilinear"
            Case InterpolationMode.Default
                Return "Default"
            Case InterpolationMode.High
                Return "High"
            Case InterpolationMode.HighQualityBicubic
                Return "HighQualityBicubic"
            Case InterpolationMode.HighQualityBilinear
                Return "HighQualityBilinear"
            Case InterpolationMode.Low
                Return "Low"
            Case InterpolationMode.NearestNeighbor
                Return "NearestNeighbor"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(InterpolationMode))
        End Select
    ElseIf TypeName = GetType(NPSTextEffect).ToString Then
        ' Seven effects are written by member name, such as "GradientH"; lower-cased they are the
        ' reader's labels.
        Select Case CType(Obj, NPSTextEffect)
            Case NPSTextEffect.None
                Return "None"
            Case NPSTextEffect.Outline
                Return "Outline"
            Case NPSTextEffect.Sponge
                Return "Sponge"
            Case NPSTextEffect.Shadow
                Return "Shadow"
            Case NPSTextEffect.Glow
                Return "Glow"
            Case NPSTextEffect.GradientH
                Return "GradientH"
            Case NPSTextEffect.GradientV
                Return "GradientV"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSTextEffect))
        End Select
    ElseIf TypeName = GetType(NPSTextBackground).ToString Then
        ' The five text backgrounds are written by member name. "Solid" here is the same word the
        ' hatch style branch writes for its solid-fill value; T separates them on reading.
        Select Case CType(Obj, NPSTextBackground)
            Case NPSTextBackground.Transparent
                Return "Transparent"
            Case NPSTextBackground.Solid
                Return "Solid"
            Case NPSTextBackground.Rounded
                Return "Rounded"
            Case NPSTextBackground.AverageColor
                Return "AverageColor"
            Case NPSTextBackground.Blur
                Return "Blur"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSTextBackground))
        End Select
    ElseIf TypeName = GetType(NPSDrawingTool).ToString Then
        ' Tools are written by bare member name, never with the "tb" prefix or the "BucketFill"
        ' and "Rectangle" aliases the reader also accepts.
        Select Case CType(Obj, NPSDrawingTool)
            Case NPSDrawingTool.Pointer
                Return "Pointer"
            Case NPSDrawingTool.Move
                Return "Move"
            Case NPSDrawingTool.RectangularSelect
                Return "RectangularSelect"
            Case NPSDrawingTool.Hand
                Return "Hand"
            Case NPSDrawingTool.FreeformSelect
                Return "FreeformSelect"
            Case NPSDrawingTool.Zoom
                Return "Zoom"
            Case NPSDrawingTool.MagicWand
                Return "MagicWand"
            Case NPSDrawingTool.Gradient
                Return "Gradient"
            Case NPSDrawingTool.Eyedropper
                Return "Eyedropper"
            Case NPSDrawingTool.Fill
                Return "Fill"
            Case NPSDrawingTool.Pencil
                Return "Pencil"
            Case NPSDrawingTool.Eraser
                Return "Eraser"
            Case NPSDrawingTool.Airbrush
                Return "Airbrush"
            Case NPSDrawingTool.FilterTool
                Return "FilterTool"
            Case NPSDrawingTool.Line
                Return "Line"
            Case NPSDrawingTool.Warp
                Return "Warp"
            Case NPSDrawingTool.BasicRectangle
                Return "BasicRectangle"
            Case NPSDrawingTool.RoundedRectangle
                Return "RoundedRectangle"
            Case NPSDrawingTool.Ellipse
                Return "Ellipse"
            Case NPSDrawingTool.Polygon
                Return "Polygon"
            Case NPSDrawingTool.Text
                Return "Text"
            Case NPSDrawingTool.Bezier
                Return "Bezier"
            Case NPSDrawingTool.Clone
                Return "Clone"
            Case NPSDrawingTool.TextureBrush
                Return "TextureBrush"
            Case NPSDrawingTool.Brush
                Return "Brush"
            Case NPSDrawingTool.CustomBrush
                Return "CustomBrush"
            Case Else
                Throw New InvalidScriptableTypeException(NameOf(NPSDrawingTool))
        End Select
    Else
        ' As in the reader, an unsupported type raises InvalidCastException, naming the full
        ' type name that was tested.
        Throw New InvalidCastException("Invalid NPS scriptable type specified: " & TypeName)
    End If
End Function

''' <summary>
''' Get the scriptable text value list for a given type
''' </summary>
Public Function GetValueList(Of T As Structure)() As String()
    ' Lists the text of every value of an enumeration in the writer's spelling, in a form that
    ' can be offered as script or setting choices. Boolean is handled first because it is not
    ' an enumeration. Other structures such as Integer satisfy the Structure constraint, but
    ' they are rejected at run time by the IsEnum test. Every member of T needs a case in
    ' ScriptableTypeToText. A single member without one makes the whole call throw, as
    ' TextRenderingHint.SystemDefault and InterpolationMode.Invalid would.
    Dim Output As List(Of String)
    ' Type identity is tested here with Is on the Type objects, unlike the comparison of full-name
    ' strings that the reader and the writer use; both give the same answer for Boolean.
    If GetType(T) Is GetType(Boolean) Then
        ' These are the same spellings Boolean.ToString produces, which is what the writer
        ' emits for a Boolean value.
        Return New String() {"True", "False"}
    ElseIf GetType(T).IsEnum = False Then
        ' The check happens at run time because the Structure constraint alone admits any
        ' value type.
        Throw New ArgumentException("T must be a scriptable type")
    Else
        ' A new list is built on each call, so the returned array belongs to the caller and can be
        ' changed without affecting later calls.
        Output = New List(Of String)
        ' Enum.GetValues returns one entry per declared name, ordered by the unsigned size of
        ' the value. Aliased names therefore produce repeated text. For HatchStyle, Min adds a
        ' second "Horizontal", and LargeGrid and Max add two more "Cross" entries. A member
        ' with a negative value sorts last because its unsigned form is large.
        For Each Item As T In System.Enum.GetValues(GetType(T))
            ' T is inferred from Item, so the dispatch key is the enumeration's own full name
            ' and not Object.
            Output.Add(ScriptableTypeToText(Item))
        Next
        ' The array keeps the order and the duplicates of Enum.GetValues. For Enums.Compass, NW
        ' and NewPicks both produce "Northwest", and for NPSImageFormat, Invalid contributes an
        ' empty string, so a caller that needs unique, non-empty choices has to filter the result.
        Return Output.ToArray
    End If
End Function
End Module
