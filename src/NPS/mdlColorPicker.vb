''' <summary>
''' Opens the colour dialog that the user chose (NPS colour picker, the system dialog or the quick
''' evaluator) for every colour box of the program, and lists the colour selector pages of frmColor.
''' </summary>
Public Module mdlColorPicker

    ''' <summary>
    ''' NPS, System and QuickEval keep the order of the settings page's combo box. Default, Auto
    ''' and None use the dialog chosen in the settings (DefaultColorDialogType). Web, the
    ''' new NPS colour picker (its menu item is hidden), opens the NPS colour picker.
    ''' </summary>
    Public Enum NPSColorDialogType
        [Default] = -1
        NPS = 0
        System = 1
        QuickEval = 2
        Web = 3
        Auto = 4
        None = 5
    End Enum

    ''' <summary>The dialog type read from [ColorPicker] DialogType.</summary>
    Public DefaultColorDialogType As NPSColorDialogType = NPSColorDialogType.NPS

    Private Function ResolveDialogType(DialogType As NPSColorDialogType) As NPSColorDialogType
        Select Case DialogType
            Case NPSColorDialogType.NPS, NPSColorDialogType.System, NPSColorDialogType.QuickEval, NPSColorDialogType.Web
                Return DialogType
            Case Else
                If DefaultColorDialogType = NPSColorDialogType.System OrElse DefaultColorDialogType = NPSColorDialogType.QuickEval OrElse DefaultColorDialogType = NPSColorDialogType.Web Then Return DefaultColorDialogType
                Return NPSColorDialogType.NPS
        End Select
    End Function

    ''' <summary>
    ''' Shows a colour dialog and returns the chosen colour; on cancel returns Current, or throws
    ''' DialogCanceledException when CancelError is set.
    ''' </summary>
    Public Function ShowColorDialog(Current As Color, Optional Owner As IWin32Window = Nothing, Optional DialogType As NPSColorDialogType = NPSColorDialogType.Default, Optional AllowAlpha As Boolean = True, Optional ColorMode As NPSColorMode = NPSColorMode.TrueColor, Optional Quantizer As PaletteQuantizer = Nothing, Optional CancelError As Boolean = False) As Color
        Select Case ResolveDialogType(DialogType)
            Case NPSColorDialogType.System
                Using dlg As New ColorDialog
                    dlg.Color = Current
                    dlg.FullOpen = True
                    If dlg.ShowDialog(Owner) = DialogResult.OK Then
                        ' The system dialog has no alpha; the colour keeps the alpha it had.
                        If AllowAlpha Then Return Color.FromArgb(Current.A, dlg.Color)
                        Return Color.FromArgb(255, dlg.Color)
                    End If
                End Using
                If CancelError Then Throw New DialogCanceledException
                Return Current
            Case NPSColorDialogType.QuickEval
                Dim res As String = ShowQuickEval(ConvertColor(Current, If(Current.A < 255, NPSColorFormat.CSS3_RGBA, NPSColorFormat.HTML)), Owner, CancelError)
                If res = "" Then Return Current
                Dim c As Color = ResolveColor(res)
                If Not AllowAlpha Then c = Color.FromArgb(255, c)
                Return c
            Case Else
                Using dlg As frmColor = NewColorForm(DialogType, AllowAlpha, ColorMode, Quantizer)
                    Return dlg.ShowDialog(Current, Owner, CancelError)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Text form: the colour is passed and returned as a colour expression (any format
    ''' ResolveColor reads). Cancel returns Current, or throws when CancelError is set.
    ''' </summary>
    Public Function ShowColorDialog(Current As String, Optional Owner As IWin32Window = Nothing, Optional DialogType As NPSColorDialogType = NPSColorDialogType.Default, Optional AlwaysTrueColor As Boolean = False, Optional AllowAlpha As Boolean = True, Optional ColorMode As NPSColorMode = NPSColorMode.TrueColor, Optional Quantizer As PaletteQuantizer = Nothing, Optional CancelError As Boolean = False) As String
        Select Case ResolveDialogType(DialogType)
            Case NPSColorDialogType.System
                Dim cur As Color = ResolveColor(Current)
                Dim c As Color = ShowColorDialog(cur, Owner, NPSColorDialogType.System, AllowAlpha, ColorMode, Quantizer, CancelError)
                If c = cur Then Return Current
                Return ConvertColor(c, If(c.A < 255, NPSColorFormat.CSS3_RGBA, NPSColorFormat.HTML))
            Case NPSColorDialogType.QuickEval
                Dim res As String = ShowQuickEval(Current, Owner, CancelError)
                If res = "" Then Return Current
                Return res
            Case Else
                Using dlg As frmColor = NewColorForm(DialogType, AllowAlpha, ColorMode, Quantizer)
                    dlg.AlwaysTrueColor = AlwaysTrueColor
                    Return dlg.ShowDialog(Current, Owner, CancelError)
                End Using
        End Select
    End Function

    Private Function NewColorForm(DialogType As NPSColorDialogType, AllowAlpha As Boolean, ColorMode As NPSColorMode, Quantizer As PaletteQuantizer) As frmColor
        Dim dlg As New frmColor
        dlg.AllowAlpha = AllowAlpha
        dlg.InitialColorMode = ColorMode
        dlg.IndexedQuantizer = Quantizer
        Return dlg
    End Function

    ''' <summary>
    ''' The quick evaluator: one line of colour text, checked with ResolveColor. Returns "" on
    ''' cancel (or throws DialogCanceledException when CancelError is set).
    ''' </summary>
    Private Function ShowQuickEval(Current As String, Owner As IWin32Window, CancelError As Boolean) As String
        Dim txt As String = Current
        Do
            txt = InputBoxEx("Enter a color expression (for example #FF8000, rgb(255,128,0), hsl(30,100%,50%) or a color name):", "Quick Evaluator", txt, False, False, False, "", "", Owner)
            If txt = "" Then
                If CancelError Then Throw New DialogCanceledException
                Return ""
            End If
            If ResolveColor(txt) <> Color.Empty Then Return txt
            MsgBox("""" & txt & """ is not a valid color expression.", MsgBoxStyle.Exclamation, "Quick Evaluator")
        Loop
    End Function

    ''' <summary>
    ''' The colour selector pages of frmColor, keyed by PageID (the page class name). Without
    ''' IncludeHidden only the pages switched on in [ColorSelectors] of the extensions settings
    ''' (pagColorSelectors) are returned.
    ''' </summary>
    Public Function GetAllColorSelectors(IncludeHidden As Boolean) As Dictionary(Of String, ColorPickerInfo)
        Dim all As New List(Of ColorPickerInfo) From {
            New ColorPickerInfo("pagGHSV", "Gradient HSV", "Pick a color from a hue, saturation and value gradient."),
            New ColorPickerInfo("pagGHSL", "Gradient HSL", "Pick a color from a hue, saturation and lightness gradient."),
            New ColorPickerInfo("pagGRGB", "Gradient RGB", "Pick a color from a red, green and blue gradient."),
            New ColorPickerInfo("pagRGBMixer", "RGB Mixer", "Mix a color from red, green and blue."),
            New ColorPickerInfo("pagHSVMixer", "HSV Mixer", "Mix a color from hue, saturation and value."),
            New ColorPickerInfo("pagHSLMixer", "HSL Mixer", "Mix a color from hue, saturation and lightness."),
            New ColorPickerInfo("pagCMYK", "CMYK Mixer", "Mix a color from cyan, magenta, yellow and key (black)."),
            New ColorPickerInfo("pagYUV", "YUV Mixer", "Mix a color from luma (Y) and chroma (U, V)."),
            New ColorPickerInfo("pagGray", "Gray Mixer", "Pick a shade of gray."),
            New ColorPickerInfo("pagMixerHCL", "HCL", "Hue, chroma and luminance (CIE LCh(ab))."),
            New ColorPickerInfo("pagMixerHCLUV", "HCL (LUV)", "Hue, chroma and luminance (CIE LCh(uv))."),
            New ColorPickerInfo("pagMixerHSL", "HSL", "Hue, saturation and lightness."),
            New ColorPickerInfo("pagMixerHSV", "HSV", "Hue, saturation and value."),
            New ColorPickerInfo("pagMixerHWB", "HWB", "Hue, whiteness and blackness."),
            New ColorPickerInfo("pagMixerLab", "Lab", "CIE L*a*b* lightness and opponent colors."),
            New ColorPickerInfo("pagMixerYUV", "YUV", "Luma and two chroma channels."),
            New ColorPickerInfo("pagMixerYxy", "Yxy", "CIE luminance and chromaticity coordinates."),
            New ColorPickerInfo("pagMixerRGB", "RGB", "Red, green and blue.", True),
            New ColorPickerInfo("pagMixerLUV", "LUV", "CIE L*u*v*.", True),
            New ColorPickerInfo("pagMixerXYZ", "XYZ", "CIE XYZ tristimulus values.", True),
            New ColorPickerInfo("pagMixerRGBProof", "RGB Proof", "Red, green and blue, proofed against the current color mode.", True),
            New ColorPickerInfo("pagBasic", "Basic Colors", "Choose one of the basic colors."),
            New ColorPickerInfo("pagWeb", "Web Colors", "Choose a named web color."),
            New ColorPickerInfo("pagSystem", "System Colors", "Choose one of the colors of the system's color scheme."),
            New ColorPickerInfo("pagScreen", "Screen", "Drag from the monitor icon to pick a color from anywhere on the screen."),
            New ColorPickerInfo("pagCustom", "Custom Gradient", "Pick a color from a gradient between two colors of your choice."),
            New ColorPickerInfo("pagBitwise", "Bitwise", "Click each bit of the color value to toggle it."),
            New ColorPickerInfo("pagEval", "Evaluator", "Type a color expression in any supported format."),
            New ColorPickerInfo("pagFavorites", "Favorites", "Your quick palette and recently used colors."),
            New ColorPickerInfo("pagAdjustments", "Adjustments", "Adjust the opacity, vibrance, brightness, channels, tint and temperature of the color.")
        }
        Dim res As New Dictionary(Of String, ColorPickerInfo)
        For Each info In all
            Dim shown As Boolean = Not info.HideByDefault
            If Not IncludeHidden AndAlso mdlSettings.NPSExtensionsConfig IsNot Nothing Then
                shown = mdlSettings.NPSExtensionsConfig.GetBoolean("ColorSelectors", info.PageID, Not info.HideByDefault)
            End If
            If IncludeHidden OrElse shown Then res.Add(info.PageID, info)
        Next
        Return res
    End Function
End Module
