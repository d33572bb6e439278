' Provides the shared helpers for layers: ordered key and label lists of the color, transparency
' and blending modes with index lookups into them, palette tests and conversions, a single
' progress window created on demand, the palette prompt dialogs, and the per-pixel compositor
' BlendPixels. BlendPixels walks a source rectangle of 4-byte BGRA pixels. It passes each pixel
' through transparency mode, color mode, mask and global alpha, applies the blending formula
' against the destination pixel, then writes an alpha-weighted composite back into Dest. The
' per-channel formula helpers near the end take the destination value as Base and the source value
' as Over, both in 0..255. The three progress helpers share the field fep, so
' GetGenericProgressNotifier returns something only between a ShowGenericProgress call and the
' next HideGenericProgress.
Imports Zentavia.NPS.ColorSpaces

Public Module mdlLayerHelpers

    ''' <summary>
    ''' Byte offsets of each channel inside a 4-byte pixel, in blue, green, red, alpha order, added
    ''' to DstOffset when reading or writing Dest; Source is read with the literal offsets 0 to 3 in
    ''' the same order.
    ''' </summary>
    Public Const CH_B As Integer = 0
    Public Const CH_G As Integer = 1
    Public Const CH_R As Integer = 2
    Public Const CH_A As Integer = 3

    ''' <summary>
    ''' Progress window shared by ShowGenericProgress, GetGenericProgressNotifier and
    ''' HideGenericProgress; it is Nothing whenever no progress is showing, is created on the first
    ''' show and is discarded on hide.
    ''' </summary>
    Private fep As frmExtensionProcessing = Nothing

    ''' <summary>
    ''' Builds a new list on every call, and the order written here defines the positions
    ''' GetListIndexOfColorMode returns, so reordering these entries changes the index for every
    ''' mode after the change.
    ''' </summary>
    Public Function GetLayerColorModes() As List(Of KeyValuePair(Of NPSLayerColorMode, String))
        Return New List(Of KeyValuePair(Of NPSLayerColorMode, String)) From {
            New KeyValuePair(Of NPSLayerColorMode, String)(NPSLayerColorMode.TrueColor, "True Color"),
            New KeyValuePair(Of NPSLayerColorMode, String)(NPSLayerColorMode.HighColor, "High Color"),
            New KeyValuePair(Of NPSLayerColorMode, String)(NPSLayerColorMode.WebSafe, "Web Safe"),
            New KeyValuePair(Of NPSLayerColorMode, String)(NPSLayerColorMode.Palette, "Palette"),
            New KeyValuePair(Of NPSLayerColorMode, String)(NPSLayerColorMode.Indexed, "Indexed"),
            New KeyValuePair(Of NPSLayerColorMode, String)(NPSLayerColorMode.Grayscale, "Grayscale"),
            New KeyValuePair(Of NPSLayerColorMode, String)(NPSLayerColorMode.Bitmap, "Bitmap")
        }
    End Function

    ''' <summary>
    ''' Linear search over a freshly built list, returning the position of the first entry whose key
    ''' equals ColorMode, or -1 when the value is not among the seven entries.
    ''' </summary>
    Public Function GetListIndexOfColorMode(ColorMode As NPSLayerColorMode) As Integer
        Dim Modes = GetLayerColorModes()
        For i As Integer = 0 To Modes.Count - 1
            If Modes(i).Key = ColorMode Then Return i
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Fresh list on every call; its order fixes the positions GetListIndexOfTransparencyMode
    ''' reports, with None last at index 3.
    ''' </summary>
    Public Function GetLayerTransparencyModes() As List(Of KeyValuePair(Of NPSLayerTransparencyMode, String))
        Return New List(Of KeyValuePair(Of NPSLayerTransparencyMode, String)) From {
            New KeyValuePair(Of NPSLayerTransparencyMode, String)(NPSLayerTransparencyMode.AlphaChannel, "Alpha Channel"),
            New KeyValuePair(Of NPSLayerTransparencyMode, String)(NPSLayerTransparencyMode.AlphaBit, "Alpha Bit"),
            New KeyValuePair(Of NPSLayerTransparencyMode, String)(NPSLayerTransparencyMode.TransparentColor, "Transparent Color"),
            New KeyValuePair(Of NPSLayerTransparencyMode, String)(NPSLayerTransparencyMode.None, "None")
        }
    End Function

    ''' <summary>
    ''' Same search as GetListIndexOfColorMode, run against the four transparency entries; -1 when
    ''' the value is not listed.
    ''' </summary>
    Public Function GetListIndexOfTransparencyMode(TransparencyMode As NPSLayerTransparencyMode) As Integer
        Dim Modes = GetLayerTransparencyModes()
        For i As Integer = 0 To Modes.Count - 1
            If Modes(i).Key = TransparencyMode Then Return i
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Builds the blending mode list in category groups, in the order shown, so list positions run
    ''' from Normal at 0 to Roll Hue at 33; when UnknownModeKey is non-empty, one more entry
    ''' labelled with that text and mapped to the Unknown mode and category is added at index 34.
    ''' </summary>
    Public Function GetBlendingModes(Optional UnknownModeKey As String = "") As List(Of NPSLayerBlendingModeInfo)
        Dim Modes As New List(Of NPSLayerBlendingModeInfo)
        Modes.Add(New NPSLayerBlendingModeInfo("Normal", NPSLayerBlendingMode.Normal, NPSLayerBlendingModeCategory.Alpha))
        Modes.Add(New NPSLayerBlendingModeInfo("Dissolve", NPSLayerBlendingMode.Dissolve, NPSLayerBlendingModeCategory.Alpha))
        Modes.Add(New NPSLayerBlendingModeInfo("Keyed", NPSLayerBlendingMode.Keyed, NPSLayerBlendingModeCategory.Alpha))

        Modes.Add(New NPSLayerBlendingModeInfo("Dodge", NPSLayerBlendingMode.ColorDodge, NPSLayerBlendingModeCategory.DodgeBurn))
        Modes.Add(New NPSLayerBlendingModeInfo("Burn", NPSLayerBlendingMode.ColorBurn, NPSLayerBlendingModeCategory.DodgeBurn))
        Modes.Add(New NPSLayerBlendingModeInfo("Multiply", NPSLayerBlendingMode.Multiply, NPSLayerBlendingModeCategory.DodgeBurn))
        Modes.Add(New NPSLayerBlendingModeInfo("Screen", NPSLayerBlendingMode.Screen, NPSLayerBlendingModeCategory.DodgeBurn))
        Modes.Add(New NPSLayerBlendingModeInfo("Overlay", NPSLayerBlendingMode.Overlay, NPSLayerBlendingModeCategory.DodgeBurn))
        Modes.Add(New NPSLayerBlendingModeInfo("Hard Light", NPSLayerBlendingMode.HardLight, NPSLayerBlendingModeCategory.DodgeBurn))
        Modes.Add(New NPSLayerBlendingModeInfo("Soft Light", NPSLayerBlendingMode.SoftLight, NPSLayerBlendingModeCategory.DodgeBurn))
        Modes.Add(New NPSLayerBlendingModeInfo("Hard Mix", NPSLayerBlendingMode.HardMix, NPSLayerBlendingModeCategory.DodgeBurn))

        Modes.Add(New NPSLayerBlendingModeInfo("Add", NPSLayerBlendingMode.Add, NPSLayerBlendingModeCategory.Arithmetic))
        Modes.Add(New NPSLayerBlendingModeInfo("Subtract", NPSLayerBlendingMode.Subtract, NPSLayerBlendingModeCategory.Arithmetic))
        Modes.Add(New NPSLayerBlendingModeInfo("Divide", NPSLayerBlendingMode.Divide, NPSLayerBlendingModeCategory.Arithmetic))
        Modes.Add(New NPSLayerBlendingModeInfo("Difference", NPSLayerBlendingMode.Difference, NPSLayerBlendingModeCategory.Arithmetic))
        Modes.Add(New NPSLayerBlendingModeInfo("Exclusion", NPSLayerBlendingMode.Exclusion, NPSLayerBlendingModeCategory.Arithmetic))
        Modes.Add(New NPSLayerBlendingModeInfo("Lighten", NPSLayerBlendingMode.LightenOnly, NPSLayerBlendingModeCategory.Arithmetic))
        Modes.Add(New NPSLayerBlendingModeInfo("Darken", NPSLayerBlendingMode.DarkenOnly, NPSLayerBlendingModeCategory.Arithmetic))
        Modes.Add(New NPSLayerBlendingModeInfo("Lighter Color", NPSLayerBlendingMode.LighterColor, NPSLayerBlendingModeCategory.Arithmetic))
        Modes.Add(New NPSLayerBlendingModeInfo("Darker Color", NPSLayerBlendingMode.DarkerColor, NPSLayerBlendingModeCategory.Arithmetic))

        Modes.Add(New NPSLayerBlendingModeInfo("AND", NPSLayerBlendingMode.BitwiseAND, NPSLayerBlendingModeCategory.Bitwise))
        Modes.Add(New NPSLayerBlendingModeInfo("OR", NPSLayerBlendingMode.BitwiseOR, NPSLayerBlendingModeCategory.Bitwise))
        Modes.Add(New NPSLayerBlendingModeInfo("XOR", NPSLayerBlendingMode.BitwiseXOR, NPSLayerBlendingModeCategory.Bitwise))
        Modes.Add(New NPSLayerBlendingModeInfo("XNOR", NPSLayerBlendingMode.BitwiseXNOR, NPSLayerBlendingModeCategory.Bitwise))
        Modes.Add(New NPSLayerBlendingModeInfo("Over IMP Base", NPSLayerBlendingMode.BitwiseOverIMPBase, NPSLayerBlendingModeCategory.Bitwise))
        Modes.Add(New NPSLayerBlendingModeInfo("Base IMP Over", NPSLayerBlendingMode.BitwiseBaseIMPOver, NPSLayerBlendingModeCategory.Bitwise))

        Modes.Add(New NPSLayerBlendingModeInfo("Red", NPSLayerBlendingMode.RGBRed, NPSLayerBlendingModeCategory.RGB))
        Modes.Add(New NPSLayerBlendingModeInfo("Green", NPSLayerBlendingMode.RGBGreen, NPSLayerBlendingModeCategory.RGB))
        Modes.Add(New NPSLayerBlendingModeInfo("Blue", NPSLayerBlendingMode.RGBBlue, NPSLayerBlendingModeCategory.RGB))
        Modes.Add(New NPSLayerBlendingModeInfo("Average", NPSLayerBlendingMode.RGBAverage, NPSLayerBlendingModeCategory.RGB))

        Modes.Add(New NPSLayerBlendingModeInfo("Hue", NPSLayerBlendingMode.HSLHue, NPSLayerBlendingModeCategory.HSL))
        Modes.Add(New NPSLayerBlendingModeInfo("Saturation", NPSLayerBlendingMode.HSLSaturation, NPSLayerBlendingModeCategory.HSL))
        Modes.Add(New NPSLayerBlendingModeInfo("Color", NPSLayerBlendingMode.HSLColor, NPSLayerBlendingModeCategory.HSL))
        Modes.Add(New NPSLayerBlendingModeInfo("Lightness", NPSLayerBlendingMode.HSLLightness, NPSLayerBlendingModeCategory.HSL))
        Modes.Add(New NPSLayerBlendingModeInfo("Roll Hue", NPSLayerBlendingMode.HSLRollHue, NPSLayerBlendingModeCategory.HSL))

        ' Appended after every named mode, so the index of each named mode is the same whether or
        ' not this extra entry is present.
        If UnknownModeKey <> "" Then Modes.Add(New NPSLayerBlendingModeInfo(UnknownModeKey, NPSLayerBlendingMode.Unknown, NPSLayerBlendingModeCategory.Unknown))

        Return Modes
    End Function

    ''' <summary>
    ''' With no list supplied it builds one with an entry labelled "Unknown", so
    ''' NPSLayerBlendingMode.Unknown resolves to the last position instead of -1; passing the list a
    ''' caller actually displays makes the index match that list. Returns the first match, or -1.
    ''' </summary>
    Public Function GetListIndexOfBlendingMode(BlendingMode As NPSLayerBlendingMode, Optional List As List(Of NPSLayerBlendingModeInfo) = Nothing) As Integer
        If List Is Nothing Then List = GetBlendingModes("Unknown")

        For i As Integer = 0 To List.Count - 1
            If List(i).BlendingMode = BlendingMode Then Return i
        Next

        Return -1
    End Function

    ''' <summary>
    ''' True only for Indexed and Palette; BlendPixels uses this to render such a layer as TrueColor
    ''' when it arrives without a palette array.
    ''' </summary>
    Public Function ColorModeNeedsPalette(ColorMode As NPSLayerColorMode) As Boolean
        Return ColorMode = NPSLayerColorMode.Indexed Or
               ColorMode = NPSLayerColorMode.Palette
    End Function

    ''' <summary>
    ''' Treats a missing palette and an empty one alike, so callers need a single test for a palette
    ''' with at least one color.
    ''' </summary>
    Public Function LayerHasPalette(Layer As NPSLayer) As Boolean
        If Layer.Palette Is Nothing Then
            Return False
        ElseIf Layer.Palette.Count = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' TrueColor and HighColor cannot be indexed.
    ''' </summary>
    Public Function ColorModeCanBeIndexed(ColorMode As NPSLayerColorMode) As Boolean
        Select Case ColorMode
            Case NPSLayerColorMode.Grayscale,
                 NPSLayerColorMode.WebSafe,
                 NPSLayerColorMode.Bitmap,
                 NPSLayerColorMode.Palette,
                 NPSLayerColorMode.Indexed
                Return True
            Case Else
                ' Any color mode not listed in the case above reports False.
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Returns False as soon as one layer feature needs the full compositor: a blending mode other
    ''' than Normal, a mask that is both enabled and present, an alpha channel when AllowAlpha is
    ''' False, or, when AllowAnyTransparency is False, any transparency mode other than None. An
    ''' enabled mask with no mask object does not count.
    ''' </summary>
    Public Function LayerIsSimpleBlending(Layer As NPSLayer, AllowAlpha As Boolean, AllowAnyTransparency As Boolean) As Boolean
        If Layer.BlendingMode <> NPSLayerBlendingMode.Normal Then
            Return False
        ElseIf Layer.MaskEnabled AndAlso
            Layer.Mask IsNot Nothing Then
            Return False
        ElseIf AllowAlpha = False AndAlso
               Layer.TransparencyMode = NPSLayerTransparencyMode.AlphaChannel Then
            Return False
        ElseIf AllowAnyTransparency = False Then
            If Layer.TransparencyMode <> NPSLayerTransparencyMode.None OrElse
                Layer.TransparencyMode = NPSLayerTransparencyMode.TransparentColor AndAlso
                If(Layer.PaletteQuantizer?.HasTransparentColor, False) = True Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns a light-weight representation of the palette that contains
    ''' the value-index pairs, used to quickly look up color index for indexed
    ''' color mode.
    ''' </summary>
    ''' <param name="Palette">Palette of colors to generate a index from</param>
    ''' <returns>Dictionary with ARGB colors as keys and color indexes as values.</returns>
    Public Function GenerateInverseLookupIndex(Palette As List(Of Color)) As Dictionary(Of Integer, Integer)
        ' Keys are ToArgb values, so two entries that differ only in alpha get separate keys. When
        ' a color repeats, the first index is kept and later copies are skipped; for example the
        ' palette red, blue, red yields red to 0 and blue to 1.
        Dim Result As New Dictionary(Of Integer, Integer)

        For i As Integer = 0 To Palette.Count - 1
            If Result.ContainsKey(Palette(i).ToArgb) = False Then
                Result.Add(Palette(i).ToArgb, i)
            End If
        Next

        Return Result
    End Function

    ''' <summary>
    ''' Shows or updates the shared progress window and does nothing at all in validation mode. The
    ''' first call creates the window with a MockNPSFilter whose progress notifier
    ''' GetGenericProgressNotifier then returns; later calls reuse the window and only change its
    ''' text, bar and cancel setting.
    ''' </summary>
    Public Sub ShowGenericProgress(Message As String, Optional Progress As Integer = -1, Optional Owner As IWin32Window = Nothing, Optional AllowCancel As Boolean = True)
        If StartupArgs.ValidationMode Then Exit Sub

        If fep Is Nothing Then
            fep = New frmExtensionProcessing
            fep.Filter = New MockNPSFilter(GetAppTitle("", False, ""), "GenericImageProcess")
        End If

        ' Runs after the creation step so the window and notifier exist; the cancel setting is
        ' applied on every call, so a later call with the default turns cancellation back on.
        GetGenericProgressNotifier().AllowCancellation = AllowCancel

        ' Shown only when not already visible and no mini splash is on screen; otherwise the
        ' status below is still set on the existing window. It gets its own taskbar button only
        ' when no Owner is given.
        If Not fep.Visible And Not MiniSplashVisible() Then
            fep.ShowInTaskbar = (Owner Is Nothing)
            fep.Show(Owner)
        End If

        fep.SetStatus(Message)
        ' A negative Progress, the default -1, hides the bar and shows only the message; zero or
        ' more shows the bar set to that value.
        If Progress >= 0 Then
            fep.SetShowProgress(True)
            fep.SetProgress(Progress)
        Else
            fep.SetShowProgress(False)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing before ShowGenericProgress has created the window and again after
    ''' HideGenericProgress, so callers must test the result before using it.
    ''' </summary>
    Public Function GetGenericProgressNotifier() As ProgressNotifier
        If fep Is Nothing Then
            Return Nothing
        Else
            Return fep.Filter.ProgressNotifier
        End If
    End Function

    ''' <summary>
    ''' Returns at once when no window exists, so repeated calls are harmless. The notifier's task
    ''' is completed before the window closes, and clearing fep makes the next ShowGenericProgress
    ''' build a new window.
    ''' </summary>
    Public Sub HideGenericProgress()
        If fep Is Nothing Then Exit Sub
        fep.Filter.ProgressNotifier.CompleteTask()
        fep.Close()
        fep = Nothing
    End Sub

    ''' <summary>
    ''' Runs the palette dialog and returns the chosen palette, or Nothing when the user cancels
    ''' either dialog. Generate builds colors from ImageData by the method picked in the combo box,
    ''' Fixed takes the palette loaded in the dialog, and Manual starts empty; the editor opens
    ''' afterwards when requested and every time for Manual, and whatever it returns is the result.
    ''' </summary>
    Public Function PromptForIndexedPalette(ImageData As FastBitmap, Optional AllowSemitransparentColors As Boolean = False, Optional AdditionalPalettes As Dictionary(Of String, List(Of Color)) = Nothing, Optional Owner As IWin32Window = Nothing) As List(Of Color)
        Using frm As New frmGeneratePalette
        frm.AdditionalPalettes = AdditionalPalettes
        Dim newPalette As List(Of Color)

        If frm.ShowDialog(Owner) = DialogResult.OK Then
            If frm.optGenerate.Checked Then
                ' Shown without a progress value, so only the message appears while the palette is
                ' generated.
                ShowGenericProgress("Generating palette...", , Owner)

                Dim NumColors As Integer = CType(frm.txtNumColors.Value, Integer)
                Dim AllowTransparent As Boolean = frm.chkAllowTransparency.Checked

                Select Case frm.cboGenerateMethod.SelectedIndex
                    Case 0 'Median Cut
                        ' Median cut, most common and first-X reserve one slot for the transparent
                        ' entry appended below; for example 256 requested with transparency
                        ' generates 255 colors plus Transparent. The uniform methods take no count
                        ' and reserve nothing.
                        If AllowTransparent Then NumColors -= 1
                        newPalette = MedianCutQuantizer.GeneratePaletteMedianCut(ImageData, NumColors)
                    Case 1 'Uniform RGB
                        newPalette = UniformQuantizer.GeneratePaletteUniform(ImageData, NPSColorSpace.RGB)
                    Case 2 'Uniform HSL
                        newPalette = UniformQuantizer.GeneratePaletteUniform(ImageData, NPSColorSpace.HSL)
                    Case 3 'Uniform perceptual
                        newPalette = UniformQuantizer.GeneratePaletteUniform(ImageData, NPSColorSpace.Lab)
                    Case 4 'Most common
                        If AllowTransparent Then NumColors -= 1
                        newPalette = PaletteUtils.GeneratePaletteMostCommon(ImageData, NumColors)
                    Case 5 'First X colors
                        If AllowTransparent Then NumColors -= 1
                        newPalette = PaletteUtils.GeneratePaletteFirstX(ImageData, NumColors)
                End Select

                ' A combo index outside 0 to 5 leaves newPalette unset, and this check then skips
                ' the transparency step.
                If newPalette IsNot Nothing Then
                    If AllowTransparent Then
                        ' Under 256 entries Transparent is simply added. At 256 or more, the entry
                        ' at index 254 is removed first, so a 256-color palette keeps 256 entries
                        ' with Transparent last.
                        If newPalette.Count < 256 Then
                            newPalette.Add(Color.Transparent)
                        Else
                            newPalette.RemoveAt(254)
                            newPalette.Add(Color.Transparent)
                        End If
                    End If
                End If
            ElseIf frm.optFixed.Checked Then
                ' Fixed requires the dialog to have loaded a palette; a missing one throws instead
                ' of returning Nothing, which keeps it distinct from a cancel.
                newPalette = frm.Palette
                If newPalette Is Nothing Then Throw New Exception("Palette was not loaded")
            ElseIf frm.optManual.Checked Then
                ' Manual begins with no colors and always goes to the editor below, where the user
                ' adds them.
                newPalette = New List(Of Color)
            Else
                Throw New ArgumentException("No valid palette options selected")
            End If

            If frm.chkEditAfterCreating.Checked OrElse frm.optManual.Checked Then
                Using frmPalette As New frmIndexedPaletteEditor
                ' The editor works on a copy of the list, so edits that are then cancelled do not
                ' alter newPalette.
                frmPalette.Palette = New List(Of Color)(newPalette)

                ' The editor's re-index option and import menu are hidden and disabled here,
                ' leaving only the palette editing itself.
                frmPalette.chkReIndex.Visible = False
                frmPalette.chkReIndex.Enabled = False
                frmPalette.mnuImport.Enabled = False

                ' Closed before the modal editor appears so the progress window does not stay on
                ' screen while the user edits.
                HideGenericProgress()

                If frmPalette.ShowDialog(Owner) = DialogResult.OK Then
                    Return frmPalette.Palette
                Else
                    Return Nothing
                End If
                End Using
            Else
                HideGenericProgress()
                Return newPalette
            End If
        Else
            Return Nothing
        End If
        End Using
    End Function

    ''' <summary>
    ''' Picks a loader by extension, ignoring case: .npl goes to LoadResolvedColorsFromFile and .pal
    ''' to LoadPALColors. A cancelled dialog gives Nothing, and any other extension throws with that
    ''' extension in the message.
    ''' </summary>
    Public Function PromptImportPalette() As List(Of Color)
        Dim Filename As String = PromptImportPaletteFilename()

        If Filename = "" Then
            Return Nothing
        ElseIf Filename.ToLower.EndsWith(".npl") Then
            Return mdlPaletteLoader.LoadResolvedColorsFromFile(Filename)
        ElseIf Filename.ToLower.EndsWith(".pal") Then
            Return mdlPaletteLoader.LoadPALColors(Filename)
        Else
            Throw New Exception("Unsupported palette format: " & IO.Path.GetExtension(Filename))
        End If
    End Function

    ''' <summary>
    ''' Returns an empty string on cancel, which PromptImportPalette tests for; the first filter
    ''' entry accepts both supported extensions.
    ''' </summary>
    Public Function PromptImportPaletteFilename() As String
        Using ofd As New OpenFileDialog
            ofd.Filter = "All supported palettes|*.npl;*.pal|NPS Image Editor palettes (*.npl)|*.npl|Windows palette (*.pal)|*.pal"

            If ofd.ShowDialog = DialogResult.OK Then
                Return ofd.FileName
            Else
                Return ""
            End If
        End Using
    End Function

    ''' <summary>
    ''' Returns an empty string on cancel; the filter lists .npl first, so that is the type chosen
    ''' unless the user picks another.
    ''' </summary>
    Public Function PromptExportPaletteFilename() As String
        Using sfd As New SaveFileDialog
            sfd.Filter = "NPS Image Editor palettes (*.npl)|*.npl|Windows palette (*.pal)|*.pal"

            If sfd.ShowDialog = DialogResult.OK Then
                Return sfd.FileName
            Else
                Return ""
            End If
        End Using
    End Function

    ''' <summary>
    ''' Copies the list into a new array of exactly 256 entries; slots past the list's count keep
    ''' the default Color value. A list longer than 256 entries makes CopyTo throw, and a Nothing
    ''' list returns Nothing.
    ''' </summary>
    Public Function GetFixedPalette(Palette As List(Of Color)) As Color()
        If Palette Is Nothing Then Return Nothing

        Dim New_Palette(255) As Color
        Palette.CopyTo(New_Palette)

        Return New_Palette
    End Function

    ''' <summary>
    ''' Only fully transparent entries, alpha 0, count here; semitransparent ones are reported by
    ''' PaletteHasSemitransparentColor.
    ''' </summary>
    Public Function PaletteHasTransparentColor(Palette As List(Of Color)) As Boolean
        If Palette Is Nothing Then Return False

        For Each c As Color In Palette
            If c.A = 0 Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Index of the first entry with alpha 0, or -1 for a Nothing palette or one with no such
    ''' entry.
    ''' </summary>
    Public Function GetTransparentColorIndex(Palette As List(Of Color)) As Integer
        If Palette Is Nothing Then Return -1
        For i As Integer = 0 To Palette.Count - 1
            If Palette(i).A = 0 Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' True only for alpha strictly between 0 and 255, so an alpha-0 entry does not make a palette
    ''' semitransparent.
    ''' </summary>
    Public Function PaletteHasSemitransparentColor(Palette As List(Of Color)) As Boolean
        If Palette Is Nothing Then Return False

        For Each c As Color In Palette
            If c.A > 0 AndAlso c.A < 255 Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Lays the colors out row by row on a 16 by 16 image: the variable x holds the row (i \ 16)
    ''' and y the column (i Mod 16), and SetPixel receives them as (y, x). For example entry 18
    ''' lands in column 2 of row 1, the same order in which ImageToPalette reads them back; cells
    ''' past the palette are not written.
    ''' </summary>
    Public Function PaletteToImage(Palette As List(Of Color)) As FastBitmap
        Dim bm As New FastBitmap(16, 16)
        Dim x, y As Integer

        For i As Integer = 0 To Palette.Count - 1
            x = i \ 16
            y = i Mod 16

            bm.SetPixel(y, x, Palette(i))
        Next

        Return bm
    End Function

    ''' <summary>
    ''' Reads a 16 by 16 image row by row, the layout PaletteToImage writes, and stops once
    ''' MaxColors entries are collected; for example MaxColors 20 reads all of row 0 and four cells
    ''' of row 1. A MaxColors of zero or less, or above 256, never matches the count, so all 256
    ''' cells are read. Any other size throws.
    ''' </summary>
    Public Function ImageToPalette(bm As FastBitmap, Optional MaxColors As Integer = 256, Optional IgnoreAlpha As Boolean = False) As List(Of Color)
        If bm.Width <> 16 OrElse bm.Height <> 16 Then
            Throw New ArgumentException("Palette image must be 16x16px")
        End If

        Dim List As New List(Of Color)
        Dim c As Color

        For y As Integer = 0 To 15
            For x As Integer = 0 To 15
                c = bm.GetPixel(x, y)
                ' With IgnoreAlpha every color is forced fully opaque while keeping its RGB
                ' values.
                If IgnoreAlpha Then c = Color.FromArgb(255, c)
                List.Add(c)

                If List.Count = MaxColors Then
                    Exit For
                End If
            Next

            ' Exit For in the inner loop only leaves the column loop, so the same test is repeated
            ' here to stop the row loop too.
            If List.Count = MaxColors Then
                Exit For
            End If
        Next

        Return List
    End Function

    ''' <summary>
    ''' Composites the SrcRect part of Source onto Dest at DstRect, both buffers of 4-byte BGRA
    ''' pixels with their own strides. Per pixel the order is bounds and prerender clipping, reading
    ''' and unpremultiplying, the transparency mode, background color substitution, the color mode,
    ''' mask and global alpha, the blend formula, then the final composite. Any pixel whose alpha
    ''' reaches zero along the way is skipped and leaves Dest unchanged.
    ''' </summary>
    Public Sub BlendPixels(
            ByRef Source() As Byte,
            ByRef Dest() As Byte,
            SrcAbsolute As Rectangle,
            DstAbsolute As Rectangle,
            SrcRect As Rectangle,
            DstRect As Rectangle,
            PrerenderRegion As Rectangle,
            StrideSrc As Integer,
            StrideDst As Integer,
            CanvasWidth As Integer,
            Optional BlendingMode As NPSLayerBlendingMode = NPSLayerBlendingMode.Normal,
            Optional GlobalAlpha As Integer = 255,
            Optional ColorMode As NPSLayerColorMode = NPSLayerColorMode.TrueColor,
            Optional KeyColor As Color = Nothing,
            Optional SrcMask As Byte() = Nothing,
            Optional SrcMaskTransparencyMode As NPSLayerTransparencyMode = NPSLayerTransparencyMode.AlphaChannel,
            Optional Palette() As Color = Nothing,
            Optional _PaletteIndex As Dictionary(Of Integer, Integer) = Nothing,
            Optional PaletteQuantizer As PaletteQuantizer = Nothing,
            Optional TransparencyMode As NPSLayerTransparencyMode = NPSLayerTransparencyMode.AlphaChannel,
            Optional TransparentBackgroundColor As Color = Nothing,
            Optional Premultiplied As Boolean = False)

        If Source Is Nothing Then Throw New ArgumentNullException("Source")
        If Dest Is Nothing Then Throw New ArgumentNullException("Dest")

        ' Each source pixel maps to the destination pixel at the same position inside the two
        ' rectangles, so unequal sizes are rejected before any byte is written; the positions may
        ' differ.
        If SrcRect.Width <> DstRect.Width Or SrcRect.Height <> DstRect.Height Then Throw New ArgumentException("Source and destination must have the same dimensions")

        Dim Alpha As Int32
        Dim AlphaMask As Integer
        Dim AlphaDest As Integer

        'Get the source content (for inserting into the destination)
        Dim Red As Int32
        Dim Green As Int32
        Dim Blue As Int32

        ''' Source alpha
        Dim SrcAlpha As Integer

        Dim Height As Integer = SrcRect.Height
        Dim Width As Integer = SrcRect.Width
        Dim X As Integer = SrcRect.X

        Dim SrcOffset As Integer
        Dim DstOffset As Integer

        Dim SrcLength As Integer = Source.Length
        Dim DstLength As Integer = Dest.Length

        Dim ResultAlpha As Integer

        ' Set by the transparency step; when True the source color is replaced by
        ' TransparentBackgroundColor. It starts False and the AlphaChannel and AlphaBit modes
        ' never set it.
        Dim HasTransparentBackgroundColor As Boolean = False
        Dim PalHasTransparent As Boolean = False
        ' Read once per call; the Indexed and Palette transparency branches below depend on it.
        If PaletteQuantizer IsNot Nothing Then PalHasTransparent = PaletteQuantizer.HasTransparentColor

        Dim SrcX As Integer
        Dim SrcY As Integer

        ' Only Dissolve uses random numbers; the value passed to PseudoRandom.PseudoRandomize is
        ' the rectangle's origin as row times width plus column, for example 4 * 100 + 10 = 410
        ' for a rectangle of width 100 at (10, 4).
        If BlendingMode = NPSLayerBlendingMode.Dissolve Then PseudoRandom.PseudoRandomize(SrcRect.Y * SrcRect.Width + SrcRect.X)

        ' Without a palette array, a layer in Indexed or Palette mode is rendered as TrueColor
        ' instead of failing on the lookups below.
        If ColorModeNeedsPalette(ColorMode) AndAlso Palette Is Nothing Then
            ColorMode = NPSLayerColorMode.TrueColor
        End If

        For SrcY_i = 0 To Height - 1
            For SrcX_i = 0 To Width - 1
                SrcX = SrcX_i + X
                SrcY = SrcY_i + SrcRect.Y

                ' Source coordinates outside the width and height given by SrcAbsolute are
                ' skipped, so a SrcRect that hangs off the layer's edge is clipped here.
                If SrcX >= 0 AndAlso SrcY >= 0 AndAlso
                   SrcX <= SrcAbsolute.Width - 1 AndAlso
                   SrcY <= SrcAbsolute.Height - 1 Then
                    ' Columns beyond CanvasWidth are skipped.
                    If SrcX <= CanvasWidth Then
                        ' A zero-width PrerenderRegion means no region limit. Otherwise the
                        ' pixel's canvas position, loop offset plus the SrcAbsolute origin, must
                        ' lie inside the region with both ends included; for example a region at X
                        ' 100 with width 50 accepts canvas columns 100 to 149.
                        If PrerenderRegion.Width > 0 Then
                            If SrcX_i + SrcAbsolute.X < PrerenderRegion.X OrElse
                           SrcY_i + SrcAbsolute.Y < PrerenderRegion.Y OrElse SrcX_i + SrcAbsolute.X > PrerenderRegion.X + PrerenderRegion.Width - 1 OrElse
                           SrcY_i + SrcAbsolute.Y > PrerenderRegion.Y + PrerenderRegion.Height - 1 Then

                                Continue For
                            End If
                        End If

                        ' Four bytes per pixel; for example stride 400 and pixel (3, 2) give 2 *
                        ' 400 + 3 * 4 = 812.
                        SrcOffset = (SrcY * StrideSrc) + (SrcX * 4)
                        ' Exit For leaves only the column loop, so an offset outside the buffer
                        ' ends the rest of that row while later rows are still tried.
                        If SrcOffset < 0 OrElse SrcOffset > SrcLength - 1 Then Exit For

                        ' Uses the loop position inside the rectangle plus DstRect's origin, not
                        ' the source coordinates, because the two rectangles may sit at different
                        ' places.
                        DstOffset = ((SrcY_i + DstRect.Y) * StrideDst) + ((SrcX_i + DstRect.X) * 4)
                        If DstOffset < 0 OrElse DstOffset > DstLength - 1 Then Exit For
                    Else
                        Continue For
                    End If
                Else
                    Continue For
                End If

                ' A global alpha of zero leaves every pixel in Dest unchanged.
                If GlobalAlpha = 0 Then Continue For

                ''' Set red, green and blue to those of the source image.
                Blue = Source(SrcOffset + 0)
                Green = Source(SrcOffset + 1)
                Red = Source(SrcOffset + 2)

                ''' Get the alpha of the top image.
                SrcAlpha = Source(SrcOffset + 3)

                ' Premultiplied buffers (FastBitmap on Mono) are blended as straight colours, and the
                ' result is written back premultiplied. An opaque pixel reads the same either way, and
                ' an indexed layer's bytes are palette indices, not colours.
                If Premultiplied AndAlso SrcAlpha < 255 AndAlso ColorMode <> NPSLayerColorMode.Indexed Then
                    Dim s As Color = FastBitmap.Unpremultiply(Color.FromArgb(SrcAlpha, Red, Green, Blue))
                    Red = s.R : Green = s.G : Blue = s.B
                End If


                'Handle transparency
                Select Case TransparencyMode
                    Case NPSLayerTransparencyMode.AlphaChannel
                        'Use the alpha channel
                    Case NPSLayerTransparencyMode.AlphaBit
                        ' Thresholds at 128: values 128 to 255 become fully opaque and 0 to 127
                        ' fully transparent.
                        SrcAlpha = If(SrcAlpha > 127, 255, 0)
                    Case NPSLayerTransparencyMode.TransparentColor
                        'Something should have already set TransparentBackgroundColor
                        If ColorMode = NPSLayerColorMode.Indexed Then
                            If PalHasTransparent Then
                                SrcAlpha = Palette(Source(SrcOffset + 1)).A
                            Else
                                If TransparentBackgroundColor.A = 255 AndAlso SrcAlpha < 128 Then
                                    HasTransparentBackgroundColor = True
                                Else
                                    HasTransparentBackgroundColor = False
                                End If
                                SrcAlpha = 255
                            End If
                        ElseIf ColorMode = NPSLayerColorMode.Palette Then
                            If PalHasTransparent Then
                                ' Exactly 128 counts as transparent here, unlike AlphaBit where
                                ' 128 is opaque; a pixel at 128 or below is dropped by the
                                ' zero-alpha test below.
                                If SrcAlpha > 128 Then
                                    SrcAlpha = 255
                                    HasTransparentBackgroundColor = True
                                Else
                                    SrcAlpha = 0
                                    HasTransparentBackgroundColor = False
                                End If
                            Else
                                SrcAlpha = 255
                                HasTransparentBackgroundColor = True
                            End If
                        Else
                            ' Color modes other than Indexed and Palette draw every pixel opaque
                            ' and request background substitution.
                            SrcAlpha = 255
                            HasTransparentBackgroundColor = True
                        End If
                    Case NPSLayerTransparencyMode.None
                        ' Any pixel below full alpha requests the background color and every pixel
                        ' is then drawn opaque; for example alpha 254 gets the background color,
                        ' provided that color's alpha is above zero.
                        If SrcAlpha < 255 Then HasTransparentBackgroundColor = True Else HasTransparentBackgroundColor = False
                        SrcAlpha = 255
                End Select

                'Process transparent background color
                If HasTransparentBackgroundColor AndAlso TransparentBackgroundColor.A > 0 Then
                    Red = TransparentBackgroundColor.R
                    Green = TransparentBackgroundColor.G
                    Blue = TransparentBackgroundColor.B
                End If

                'Skip drawing if the pixel is transparent
                If SrcAlpha = 0 Then Continue For

                'Respect color mode
                Select Case ColorMode
                    Case NPSLayerColorMode.HighColor
                        ' ClipBits receives 5 bits for blue and red and 6 for green, the 5-6-5
                        ' split of 16-bit color.
                        Blue = ClipBits(Blue, 5)
                        Green = ClipBits(Green, 6)
                        Red = ClipBits(Red, 5)
                    Case NPSLayerColorMode.WebSafe
                        Blue = WebSafeCutoff(Blue)
                        Green = WebSafeCutoff(Green)
                        Red = WebSafeCutoff(Red)
                    Case NPSLayerColorMode.Grayscale
                        ' Plain average with no channel weights, rounded down; for example 30, 60
                        ' and 90 give 60.
                        Dim c As Integer = (Blue + Green + Red) \ 3
                        Blue = c
                        Green = c
                        Red = c
                    Case NPSLayerColorMode.Bitmap
                        Dim c As Integer = (Blue + Green + Red) \ 3
                        ' An average of 128 or more becomes white and anything lower becomes
                        ' black.
                        If c > 127 Then c = 255 Else c = 0
                        Blue = c
                        Green = c
                        Red = c
                    Case NPSLayerColorMode.Palette
                        ' Needs a PaletteQuantizer; the earlier Palette-mode check only tests the
                        ' Palette array, not the quantizer.
                        Dim NearestColor As Color = PaletteQuantizer.FindNearestColor(Color.FromArgb(Red, Green, Blue))
                        Red = NearestColor.R
                        Green = NearestColor.G
                        Blue = NearestColor.B
                    Case NPSLayerColorMode.Indexed
                        ' The index is the green byte, so Palette must cover every index value
                        ' that occurs in Source.
                        Dim IndexColor As Color = Palette(Green)
                        Red = IndexColor.R
                        Green = IndexColor.G
                        Blue = IndexColor.B

                        ' A partly transparent palette entry overrides the pixel's alpha. In None
                        ' mode the pixel is drawn opaque instead, using the background color when
                        ' that color has alpha above zero.
                        If IndexColor.A < 255 Then
                            SrcAlpha = IndexColor.A

                            If TransparencyMode = NPSLayerTransparencyMode.None Then
                                If TransparentBackgroundColor.A > 0 Then
                                    Red = TransparentBackgroundColor.R
                                    Green = TransparentBackgroundColor.G
                                    Blue = TransparentBackgroundColor.B
                                End If
                                SrcAlpha = 255
                            End If

                            If SrcAlpha = 0 Then Continue For
                        End If
                    Case NPSLayerColorMode.TrueColor
                        'Do nothing
                    Case Else
                        Throw New ArgumentException("Unsupported color mode for rendering: " & ColorMode.ToString)
                End Select

                'Apply the mask
                If SrcMask IsNot Nothing Then
                    ' Reads the green byte at the source offset, so the mask buffer must have the
                    ' same layout and stride as Source.
                    AlphaMask = SrcMask(SrcOffset + 1)
                    If SrcMaskTransparencyMode = NPSLayerTransparencyMode.AlphaBit Then
                        If AlphaMask > 127 Then AlphaMask = 255 Else AlphaMask = 0
                    End If

                    If AlphaMask = 0 Then
                        Continue For
                    Else
                        ' Three 0..255 factors are multiplied and divided by 255 squared, 65025;
                        ' for example 255 * 128 * 128 \ 65025 = 64.
                        SrcAlpha = SrcAlpha * GlobalAlpha * AlphaMask \ 65025
                        If SrcAlpha = 0 Then Continue For
                    End If
                Else
                    ' For example SrcAlpha 200 with GlobalAlpha 128 gives 200 * 128 \ 255 = 100.
                    SrcAlpha = SrcAlpha * GlobalAlpha \ 255
                    If SrcAlpha = 0 Then Continue For
                End If

                ''' Calculate our alpha components.
                AlphaDest = Dest(DstOffset + CH_A)
                ' SrcAlpha is the source pixel's effective alpha, and Alpha is how much
                ' of the existing destination shows through. Example: AlphaDest 200, SrcAlpha 100
                ' gives Alpha = 200*155\255 = 121. ResultAlpha = 200 + 100 - 78 = 222.
                Alpha = AlphaDest * (255 - SrcAlpha) \ 255
                ResultAlpha = AlphaDest + SrcAlpha - AlphaDest * SrcAlpha \ 255

                'Sanity check
                If ResultAlpha > 255 Then Stop

                ' The destination pixel is unpremultiplied in place before the blend formulas read
                ' its channels, since they treat Dest values as straight color.
                If Premultiplied AndAlso AlphaDest < 255 Then
                    Dim d As Color = FastBitmap.Unpremultiply(Color.FromArgb(AlphaDest, Dest(DstOffset + CH_R), Dest(DstOffset + CH_G), Dest(DstOffset + CH_B)))
                    Dest(DstOffset + CH_R) = d.R : Dest(DstOffset + CH_G) = d.G : Dest(DstOffset + CH_B) = d.B
                End If

                ''' Apply the blend equation to the pixel.
                Select Case BlendingMode
                    Case NPSLayerBlendingMode.Dissolve
                        ' Rnd returns a value in 0 up to but not including 1, so the source color
                        ' survives with a probability of about SrcAlpha / 255; a dropped pixel
                        ' takes the destination color but is still composited with SrcAlpha.
                        If Rnd() * 255.0! > SrcAlpha Then
                            Blue = Dest(DstOffset + CH_B)
                            Green = Dest(DstOffset + CH_G)
                            Red = Dest(DstOffset + CH_R)
                        End If
                    Case NPSLayerBlendingMode.Keyed
                        ' Only an exact RGB match with a key color whose alpha is above zero lets
                        ' the destination color show through; every other source color is drawn
                        ' normally.
                        If KeyColor.A > 0 AndAlso
                        Blue = KeyColor.B AndAlso
                        Green = KeyColor.G AndAlso
                        Red = KeyColor.R Then

                            Blue = Dest(DstOffset + CH_B)
                            Green = Dest(DstOffset + CH_G)
                            Red = Dest(DstOffset + CH_R)
                        End If
                    Case NPSLayerBlendingMode.Multiply
                        ' The destination channel is passed as Base and the source channel as
                        ' Over, the same roles in every helper call below.
                        Blue = Multiply(Dest(DstOffset + CH_B), Blue)
                        Green = Multiply(Dest(DstOffset + CH_G), Green)
                        Red = Multiply(Dest(DstOffset + CH_R), Red)
                    Case NPSLayerBlendingMode.Screen
                        Blue = BScreen(Dest(DstOffset + CH_B), Blue)
                        Green = BScreen(Dest(DstOffset + CH_G), Green)
                        Red = BScreen(Dest(DstOffset + CH_R), Red)
                    Case NPSLayerBlendingMode.Overlay
                        Blue = Overlay(Dest(DstOffset + CH_B), Blue)
                        Green = Overlay(Dest(DstOffset + CH_G), Green)
                        Red = Overlay(Dest(DstOffset + CH_R), Red)
                    Case NPSLayerBlendingMode.HardLight
                        Blue = HardLight(Dest(DstOffset + CH_B), Blue)
                        Green = HardLight(Dest(DstOffset + CH_G), Green)
                        Red = HardLight(Dest(DstOffset + CH_R), Red)
                    Case NPSLayerBlendingMode.SoftLight
                        Blue = SoftLight(Dest(DstOffset + CH_B), Blue)
                        Green = SoftLight(Dest(DstOffset + CH_G), Green)
                        Red = SoftLight(Dest(DstOffset + CH_R), Red)
                    Case NPSLayerBlendingMode.HardMix
                        Blue = HardMix(Dest(DstOffset + CH_B), Blue)
                        Green = HardMix(Dest(DstOffset + CH_G), Green)
                        Red = HardMix(Dest(DstOffset + CH_R), Red)
                    Case NPSLayerBlendingMode.ColorDodge
                        Blue = ColorDodge(Dest(DstOffset + CH_B), Blue)
                        Green = ColorDodge(Dest(DstOffset + CH_G), Green)
                        Red = ColorDodge(Dest(DstOffset + CH_R), Red)
                    Case NPSLayerBlendingMode.ColorBurn
                        Blue = ColorBurn(Dest(DstOffset + CH_B), Blue)
                        Green = ColorBurn(Dest(DstOffset + CH_G), Green)
                        Red = ColorBurn(Dest(DstOffset + CH_R), Red)
                    Case NPSLayerBlendingMode.Add
                        ' Sums are capped at 255; for example 200 plus 100 gives 255.
                        Blue += Dest(DstOffset + CH_B)
                        If Blue > 255 Then Blue = 255
                        Green += Dest(DstOffset + CH_G)
                        If Green > 255 Then Green = 255
                        Red += Dest(DstOffset + CH_R)
                        If Red > 255 Then Red = 255
                    Case NPSLayerBlendingMode.Subtract
                        ' The source is subtracted from the destination and the result floored at
                        ' 0; for example 50 minus 80 gives 0.
                        Blue = Dest(DstOffset + CH_B) - Blue
                        If Blue < 0 Then Blue = 0
                        Green = Dest(DstOffset + CH_G) - Green
                        If Green < 0 Then Green = 0
                        Red = Dest(DstOffset + CH_R) - Red
                        If Red < 0 Then Red = 0
                    Case NPSLayerBlendingMode.Difference
                        ' Absolute difference, so the order of the two colors does not matter.
                        Blue = Blue - Dest(DstOffset + CH_B)
                        If Blue < 0 Then Blue = -Blue
                        Green = Green - Dest(DstOffset + CH_G)
                        If Green < 0 Then Green = -Green
                        Red = Red - Dest(DstOffset + CH_R)
                        If Red < 0 Then Red = -Red
                    Case NPSLayerBlendingMode.Divide
                        Blue = Divide(Dest(DstOffset + CH_B), Blue)
                        Green = Divide(Dest(DstOffset + CH_G), Green)
                        Red = Divide(Dest(DstOffset + CH_R), Red)
                    Case NPSLayerBlendingMode.Exclusion
                        Blue = Exclusion(Dest(DstOffset + CH_B), Blue)
                        Green = Exclusion(Dest(DstOffset + CH_G), Green)
                        Red = Exclusion(Dest(DstOffset + CH_R), Red)
                    Case NPSLayerBlendingMode.LightenOnly
                        If Dest(DstOffset + CH_B) > Blue Then Blue = Dest(DstOffset + CH_B)
                        If Dest(DstOffset + CH_G) > Green Then Green = Dest(DstOffset + CH_G)
                        If Dest(DstOffset + CH_R) > Red Then Red = Dest(DstOffset + CH_R)
                    Case NPSLayerBlendingMode.DarkenOnly
                        If Dest(DstOffset + CH_B) < Blue Then Blue = Dest(DstOffset + CH_B)
                        If Dest(DstOffset + CH_G) < Green Then Green = Dest(DstOffset + CH_G)
                        If Dest(DstOffset + CH_R) < Red Then Red = Dest(DstOffset + CH_R)
                    Case NPSLayerBlendingMode.LighterColor
                        ' Compares plain channel averages; on a tie the source color is kept.
                        If Luminance(Dest(DstOffset + CH_R), Dest(DstOffset + CH_G), Dest(DstOffset + CH_B)) > Luminance(Red, Green, Blue) Then
                            Blue = Dest(DstOffset + CH_B)
                            Green = Dest(DstOffset + CH_G)
                            Red = Dest(DstOffset + CH_R)
                        End If
                    Case NPSLayerBlendingMode.DarkerColor
                        If Luminance(Dest(DstOffset + CH_R), Dest(DstOffset + CH_G), Dest(DstOffset + CH_B)) < Luminance(Red, Green, Blue) Then
                            Blue = Dest(DstOffset + CH_B)
                            Green = Dest(DstOffset + CH_G)
                            Red = Dest(DstOffset + CH_R)
                        End If
                    Case NPSLayerBlendingMode.BitwiseAND
                        Blue = Blue And Dest(DstOffset + CH_B)
                        Green = Green And Dest(DstOffset + CH_G)
                        Red = Red And Dest(DstOffset + CH_R)
                    Case NPSLayerBlendingMode.BitwiseOR
                        Blue = Blue Or Dest(DstOffset + CH_B)
                        Green = Green Or Dest(DstOffset + CH_G)
                        Red = Red Or Dest(DstOffset + CH_R)
                    Case NPSLayerBlendingMode.BitwiseXOR
                        Blue = Blue Xor Dest(DstOffset + CH_B)
                        Green = Green Xor Dest(DstOffset + CH_G)
                        Red = Red Xor Dest(DstOffset + CH_R)
                    Case NPSLayerBlendingMode.BitwiseXNOR
                        ' XOR with the inverted destination equals NOT of the two values XORed,
                        ' restricted to 8 bits; for example 255 and 255 give 255.
                        Blue = Blue Xor (255 - Dest(DstOffset + CH_B))
                        Green = Green Xor (255 - Dest(DstOffset + CH_G))
                        Red = Red Xor (255 - Dest(DstOffset + CH_R))
                    Case NPSLayerBlendingMode.BitwiseOverIMPBase
                        ' Bitwise implication from source to destination, (NOT Over) OR Base; Base
                        ' IMP Over below is the reverse.
                        Blue = (255 - Blue) Or Dest(DstOffset + CH_B)
                        Green = (255 - Green) Or Dest(DstOffset + CH_G)
                        Red = (255 - Red) Or Dest(DstOffset + CH_R)
                    Case NPSLayerBlendingMode.BitwiseBaseIMPOver
                        Blue = Blue Or (255 - Dest(DstOffset + CH_B))
                        Green = Green Or (255 - Dest(DstOffset + CH_G))
                        Red = Red Or (255 - Dest(DstOffset + CH_R))
                    Case NPSLayerBlendingMode.RGBRed
                        ' Takes red from the source and keeps the destination's blue and green;
                        ' the green and blue cases below work the same way for their own channel.
                        Blue = Dest(DstOffset + CH_B)
                        Green = Dest(DstOffset + CH_G)
                    Case NPSLayerBlendingMode.RGBGreen
                        Blue = Dest(DstOffset + CH_B)
                        Red = Dest(DstOffset + CH_R)
                    Case NPSLayerBlendingMode.RGBBlue
                        Green = Dest(DstOffset + CH_G)
                        Red = Dest(DstOffset + CH_R)
                    Case NPSLayerBlendingMode.RGBAverage
                        ' Integer mean of the two channels, rounded down; for example 101 and 200
                        ' give 150.
                        Blue = (Dest(DstOffset + CH_B) + Blue) \ 2
                        Green = (Dest(DstOffset + CH_G) + Green) \ 2
                        Red = (Dest(DstOffset + CH_R) + Red) \ 2
                    Case NPSLayerBlendingMode.HSLHue,
                     NPSLayerBlendingMode.HSLSaturation,
                     NPSLayerBlendingMode.HSLColor,
                     NPSLayerBlendingMode.HSLLightness,
                     NPSLayerBlendingMode.HSLRollHue
                        ' The destination color is the base and the source the overlay; the HSL
                        ' result's channels replace the source color.
                        Dim Result As Color = HSLBlend(BlendingMode, Dest(DstOffset + CH_R), Dest(DstOffset + CH_G), Dest(DstOffset + CH_B), Red, Green, Blue)
                        Blue = Result.B
                        Green = Result.G
                        Red = Result.R
                    ' Normal and Unknown keep the source color unchanged, so only the alpha
                    ' composite below applies.
                    Case NPSLayerBlendingMode.Normal,
                     NPSLayerBlendingMode.Unknown
                        'Do nothing, it's here just in case
                    Case Else
                        Throw New NotImplementedException("Blending mode " & BlendingMode.ToString)
                End Select

                ' This is the "over" composite. The blended color is weighted by the source alpha,
                ' the old destination color by Alpha, and the sum is divided by the combined
                ' alpha. Example: destination alpha 255, source alpha 128, blue 200 over 100.
                ' Alpha = 127 and ResultAlpha = 255, so blue = (200*128 + 100*127) \ 255 = 150.
                ' Premultiplied, the sum is divided by 255 instead, which multiplies it by ResultAlpha.
                Dim Divisor As Integer = If(Premultiplied, 255, ResultAlpha)
                Dest(DstOffset + CH_B) = (Blue * SrcAlpha + Dest(DstOffset + CH_B) * Alpha) \ Divisor
                Dest(DstOffset + CH_G) = (Green * SrcAlpha + Dest(DstOffset + CH_G) * Alpha) \ Divisor
                Dest(DstOffset + CH_R) = (Red * SrcAlpha + Dest(DstOffset + CH_R) * Alpha) \ Divisor
                Dest(DstOffset + CH_A) = CByte(ResultAlpha)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Converts both colors to HSL, takes each component from the base or the overlay according to
    ''' the mode, and converts back. For Hue, a gray overlay with saturation 0 gives the base hue
    ''' and lightness with saturation 0 instead of the overlay's hue. Roll Hue adds the overlay's
    ''' lightness mapped onto 0..359 to the base hue; for example overlay lightness 128 gives 128 *
    ''' 360 \ 255 = 180, so a base hue of 30 becomes 210.
    ''' </summary>
    Private Function HSLBlend(BlendMode As NPSLayerBlendingMode, RedBase As Integer, GreenBase As Integer, BlueBase As Integer, RedOver As Integer, GreenOver As Integer, BlueOver As Integer) As Color
        Dim HBase, SBase, LBase As Integer
        HSL.RGBtoHSL(RedBase, GreenBase, BlueBase, HBase, SBase, LBase)

        Dim HOver, SOver, LOver As Integer
        HSL.RGBtoHSL(RedOver, GreenOver, BlueOver, HOver, SOver, LOver)

        Select Case BlendMode
            Case NPSLayerBlendingMode.HSLHue
                If SOver = 0 Then
                    Return HSL.HSLtoColor(HBase, 0, LBase)
                Else
                    Return HSL.HSLtoColor(HOver, SBase, LBase)
                End If
            Case NPSLayerBlendingMode.HSLSaturation
                Return HSL.HSLtoColor(HBase, SOver, LBase)
            Case NPSLayerBlendingMode.HSLColor
                Return HSL.HSLtoColor(HOver, SOver, LBase)
            Case NPSLayerBlendingMode.HSLLightness
                Return HSL.HSLtoColor(HBase, SBase, LOver)
            Case NPSLayerBlendingMode.HSLRollHue
                Return HSL.HSLtoColor(HBase + (LOver * 360 \ 255) Mod 360, SBase, LBase)
        End Select
    End Function

    ''' <summary>
    ''' Same recombination as HSLBlend but in HCL, reusing the HSL mode values: saturation is read
    ''' as chroma, Lightness also takes the overlay's hue and keeps the base chroma unless the
    ''' overlay's chroma is 0, a Hue overlay with zero chroma returns the base unchanged, and there
    ''' is no Roll Hue case.
    ''' </summary>
    Private Function HCLBlend(BlendMode As NPSLayerBlendingMode, RedBase As Integer, GreenBase As Integer, BlueBase As Integer, RedOver As Integer, GreenOver As Integer, BlueOver As Integer) As Color
        Dim HBase, CBase, LBase As Integer
        HCL.RGBtoHCL(RedBase, GreenBase, BlueBase, HBase, CBase, LBase)

        Dim HOver, COver, LOver As Integer
        HCL.RGBtoHCL(RedOver, GreenOver, BlueOver, HOver, COver, LOver)

        Select Case BlendMode
            Case NPSLayerBlendingMode.HSLHue
                If COver = 0 Then
                    Return HCL.HCLtoColor(HBase, CBase, LBase)
                Else
                    Return HCL.HCLtoColor(HOver, CBase, LBase)
                End If
            Case NPSLayerBlendingMode.HSLSaturation
                Return HCL.HCLtoColor(HBase, COver, LBase)
            Case NPSLayerBlendingMode.HSLColor
                Return HCL.HCLtoColor(HOver, COver, LBase)
            Case NPSLayerBlendingMode.HSLLightness
                If COver = 0 Then
                    Return HCL.HCLtoColor(HOver, 0, LOver)
                Else
                    Return HCL.HCLtoColor(HOver, CBase, LOver)
                End If
        End Select
    End Function

    ''' <summary>
    ''' Unweighted channel mean, rounded down; it decides the Lighter Color and Darker Color modes.
    ''' </summary>
    Private Function Luminance(Red As Integer, Green As Integer, Blue As Integer) As Integer
        Return (Red + Green + Blue) \ 3
    End Function

    ''' <summary>
    ''' Product scaled back to 0..255 and rounded down; for example 128 and 128 give 64.
    ''' </summary>
    Private Function Multiply(Base As Integer, Over As Integer) As Integer
        Return (Base * Over) \ 255
    End Function

    ''' <summary>
    ''' A zero base returns the overlay. Otherwise the floating division is scaled by 255 and capped
    ''' there, so an overlay of 0 gives infinity and then 255; for example 100 over 200 gives 127.5,
    ''' which CInt rounds to the even 128.
    ''' </summary>
    Private Function Divide(Base As Integer, Over As Integer) As Integer
        If Base = 0 Then
            Return Over
        Else
            Return CInt(Math.Min(Base / Over * 255.0#, 255.0))
        End If
    End Function

    ''' <summary>
    ''' For example 200 and 100 give 300 - 40000 \ 255 = 300 - 156 = 144.
    ''' </summary>
    Private Function Exclusion(Base As Integer, Over As Integer) As Integer
        Return Base + Over - (2 * Base * Over \ 255)
    End Function

    ''' <summary>
    ''' Inverted multiply of the inverted inputs; for example 128 and 128 give 255 - 127 * 127 \ 255
    ''' = 255 - 63 = 192.
    ''' </summary>
    Private Function BScreen(Base As Integer, Over As Integer) As Integer
        Return 255 - ((255 - Base) * (255 - Over) \ 255)
    End Function

    ''' <summary>
    ''' Below 128 the overlay is doubled into a multiply, with a factor of at most 254; from 128 up
    ''' it becomes a screen with 2 * Over - 255, from 1 to 255; for example Over 64 gives
    ''' Multiply(Base, 128).
    ''' </summary>
    Private Function HardLight(Base As Integer, Over As Integer) As Integer
        If Over < 128 Then
            Return Multiply(Base, 2 * Over)
        Else
            Return BScreen(Base, 2 * Over - 255)
        End If
    End Function

    ''' <summary>
    ''' Channels whose sum reaches 255 go to white and the rest to black; for example 100 and 155
    ''' give 255.
    ''' </summary>
    Private Function HardMix(Base As Integer, Over As Integer) As Integer
        If Base + Over < 255 Then
            Return 0
        Else
            Return 255
        End If
    End Function

    ''' <summary>
    ''' HardLight with the roles swapped, so the base value picks between multiply and screen.
    ''' </summary>
    Private Function Overlay(Base As Integer, Over As Integer) As Integer
        Return HardLight(Over, Base)
    End Function

    ''' <summary>
    ''' A zero base stays black and an overlay of 255 gives white; otherwise the base is divided by
    ''' the inverted overlay and capped, for example 100 and 55 give 25500 \ 200 = 127.
    ''' </summary>
    Public Function ColorDodge(Base As Integer, Over As Integer) As Integer
        If Base = 0 Then
            Return 0
        ElseIf Over = 255 Then
            Return 255
        Else
            Return Math.Min(255, 255 * Base \ (255 - Over))
        End If
    End Function

    ''' <summary>
    ''' An overlay of 0 gives black and a white base stays white; otherwise, for example, base 200
    ''' and overlay 100 give 255 - 255 * 55 \ 100 = 255 - 140 = 115.
    ''' </summary>
    Public Function ColorBurn(Base As Integer, Over As Integer) As Integer
        If Over = 0 Then
            Return 0
        ElseIf Base = 255 Then
            Return 255
        Else
            Return 255 - Math.Min(255, 255 * (255 - Base) \ Over)
        End If
    End Function

    ''' <summary>
    ''' Works on 0..1 doubles: an overlay of 0.5 or less darkens by a quadratic term, and a larger
    ''' overlay lightens toward SoftLightD; the result is clamped to 0..1 and CInt rounds the scaled
    ''' value. For example base 0.5 with overlay 0.25 gives 0.375, which scales to 95.625 and rounds
    ''' to 96.
    ''' </summary>
    Public Function SoftLight(Base As Integer, Over As Integer) As Integer
        Dim a As Double = Base / 255
        Dim b As Double = Over / 255
        Dim c As Double = 0

        If b <= 0.5 Then
            c = (a - (1 - 2 * b) * a * (1 - a))
        Else
            c = a + (2 * b - 1) * (SoftLightD(a) - a)
        End If

        If c < 0 Then c = 0
        If c > 1 Then c = 1

        Return CInt(c * 255)
    End Function

    ''' <summary>
    ''' The polynomial and the square root meet at 0.25, where both give 0.5, so the curve has no
    ''' jump there.
    ''' </summary>
    Private Function SoftLightD(Cb As Double) As Double
        If Cb <= 0.25 Then
            Return ((16 * Cb - 12) * Cb + 4) * Cb
        Else
            Return Math.Sqrt(Cb)
        End If
    End Function

    ''' <summary>
    ''' True for every renderer setting except DotNet, which turns the custom layer blending off.
    ''' </summary>
    Public Function LayerBlendingEnabled() As Boolean
        Return NPSSettings.ReadSetting("Layers.Renderer", NPSLayerRenderer.NPS) <> NPSLayerRenderer.DotNet
    End Function

End Module
