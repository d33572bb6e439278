' Loads stored interface and tool settings into the menus, tool panels and canvas of this paint
' window, writes them back, and runs the window's closing sequence. LoadSettings reads each value
' with a fallback default. Where a menu item or handler exists, it routes the value through the
' same click handlers and setter methods a user action would use, so menu check marks and canvas
' state agree. SaveSettings writes most of the same keys and then persists the whole store in one
' Save call. If that call fails it shows a warning instead of raising. Closing happens in two
' stages: FormClosing may prompt to save the image and palette and may cancel, and FormClosed then
' disables the window, saves settings, releases the document and undo manager, deletes the
' instance monitor file and reports the closed instance.
Imports System.Drawing.Text
Imports Zentavia.NPS.Enums

Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form
    Implements IWarningDisplay, ISkinnable
    ''' <summary>
    ''' Applies stored settings to the whole form and can run again after settings change.
    ''' IsUpdating only affects the second argument given to EnableTouchLayout. Panels and toolbars
    ''' are set before RepositionToolbars, and tool settings are set after the tool is loaded.
    ''' </summary>
    Public Sub LoadSettings(Optional IsUpdating As Boolean = False)
        'Before we do anything, we don't want to see the bottom panel -^
        BottomPanel.Visible = False

        'Get what panels are hidden and shown
        mnuViewPanelLeft.Checked = NPSSettings.ReadSettingBool("Toolbars", "LeftPanel", True)
        mnuViewPanelRight.Checked = NPSSettings.ReadSettingBool("Toolbars", "RightPanel", True)
        mnuViewPanelBottom.Checked = NPSSettings.ReadSettingBool("Toolbars", "BottomPanel", False)

        ' The Checked values are assigned first, and each panel handler is then called with
        ' Nothing for sender and arguments. The handlers therefore have to take the wanted state
        ' from the menu items, not from the event data.
        mnuViewPanelLeft_Click(Nothing, Nothing)
        mnuViewPanelRight_Click(Nothing, Nothing)
        mnuViewPanelBottom_Click(Nothing, Nothing)

        'Get whether the statusbar is visible
        mnuViewStatusbar.Checked = NPSSettings.ReadSettingBool("Toolbars", "StatusBar", True)
        ' Same pattern as the panels: the stored flag goes onto the menu item, then its handler is
        ' run to apply it.
        mnuViewStatusbar_Click(Nothing, Nothing)

        'And what toolbars
        SetToolbarVisible("MenuBar", NPSSettings.ReadSettingBool("Toolbars", "MenuBar", True), True, False)
        SetToolbarVisible("Standard", NPSSettings.ReadSettingBool("Toolbars", "Standard", True), True, False)
        SetToolbarVisible("Zoom", NPSSettings.ReadSettingBool("Toolbars", "Zoom", False), True, False)
        SetToolbarVisible("LayoutSelector", NPSSettings.ReadSettingBool("Toolbars", "LayoutSelector", False), True, False)
        ' Each toolbar gets its stored visibility or its default. The Animation call, the last in
        ' the batch, is the only one passing True as the fourth argument.
        SetToolbarVisible("Animation", NPSSettings.ReadSettingBool("Toolbars", "Animation", False), True, True)

        'We need to reposition all the toolbars (even if they weren't shown) so that it doesn't screw up the entire UI.
        'We do this because the panels now will be autosized depending on their container
        RepositionToolbars()

        'Let's see if the interface should be touch friendly
        mnuViewTouch.Checked = NPSSettings.ReadSettingBool("Interface", "TouchFriendly", False)
        ' On a first load IsUpdating is False, so True is passed here; a reload after a settings
        ' change passes False.
        EnableTouchLayout(mnuViewTouch.Checked, Not IsUpdating)

        'And then whether or not transparency background is shown and the colors to use
        Canvas.TransBackMode = NPSSettings.ReadSettingInt("Image", "TransparencyBackground", 1)

        'Zoom level indicator
        mnuViewZoomShowGrid.Checked = NPSSettings.ReadSettingBool("Image", "ZoomGrid", True)
        ' The canvas grid flag is copied from the menu item just set, so the menu check and the
        ' canvas cannot disagree.
        Canvas.ShowGrid = mnuViewZoomShowGrid.Checked

        'Scrolling settings
        Canvas.ScrollWheelMode = NPSSettings.ReadSetting(Of NPSScrollWheelMode)("Scrolling.WheelMode", NPSScrollWheelMode.Discrete)
        ' Wheel step defaults to 40 when nothing is stored; the modifier-key actions below each
        ' have their own default.
        Canvas.ScrollWheelDelta = NPSSettings.ReadSetting(Of Integer)("Scrolling.WheelDelta", 40)
        Canvas.ScrollingCtrlWheelAction = NPSSettings.ReadSetting(Of NPSScrollWheelAction)("Scrolling.CtrlWheelAction", NPSScrollWheelAction.Zoom)
        Canvas.ScrollingAltWheelAction = NPSSettings.ReadSetting(Of NPSScrollWheelAction)("Scrolling.AltWheelAction", NPSScrollWheelAction.DrawWidth)
        Canvas.ScrollingShiftWheelAction = NPSSettings.ReadSetting(Of NPSScrollWheelAction)("Scrolling.ShiftWheelAction", NPSScrollWheelAction.ForceHorizontal) 'Gives "forced backwards compat"

        'Selection settings
        Canvas.SelectionOutlineColor = mdlColor.ResolveColor(NPSSettings.ReadSetting(Of String)("Selection.OutlineColor", "highlight"))
        Canvas.SelectionFillColor = mdlColor.ResolveColor(NPSSettings.ReadSetting(Of String)("Selection.FillColor", "alpha(128,highlight)"))

        'Established Generic settings for saving the settings information to the registry
        'We don't need to save for settings based on events, like clicking various brush widths and shapes and such.
        'This would clutter the registry too much
        Dim SettingPrefix As String = IIf(NPSSettings.ReadSettingBool("General", "RememberPaintSettings", True), "", "Default")

        ' A configured default tool wins. When it is empty the last tool is used, which
        ' SaveSettings writes from Canvas.CurrentTool, and Pencil is the final fallback. Example:
        ' DefaultTool "" and LastTool "Eraser" loads Eraser; with neither stored, Pencil loads.
        Dim name = NPSSettings.ReadSetting(Of String)("Drawing.DefaultTool", "")
        If name = "" Then name = NPSSettings.ReadSetting(Of String)("Drawing.LastTool", "Pencil") 'Use the last tool as the default selection
        LoadToolByName(name)

        'Show tool cursors
        Canvas.ShowCursorOutline = NPSSettings.ReadSetting(Of Boolean)("Drawing.ShowCursor", True)

        'Layer settings
        LayerList.CompactMode = NPSSettings.ReadSettingBool("Layers", "CompactView", False)

        'Read in text settings, if they are found.
        Dim tmpFont As New Font(NPSSettings.ReadSettingString("Text", "FontFamily", Font.FontFamily.Name),
                            NPSSettings.ReadSettingFloat("Text", "FontSize", Font.SizeInPoints),
                                FontStyle.Regular Or If(NPSSettings.ReadSettingBool("Text", "FontBold", Font.Bold), FontStyle.Bold, 0) Or If(NPSSettings.ReadSettingBool("Text", "FontItalic", Font.Italic), FontStyle.Italic, 0) Or If(NPSSettings.ReadSettingBool("Text", "FontUnderline", Font.Underline), FontStyle.Underline, 0) Or If(NPSSettings.ReadSettingBool("Text", "FontStrikeout", Font.Strikeout), FontStyle.Strikeout, 0),
                                GraphicsUnit.Point)

        ' tmpFont combines the stored family and size with style flags OR'ed from four booleans,
        ' each falling back to the form's own Font. Stored bold and italic give FontStyle.Bold Or
        ' FontStyle.Italic, since Regular is zero.
        Canvas.TextArgs.Font = tmpFont
        ' Alignment is stored as a word, not a number. StringsToInt here and IntToStrings in
        ' SaveSettings take the same word lists, so both lists must keep the same order for a
        ' value to round-trip.
        SetTextToolHAlignment(StringsToInt(NPSSettings.ReadSettingString("Text", "HAlign", "left"), "left", "center", "right"))
        SetTextToolVAlignment(StringsToInt(NPSSettings.ReadSettingString("Text", "VAlign", "top"), "top", "middle", "bottom"))
        ' When no rendering hint is stored, SingleBitPerPixelGridFit is used.
        SetTextToolRenderingHint(NPSSettings.ReadSetting(Of TextRenderingHint)("Text.RenderingHint", TextRenderingHint.SingleBitPerPixelGridFit))
        pnlToolsText.TextEffect = NPSSettings.ReadSetting(Of mdlTextTool.NPSTextEffect)("Text.Effect", mdlTextTool.NPSTextEffect.None)
        pnlToolsText.TextBackground = NPSSettings.ReadSetting(Of mdlTextTool.NPSTextBackground)("Text.Background", mdlTextTool.NPSTextBackground.Transparent)

        'Read in basic drawing settings.
        Canvas.LineWidth = NPSSettings.ReadSettingInt("Drawing", SettingPrefix & "LineWidth", 1)
        ' The width panel's DrawWidth is set from the value the canvas now holds, so both agree.
        pnlToolsLineWidth.DrawWidth = Canvas.LineWidth
        ' SettingPrefix is "" when RememberPaintSettings is on and "Default" when it is off. With
        ' it off, these reads use keys such as "Drawing.DefaultLineShape", which SaveSettings
        ' never writes, so the values come from the store's default entries or from the fallbacks
        ' given here.
        pnlToolsLineWidth.LineShape = NPSSettings.ReadSetting(Of NPSDrawingShape)("Drawing." & SettingPrefix & "LineShape", NPSDrawingShape.Square)
        mnuFormatSmoothLines.Checked = NPSSettings.ReadSettingBool("Drawing", SettingPrefix & "SmoothEdges", False)
        mnuFormat2ColorBorderFill.Checked = NPSSettings.ReadSettingBool("Drawing", SettingPrefix & "2ColorBorderFill", False)

        'Read in color swapping mode
        SetColorCyclingMode(NPSSettings.ReadSetting(Of String)("Drawing.ColorCyclingMode", "pick"))

        'Read in transparency editing mode
        SetTransparencyEditingMode(NPSSettings.ReadSetting(Of NPSTransparencyEditingMode)("Drawing." & SettingPrefix & "TransparencyEditingMode", NPSTransparencyEditingMode.Alpha))

        'Read in compositing modes
        SetColorCompositingMode(NPSSettings.ReadSetting(Of NPSCompositingMode)("Drawing." & SettingPrefix & "ColorCompositingMode", NPSCompositingMode.Blend))
        ' Color and selection compositing have separate keys and separate defaults: Blend for
        ' color, Overwrite for selection.
        SetSelectionCompositingMode(NPSSettings.ReadSetting(Of NPSCompositingMode)("Drawing." & SettingPrefix & "SelectionCompositingMode", NPSCompositingMode.Overwrite))

        'Read in eyedropper scope mode
        SetEyedropperScope(NPSSettings.ReadSetting(Of mdlGraphics.NPSEyedropperScope)("Drawing." & SettingPrefix & "EyedropperScope", mdlGraphics.NPSEyedropperScope.ActiveLayer))

        'GIF preview mode
        SetAnimationRepeat(NPSSettings.ReadSetting(Of Boolean)("Animation.Repeat", False))

        'Read in more specialized toolbar/tooloption settings
        Try
            ' Airbrush shape, filter tool and eraser intensity are the only reads wrapped in Try.
            ' If reading or assigning the stored value throws, the panel gets the same default
            ' that the read itself uses.
            pnlToolsAirbrush.AirbrushShape = NPSSettings.ReadSetting(Of mdlPaintForm.NPSAirbrushShape)("Drawing." & SettingPrefix & "AirbrushShape", mdlPaintForm.NPSAirbrushShape.SquareNoise)
        Catch ex As Exception
            pnlToolsAirbrush.AirbrushShape = mdlPaintForm.NPSAirbrushShape.SquareNoise
        End Try
        ' Intensity defaults to 50 with no range check here; any bounds belong to the panel
        ' property.
        pnlToolsAirbrush.AirbrushIntensity = NPSSettings.ReadSettingInt("Drawing", SettingPrefix & "AirbrushIntensity", 50)
        pnlToolsWarp.WarpDirection = NPSSettings.ReadSetting(Of Compass)("Drawing." & SettingPrefix & "WarpDirection", Compass.Center)
        pnlToolsWarp.WarpOpacity = NPSSettings.ReadSettingInt("Drawing", SettingPrefix & "WarpOpacity", 255)
        pnlToolsShapeFill.ShapeFillMode = NPSSettings.ReadSetting(Of mdlPaintForm.NPSFillStyle)("Drawing." & SettingPrefix & "PolygonFillMode", mdlPaintForm.NPSFillStyle.BorderOnly)
        pnlToolsFill.FloodFillMode = NPSSettings.ReadSetting(Of mdlBucketFill.NPSFillMode)("Drawing." & SettingPrefix & "FloodFillMode", mdlBucketFill.NPSFillMode.Contiguous)
        ' Fill direction count defaults to 4. Tolerance defaults to 0 for the bucket, while the
        ' magic wand below defaults to 32.
        pnlToolsFill.FloodFillDirections = NPSSettings.ReadSettingInt("Drawing", SettingPrefix & "FloodFillDirections", 4)
        SetBucketFillTransparencyAware(NPSSettings.ReadSettingBool("Drawing", SettingPrefix & "FloodFillAlphaAware", True))
        pnlToolsFill.FloodFillTolerance = NPSSettings.ReadSettingInt("Drawing", SettingPrefix & "FloodFillTolerance", 0)

        ' The magic wand reuses the bucket fill enum and property names but has its own keys, so
        ' the two tools keep independent settings.
        pnlToolsMagicWand.FloodFillMode = NPSSettings.ReadSetting(Of mdlBucketFill.NPSFillMode)("Drawing." & SettingPrefix & "MagicWandFillMode", mdlBucketFill.NPSFillMode.Contiguous)
        pnlToolsMagicWand.FloodFillDirections = NPSSettings.ReadSettingInt("Drawing", SettingPrefix & "MagicWandFillDirections", 4)
        SetMagicWandTransparencyAware(NPSSettings.ReadSettingBool("Drawing", SettingPrefix & "MagicWandAlphaAware", True))
        pnlToolsMagicWand.FloodFillTolerance = NPSSettings.ReadSettingInt("Drawing", SettingPrefix & "MagicWandTolerance", 32)

        ' The brush shape is read with the same SettingPrefix rule as the other drawing options.
        pnlToolsBrushShape.SelectedBrushShape = NPSSettings.ReadSetting(Of mdlPaintForm.NPSBrushShape)("Drawing." & SettingPrefix & "BasicBrushShape", mdlPaintForm.NPSBrushShape.FilledSquare)
        Try
            pnlToolsFilter.SelectedFilter = NPSSettings.ReadSetting(Of mdlInternalFilters.NPSInternalFilter)("Drawing." & SettingPrefix & "FilterTool", mdlInternalFilters.NPSInternalFilter.BlackAndWhite)
        Catch ex As Exception
            pnlToolsFilter.SelectedFilter = mdlInternalFilters.NPSInternalFilter.BlackAndWhite
        End Try
        ' A stored intensity that cannot be read or assigned falls back to 255, the same value as
        ' the read's default.
        Try
            pnlToolsEraser.Intensity = NPSSettings.ReadSettingInt("Drawing", SettingPrefix & "EraserIntensity", 255)
        Catch ex As Exception
            pnlToolsEraser.Intensity = 255
        End Try

        'Scrolling settings. We read here because of a bug in the .Net versions of NPS that caused the automatic setting of scroll lock when window size changes (should be manual only).
        Canvas.ScrollLock = Not NPSSettings.ReadSettingBool("Scrolling", "AutoScroll", False)
        ' The canvas lock is the inverse of the stored AutoScroll flag, so AutoScroll True gives
        ' ScrollLock False. UpdateScrollLockStatus is called after the assignment to bring the
        ' rest of the UI in line with the new value.
        UpdateScrollLockStatus()

        'Autosave settings
        tmrAutosave.Interval = (NPSSettings.ReadSettingInt("General", "DocumentRecoveryInterval", 5) * 60 * 1000)
        ' The interval above turns stored minutes into milliseconds; the default 5 gives 5 × 60 ×
        ' 1000 = 300000. The timer is enabled only when document recovery is on, and its interval
        ' is set either way.
        tmrAutosave.Enabled = NPSSettings.ReadSettingBool("General", "AttemptDocumentRecovery", True)

        'Read in the color picker type settings
        Select Case LCase(NPSSettings.ReadSettingString("ColorPicker", "DialogType", "NPS"))
            ' The stored name is lowercased before matching, so "System" and "system" both pick
            ' the system dialog. Text that matches no case leaves DefaultColorDialogType as it
            ' was.
            Case "nps"
                DefaultColorDialogType = mdlColorPicker.NPSColorDialogType.NPS
            Case "system"
                DefaultColorDialogType = mdlColorPicker.NPSColorDialogType.System
            Case "quickeval"
                DefaultColorDialogType = mdlColorPicker.NPSColorDialogType.QuickEval
        End Select

        ' Repaints the form once after all settings are applied.
        Refresh()
    End Sub

    ''' <summary>
    ''' Writes current UI and tool state to the store and then to disk. Silent and validation runs
    ''' return at once, so they never change stored settings.
    ''' </summary>
    Private Sub SaveSettings()
        If SilentMode Or StartupArgs.ValidationMode Then Exit Sub

        'Save what panels are hidden and shown
        NPSSettings.WriteSetting("Toolbars", "RightPanel", mnuViewPanelRight.Checked.ToString)
        ' Most values are passed as they are; only the right panel flag is converted to text
        ' first.
        NPSSettings.WriteSetting("Toolbars", "LeftPanel", mnuViewPanelLeft.Checked)
        NPSSettings.WriteSetting("Toolbars", "BottomPanel", mnuViewPanelBottom.Checked)

        'Save what toolbars
        NPSSettings.WriteSetting("Toolbars", "MenuBar", mnuViewToolbarsMenuBar.Checked)
        NPSSettings.WriteSetting("Toolbars", "Standard", mnuViewToolbarsStandard.Checked)
        NPSSettings.WriteSetting("Toolbars", "Zoom", mnuViewToolbarsZoom.Checked)
        NPSSettings.WriteSetting("Toolbars", "LayoutSelector", mnuViewToolbarsLayoutSelector.Checked)
        NPSSettings.WriteSetting("Toolbars", "Animation", mnuViewToolbarsAnimation.Tag)
        NPSSettings.WriteSetting("Toolbars", "StatusBar", mnuViewStatusbar.Checked)

        'Save the touch-friendly settings
        NPSSettings.WriteSetting("Interface", "TouchFriendly", mnuViewTouch.Checked)

        'Save the window size
        If NPSSettings.ReadSettingBool("General", "SaveWindowSettings", True) Then
            ' Bounds are stored only in the normal state, so a maximized or minimized window keeps
            ' the last normal bounds. The state itself is written separately below.
            If WindowState = FormWindowState.Normal Then
                ' Bounds are divided by FormScaleFactor before storing. A width of 1500 at a
                ' factor of 1.5 is stored as 1000.
                NPSSettings.WriteSetting("Window", "Left", CInt(Left / FormScaleFactor.Width))
                NPSSettings.WriteSetting("Window", "Top", CInt(Top / FormScaleFactor.Height))
                NPSSettings.WriteSetting("Window", "Width", CInt(Width / FormScaleFactor.Width))
                NPSSettings.WriteSetting("Window", "Height", CInt(Height / FormScaleFactor.Height))
            End If
            NPSSettings.WriteSetting("Window.State", WindowState)
        End If
        'Save image size
        If Canvas.IsDocumentOpen Then
            ' Image size and auto-scroll are written only while a document is open; otherwise the
            ' earlier stored values stay.
            NPSSettings.WriteSetting("Image", "Width", Canvas.CurrentDocument.Size.Width)
            NPSSettings.WriteSetting("Image", "Height", Canvas.CurrentDocument.Size.Height)
            'Save auto scroll
            NPSSettings.WriteSetting("Scrolling", "AutoScroll", Not Canvas.ScrollLock)
        End If

        'Save layer settings
        NPSSettings.WriteSetting("Layers", "CompactView", LayerList.CompactMode)

        'Save animation settings
        NPSSettings.WriteSetting("Animation.Repeat", Canvas.AnimationRepeat)

        'Save zoom level indicator
        NPSSettings.WriteSetting("Image", "ZoomGrid", mnuViewZoomShowGrid.Checked)

        'Save the last tool
        NPSSettings.WriteSetting("Drawing.LastTool", Canvas.CurrentTool)

        'Save the color cycling mode
        NPSSettings.WriteSetting("Drawing.ColorCyclingMode", ColorCyclingMode)

        'Save basic drawing settings
        NPSSettings.WriteSetting("Drawing", "LineWidth", Canvas.LineWidth)
        ' Drawing options are written under unprefixed keys, which are the keys LoadSettings reads
        ' when RememberPaintSettings is on.
        NPSSettings.WriteSetting("Drawing.LineShape", pnlToolsLineWidth.LineShape)
        NPSSettings.WriteSetting("Drawing", "SmoothEdges", mnuFormatSmoothLines.Checked)
        NPSSettings.WriteSetting("Drawing", "2ColorBorderFill", mnuFormat2ColorBorderFill.Checked)

        'Save colorization and compositing modes
        NPSSettings.WriteSetting("Drawing.TransparencyEditingMode", Canvas.TransparencyEditingMode)
        ' These modes are read from the canvas, while some other tool values below are read from
        ' their option panels.
        NPSSettings.WriteSetting("Drawing.SelectionCompositingMode", Canvas.SelectionCompositingMode)
        NPSSettings.WriteSetting("Drawing.ColorCompositingMode", Canvas.ColorCompositingMode)

        'Save eyedropper scope mode
        NPSSettings.WriteSetting("Drawing.EyedropperScope", Canvas.EyedropperScope)

        'Save brush/tool specific settings
        NPSSettings.WriteSetting("Drawing.AirbrushShape", Canvas.AirbrushShape)
        ' Airbrush shape, intensity and warp direction come from the canvas; warp opacity comes
        ' from its panel.
        NPSSettings.WriteSetting("Drawing", "AirbrushIntensity", Canvas.AirbrushIntensity)
        NPSSettings.WriteSetting("Drawing.WarpDirection", Canvas.WarpDirection)
        NPSSettings.WriteSetting("Drawing", "WarpOpacity", pnlToolsWarp.WarpOpacity)
        NPSSettings.WriteSetting("Drawing.PolygonFillMode", pnlToolsShapeFill.ShapeFillMode)
        NPSSettings.WriteSetting("Drawing.FloodFillMode", pnlToolsFill.FloodFillMode)
        NPSSettings.WriteSetting("Drawing", "FloodFillDirections", pnlToolsFill.FloodFillDirections)
        NPSSettings.WriteSetting("Drawing", "FloodFillAlphaAware", Canvas.BucketFillTransparencyAware)
        NPSSettings.WriteSetting("Drawing", "FloodFillTolerance", pnlToolsFill.FloodFillTolerance)
        NPSSettings.WriteSetting("Drawing.MagicWandFillMode", pnlToolsMagicWand.FloodFillMode)
        NPSSettings.WriteSetting("Drawing", "MagicWandFillDirections", pnlToolsMagicWand.FloodFillDirections)
        NPSSettings.WriteSetting("Drawing", "MagicWandAlphaAware", Canvas.MagicWandTransparencyAware)
        NPSSettings.WriteSetting("Drawing", "MagicWandTolerance", pnlToolsMagicWand.FloodFillTolerance)
        NPSSettings.WriteSetting("Drawing.BasicBrushShape", Canvas.BrushShape)
        NPSSettings.WriteSetting("Drawing", "EraserIntensity", pnlToolsEraser.Intensity)
        NPSSettings.WriteSetting("Drawing", "FilterTool", pnlToolsFilter.SelectedFilter)

        'Save text settings
        NPSSettings.WriteSetting("Text", "FontFamily", Canvas.TextArgs.Font.FontFamily.Name)
        ' The font is stored as separate fields, and LoadSettings rebuilds it from them with the
        ' form's font as fallback.
        NPSSettings.WriteSetting("Text", "FontSize", Canvas.TextArgs.Font.SizeInPoints)
        NPSSettings.WriteSetting("Text", "FontBold", Canvas.TextArgs.Font.Bold)
        NPSSettings.WriteSetting("Text", "FontItalic", Canvas.TextArgs.Font.Italic)
        NPSSettings.WriteSetting("Text", "FontUnderline", Canvas.TextArgs.Font.Underline)
        NPSSettings.WriteSetting("Text", "FontStrikeout", Canvas.TextArgs.Font.Strikeout)

        'Save the new-style enum values for alignment, which were introduced in 3.0.
        NPSSettings.WriteSetting("Text", "HAlign", mdlStrings.IntToStrings(Canvas.TextArgs.Alignment, "left", "center", "right"))
        ' Uses the same word lists as the StringsToInt calls in LoadSettings, so text written here
        ' reads back as the same alignment.
        NPSSettings.WriteSetting("Text", "VAlign", mdlStrings.IntToStrings(Canvas.TextArgs.LineAlignment, "top", "middle", "bottom"))
        NPSSettings.WriteSetting("Text.RenderingHint", Canvas.TextArgs.RenderingHint)
        NPSSettings.WriteSetting("Text.Effect", pnlToolsText.TextEffect)
        NPSSettings.WriteSetting("Text.Background", pnlToolsText.TextBackground)

        'Save color settings
        NPSSettings.WriteSetting("Colors", "EditMode", SwatchPalette.EditMode)

        'Save everything to disk
        Try
            ' One Save call persists every value written above. A failure is caught so the caller,
            ' such as closing, goes on after the warning.
            NPSSettingsMain.Save(NPSConfigFileFormat.Default, 0)
        Catch ex As Exception
            ' The warning dialog is owned by this form and offers only a close button.
            MsgBoxEx("", "An error occurred while saving settings", $"Please make sure {GetAppTitle("", True, "")} has write access to the configuration path." & vbCrLf & vbCrLf & $"If the problem persists, please reset {GetAppTitle("", True, "")} configuration by going to Tools -> Options, navigating to Advanced -> Configuration Data, and then clicking Reset.", Me.Text, NPSDialogButtonFlags.btnSingleClose, NPSDialogButtonFlags.btnNone, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
        End Try
    End Sub
    Private Sub frmPaint_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' The update notifier outlives this window; a closed window no longer follows it.
        UpdateNotifier = Nothing
    End Sub

    ''' <summary>
    ''' Input is blocked and a wait cursor shown because saving and cleanup run on this thread.
    ''' SaveSettings must run before CloseInstance, because it reads the open document's size and
    ''' the scroll state, which CloseDocument ends.
    ''' </summary>
    Private Sub frmPaint_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        UseWaitCursor = True
        Enabled = False
        DebMsg("hybrid-instancing: Closing instance " & InstanceID, NPSDebugMessageType.Instance)
        UpdateStatus("Please wait while " & GetAppTitle("", True, "") & " cleans up its temporary files and saves its settings...", NPSStatusPanel.Main)
        SaveSettings()
        CloseInstance()
        DebMsg("hybrid-instancing: Instance " & InstanceID & " closed successfully.", NPSDebugMessageType.Instance)
        HybridInstancingNotifyClose(Me)
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets each cleanup step run even if an earlier one throws. The document
    ''' is closed before the undo manager is disposed, and the monitor file is deleted last.
    ''' </summary>
    Private Sub CloseInstance()
        On Error Resume Next
        If Canvas.IsDocumentOpen Then
            Canvas.CloseDocument()
        End If
        ' The undo manager is disposed and then cleared, so no later code on this canvas can reach
        ' the disposed object.
        Canvas.UndoManager.Dispose()
        Canvas.UndoManager = Nothing
        My.Computer.FileSystem.DeleteFile(InstanceMonitor.FileName)
    End Sub

    ''' <summary>
    ''' Prompts are skipped entirely in the crash state, so a crashing window closes without asking.
    ''' </summary>
    Private Sub frmPaint_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Not IsCrashState Then
            ' PreventClose cancels the close before any prompt is shown.
            If PreventClose Then
                e.Cancel = True
                Exit Sub
            End If

            ' PromptSave is told there are unsaved changes when the image is modified, a selection
            ' is active, or text is being edited.
            Select Case PromptSave(Canvas.IsImageModified() Or Canvas.IsSelectionActive Or Canvas.IsTextActive, GetDocumentName(), Me)
                Case System.Windows.Forms.DialogResult.Yes 'Yes
                    ' If the save-as dialog does not complete, the close is cancelled and the user
                    ' keeps the document.
                    If Not UiFileSaveAs() Then
                        e.Cancel = True
                    End If
                Case System.Windows.Forms.DialogResult.Cancel 'Cancel
                    ' Cancel also sets AbortCloseAll in addition to stopping this close.
                    e.Cancel = True
                    AbortCloseAll = True
                Case System.Windows.Forms.DialogResult.No 'No
                Case Else
                    'Nothing will happen.
            End Select

            ' The palette prompt runs after the image prompt whatever the image answer was, as
            ' long as the crash state is not set.
            PromptSavePalette()
        End If
    End Sub

    ''' <summary>
    ''' The toolbar button passes its sender and arguments to the menu handler, so both share one
    ''' code path.
    ''' </summary>
    Private Sub tsStandardNewInstance_Click(sender As Object, e As EventArgs) Handles tsStandardNewInstance.Click
        mnuFileNewInstance_Click(sender, e)
    End Sub

    Private Sub mnuFileExit_Click(sender As Object, e As EventArgs) Handles mnuFileExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Settings are written before another instance starts, so the store holds this window's
    ''' current state at that point.
    ''' </summary>
    Private Sub mnuFileNewInstance_Click(sender As Object, e As EventArgs) Handles mnuFileNewInstance.Click
        SaveSettings()
        RunNewNPSInstance("")
    End Sub

    Private Sub mnuFileCloseAll_Click(sender As Object, e As EventArgs) Handles mnuFileCloseAll.Click
        CloseAllInstances()
    End Sub

    Private Sub mnuFile_DropDownOpening(sender As Object, e As EventArgs) Handles mnuFile.DropDownOpening
        ' Close All is enabled only when more than one instance is listed, and the check runs each
        ' time the File menu opens.
        mnuFileCloseAll.Enabled = NPSInstances.Count > 1
    End Sub

    ''' <summary>
    ''' Gives the toolbox, welcome screen, palette strips, sidebar and each tool option panel's
    ''' strips one shared borderless renderer. The status bar uses the system render mode instead.
    ''' </summary>
    Sub SetToolstripRenderers()
        DebMsg("Setting toolstrip renderers...", NPSDebugMessageType.PlainText)

        'Generic toolbox things
        tsToolbox.Renderer = NPSProRenderBorderless
        WelcomeScreen.tsWelcome.Renderer = NPSProRenderBorderless
        tsSPalette.Renderer = NPSProRenderBorderless
        tsSPaletteHdr.Renderer = NPSProRenderBorderless

        'Primary and secondary toolbar options
        tsSSidebar.Renderer = NPSProRenderBorderless
        pnlToolsLineWidth.tsSDrawWidth.Renderer = NPSProRenderBorderless
        pnlToolsLineWidth.tsSShape.Renderer = NPSProRenderBorderless
        pnlToolsSelection.tsSSelection.Renderer = NPSProRenderBorderless
        pnlToolsEyedropper.tsSEyedropper.Renderer = NPSProRenderBorderless
        pnlToolsWarp.tsSWarp.Renderer = NPSProRenderBorderless
        pnlToolsAirbrush.tsSAirbrushShape.Renderer = NPSProRenderBorderless
        pnlToolsAirbrush.tsSAirbrushIntensity.Renderer = NPSProRenderBorderless
        pnlToolsFill.tsSFill.Renderer = NPSProRenderBorderless
        pnlToolsMagicWand.tsSFill.Renderer = NPSProRenderBorderless
        pnlToolsShapeFill.tsSShapeFill.Renderer = NPSProRenderBorderless
        pnlToolsText.tsSText.Renderer = NPSProRenderBorderless
        pnlToolsBrushShape.tsSBrushShape.Renderer = NPSProRenderBorderless
        pnlToolsClone.tsSClone.Renderer = NPSProRenderBorderless
        pnlToolsTextureBrush.tsSTextureBrush.Renderer = NPSProRenderBorderless
        pnlToolsFilter.tsSFilter.Renderer = NPSProRenderBorderless
        pnlToolsCustomBrush.tsSCustomBrush.Renderer = NPSProRenderBorderless

        'Statusbar
        StatusBar.RenderMode = ToolStripRenderMode.System
        ' The success message is logged only once every renderer above has been assigned without
        ' an exception.
        DebMsg("Toolstrip renderers initialized successfully.", NPSDebugMessageType.Success)
    End Sub

End Class
