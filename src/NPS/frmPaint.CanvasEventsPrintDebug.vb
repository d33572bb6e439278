' Connects the paint canvas to the rest of the main form, runs printing, and builds the debug
' menu. Canvas events (color mode, zoom, undo state, animation, paint errors) are turned into
' updates of menus, toolbars, tool panels and the status bar. A few tool-panel events and toolbar
' clicks pass values and commands back to Canvas, so state moves both ways. Printing shares the
' form's PageSettings and PrintSettings between Page Setup, the Print dialog and the
' PrintDocument, which draws the rendered image on one page. The debug section appends items to
' mnuDebug and provides helpers for the validation routines.
#Region "Imports statements"

Imports System.Windows.Forms
Imports System.Drawing

#End Region

Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form
    Implements ISkinnable, IWarningDisplay

#Region "Event handlers"

    ''' <summary>
    ''' Runs whenever the canvas color mode changes. Both palettes get the same quantizer and color
    ''' mode so they offer identical colors, and tool controls that only make sense with free color
    ''' are switched on or off.
    ''' </summary>
    Private Sub Canvas_ColorModeChanged(sender As Object, e As ColorModeChangeEventArgs) Handles Canvas.ColorModeChanged
        DebMsg("Canvas.ColorModeChanged", NPSDebugMessageType.Event)
        RefreshColorDisplay()
        SwatchPalette.PaletteQuantizer = Canvas.GetCurrentPaletteQuantizer()
        ClassicPalette.PaletteQuantizer = Canvas.GetCurrentPaletteQuantizer()
        SwatchPalette.ColorMode = Canvas.GetCurrentColorModeForColorPicker()
        ClassicPalette.ColorMode = Canvas.GetCurrentColorModeForColorPicker()

        ' Indexed layers turn off warp opacity and both airbrush smoothing bars. The eraser
        ' intensity bar stays usable in indexed mode only while Canvas.IsGlobalColorMode(False) is
        ' False. Every other mode turns all four back on.
        If e.ColorMode = NPSLayerColorMode.Indexed Then
            pnlToolsWarp.cboWarpOpacity.Enabled = False
            pnlToolsEraser.tbEraserIntensity.Enabled = Not Canvas.IsGlobalColorMode(False)
            pnlToolsAirbrush.tbAirbrushShapeRoundSmooth.Enabled = False
            pnlToolsAirbrush.tbAirbrushShapeSquareSmooth.Enabled = False
        Else
            pnlToolsWarp.cboWarpOpacity.Enabled = True
            pnlToolsEraser.tbEraserIntensity.Enabled = True
            pnlToolsAirbrush.tbAirbrushShapeRoundSmooth.Enabled = True
            pnlToolsAirbrush.tbAirbrushShapeSquareSmooth.Enabled = True
        End If

        ' The size display is refreshed last, after the palettes and tool panels have been updated
        ' for the new mode.
        UpdateSizeDisplay()
    End Sub

    ''' <summary>
    ''' The canvas asks for layout on RightPanel to be suspended or resumed, so calls should arrive
    ''' in pairs. After resuming, Refresh repaints whatever changed while layout was held.
    ''' </summary>
    Private Sub Canvas_RequestDeferVisualUpdates(sender As Object, e As VisualUpdateEventArgs) Handles Canvas.RequestDeferVisualUpdates
        DebMsg("Canvas.RequestDeferVisualUpdates", NPSDebugMessageType.Event)
        If e.DeferVisualUpdates Then
            SuspendLayoutProperly(RightPanel.Handle)
        Else
            ResumeLayoutProperly(RightPanel.Handle)
            RightPanel.Refresh()
        End If
    End Sub

    Private Sub Canvas_ObjectCreated(sender As Object, e As ObjectMovedResizedEventArgs) Handles Canvas.ObjectCreated
        DebMsg("Canvas.ObjectCreated", NPSDebugMessageType.Event)
        UpdateEditMenu(False)

        ' When a "Selection" object appears while a non-selection tool is active, the rectangular
        ' select tool is loaded. The active tool then matches the new selection. Either selection
        ' tool already in use is left alone.
        If e.ItemName = "Selection" And Canvas.CurrentTool <> NPSDrawingTool.RectangularSelect And Canvas.CurrentTool <> NPSDrawingTool.FreeformSelect Then
            LoadTool(NPSDrawingTool.RectangularSelect)
        End If
    End Sub

    Private Sub Canvas_ObjectMovedResized(sender As Object, e As ObjectMovedResizedEventArgs) Handles Canvas.ObjectMovedResized
        DebMsg("Canvas.ObjectMovedResized", NPSDebugMessageType.Event)
        ' Shows the object size as width x height in the ObjectSize panel; a 120 by 45 object
        ' reads "120x45".
        UpdateStatus(CStr(e.Size.Width) + "x" + CStr(e.Size.Height), NPSStatusPanel.ObjectSize)
    End Sub

    Private Sub Canvas_ObjectPlaced(sender As Object, e As ObjectMovedResizedEventArgs) Handles Canvas.ObjectPlaced
        DebMsg("Canvas.ObjectPlaced", NPSDebugMessageType.Event)
        UpdateEditMenu(False)
    End Sub

    Private Sub Canvas_PaintColorChanged(sender As Object, e As ColorChangeEventArgs) Handles Canvas.PaintColorChanged
        DebMsg("Canvas.PaintColorChanged", NPSDebugMessageType.Event)
        ' The third argument is False here, unlike a direct pick. Background and transparent-back
        ' flags come from the canvas event.
        SetPaintColorDisplay(e.Color, e.Background, False, e.TransparentBack)
    End Sub

    ''' <summary>
    ''' A preview only updates the eyedropper panel's color swatch. The committed paint color stays
    ''' unchanged until PaintColorChanged fires.
    ''' </summary>
    Private Sub Canvas_PaintColorPreview(sender As Object, e As ColorChangeEventArgs) Handles Canvas.PaintColorPreview
        DebMsg("Canvas.PaintColorPreview", NPSDebugMessageType.Event)
        pnlToolsEyedropper.EyedropperColor = e.Color
        pnlToolsEyedropper.RefreshEyedropperColor()
    End Sub

    ''' <summary>
    ''' Every branch beeps, writes a message to the main status panel and flashes a control near the
    ''' cause. Unknown error values also call Debugger.Break before flashing.
    ''' </summary>
    Private Sub Canvas_PaintError(sender As Object, e As PaintErrorEventArgs) Handles Canvas.PaintError
        DebMsg("Canvas.PaintError", NPSDebugMessageType.Event)

        Select Case e.Error
            Case NPSPaintError.NoTexture
                Beep()
                UpdateStatus("Please select a texture.", NPSStatusPanel.Main)
                FlashButton(pnlToolsTextureBrush.tsSTextureBrushTextures, True)
                Exit Select

            Case NPSPaintError.NoCustomBrush
                Beep()
                UpdateStatus("Please select a brush shape.", NPSStatusPanel.Main)
                FlashButton(pnlToolsCustomBrush.tsSCustomBrushBrushes, True)
                Exit Select

            Case NPSPaintError.NoFilter
                Beep()
                UpdateStatus("Please select a tool from the dropdown.", NPSStatusPanel.Main)
                FlashButton(pnlToolsCustomBrush.tsSCustomBrushBrushes, True)
                Exit Select

            Case NPSPaintError.CannotMoveBackground
                Beep()
                UpdateStatus("Cannot move background layer.", NPSStatusPanel.Main)
                FlashButton(sbStatus, True)
                Exit Select

            ' The same locked-layer error is reported differently while an animation plays,
            ' because playback also blocks editing.
            Case NPSPaintError.CannotEditLockedLayer
                Beep()
                If Canvas.AnimationPlaying Then
                    UpdateStatus("Cannot perform this operation while an animation is playing.", NPSStatusPanel.Main)
                Else
                    UpdateStatus("Cannot perform this operation because the layer is locked or hidden.", NPSStatusPanel.Main)
                End If
                FlashButton(sbStatus, True)
                Exit Select

            Case NPSPaintError.NoCloneSource
                Beep()
                UpdateStatus("Alt+Click to define a clone source. Then, release and click to begin drawing.", NPSStatusPanel.Main)
                FlashButton(pnlToolsClone.tsSCloneSource, True)
                Exit Select

            Case NPSPaintError.OutsideLayerBounds
                Beep()
                UpdateStatus("The point is outside of the bounds of the layer.", NPSStatusPanel.Main)
                FlashButton(sbStatus, True)
                Exit Select

            ' Magic wand users are told to change tolerance or the start point; other selection
            ' tools get advice to enlarge the selection.
            Case NPSPaintError.NotEnoughPixelsSelected
                Beep()
                If Canvas.CurrentTool = NPSDrawingTool.MagicWand Then
                    UpdateStatus("No pixels were selected. Please increase tolerance or choose a different starting point and try again.", NPSStatusPanel.Main)
                Else
                    UpdateStatus("No pixels were selected. Please enlarge your selection and try again.", NPSStatusPanel.Main)
                End If
                FlashButton(sbStatus, True)
                Exit Select

            Case NPSPaintError.MaxZoomExceeded
                Beep()
                UpdateStatus("Maximum zoom level reached.", NPSStatusPanel.Main)
                FlashButton(sbZoom, False)
                Exit Select

            Case NPSPaintError.CannotUndoRedoObject
                Beep()
                UpdateStatus("Please place the object before attempting to undo or redo.", NPSStatusPanel.Main)
                FlashButton(sbStatus, True)
                Exit Select

            Case NPSPaintError.CannotEditWhileAnimationPlaying
                Beep()
                UpdateStatus("Operation cannot be performed while animation is playing.", NPSStatusPanel.Main)
                FlashButton(sbStatus, True)
                Exit Select

            ' Uses the message carried by the event when one is given. An empty message falls back
            ' to the generic text.
            Case NPSPaintError.Other
                Beep()
                If e.Message <> "" Then
                    UpdateStatus(e.Message, NPSStatusPanel.Main)
                Else
                    UpdateStatus("An unspecified error occurred.", NPSStatusPanel.Main)
                End If
                FlashButton(sbStatus, True)
                Exit Select

            Case Else
                Beep()
                UpdateStatus("An unspecified error occurred.", NPSStatusPanel.Main)
                Debugger.Break()
                FlashButton(sbStatus, True)
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Forwards the clone panel's source-picking state to the canvas, so the next click defines a
    ''' source instead of painting.
    ''' </summary>
    Private Sub pnlToolsClone_CloneSourceSelectingChanged(sender As Object, e As SingleValueChangedEventArgs(Of Boolean)) Handles pnlToolsClone.CloneSourceSelectingChanged
        Canvas.CloneSourceDefining = e.Value
    End Sub

    Private Sub pnlDrawingToolsEraser_IntensityChanged(sender As Object, e As DrawingToolsControls.EraserIntensityEventArgs) Handles pnlToolsEraser.IntensityChanged
        Canvas.EraserIntensity = e.Intensity
    End Sub

    Private Sub Canvas_StatusUpdated(sender As Object, e As StatusUpdatedEventArgs) Handles Canvas.StatusUpdated
        DebMsg("Canvas.StatusUpdated " + e.Message, NPSDebugMessageType.Event)
        UpdateStatus(e.Message, NPSStatusPanel.Main)
    End Sub

    Private Sub Canvas_UndoStateChanged(sender As Object, e As UndoStateEventArgs) Handles Canvas.UndoStateChanged
        DebMsg("Canvas.UndoStateChanged", NPSDebugMessageType.Event)
        mnuEditUndo.Enabled = e.CanUndo
        ' A label is built from the undo step name, e.g. CanUndo True with UndoName "Brush" gives
        ' "Undo Brush". With nothing to undo the item is disabled and reads "Can't Undo".
        mnuEditUndo.Text = IIf(e.CanUndo, "Undo " + e.UndoName, "Can't Undo")
        mnuEditRedo.Enabled = e.CanRedo
        mnuEditRedo.Text = IIf(e.CanRedo, "Redo " + e.RedoName, "Can't Redo")
        ' The toolbar buttons copy the menu items' Enabled state, so the menu values must be set
        ' first.
        tsStandardUndo.Enabled = mnuEditUndo.Enabled
        tsStandardRedo.Enabled = mnuEditRedo.Enabled
        ' Purging history is offered while either the undo or the redo side has an entry.
        mnuEditPurgeUndo.Enabled = mnuEditUndo.Enabled Or mnuEditRedo.Enabled
    End Sub

    Private Sub Canvas_ZoomLevelChanged(sender As Object, e As ZoomLevelEventArgs) Handles Canvas.ZoomLevelChanged
        DebMsg("Canvas.ZoomLevelChanged", NPSDebugMessageType.Event)
        ' The zoom factor becomes a percentage rounded to one decimal place. For example 1.5 gives
        ' "150%" and 0.125 gives "12.5%". The string is used to pick the matching zoom menu item.
        CheckZoomLevelMenu((Math.Round(e.ZoomLevel * 100, 1)).ToString() + "%")
    End Sub

    Private Sub Canvas_DocumentAnimationEnabledChanged(sender As Object, e As AnimationEnabledEventArgs) Handles Canvas.DocumentAnimationEnabledChanged
        DebMsg("Canvas.DocumentAnimationEnabledChanged", NPSDebugMessageType.Event)
        UpdateAnimationToolbar(e.AnimationEnabled)
        UpdateAnimationMenu()
    End Sub

    Private Sub Canvas_DocumentAnimationPlayingChanged(sender As Object, e As AnimationEnabledEventArgs) Handles Canvas.DocumentAnimationPlayingChanged
        DebMsg("Canvas.DocumentAnimationPlayingChanged", NPSDebugMessageType.Event)
        UpdateAnimationToolbar()
    End Sub

    Private Sub Canvas_DocumentAnimationFrameChanged(sender As Object, e As AnimationFrameEventArgs) Handles Canvas.DocumentAnimationFrameChanged
        DebMsg("Canvas.DocumentAnimationEnabledChanged", NPSDebugMessageType.Event)
        ' The document can be Nothing at this point, and SupportsAnimation reads from it. The
        ' toolbar update and layer scroll are therefore skipped when no document is open.
        If Canvas.CurrentDocument IsNot Nothing Then
            UpdateAnimationToolbar(Canvas.CurrentDocument.SupportsAnimation)
            LayerList.ScrollToActiveLayer()
        End If
    End Sub

    Private Sub tsAnimationReset_Click(sender As Object, e As EventArgs) Handles tsAnimationReset.Click
        Canvas.AnimationReset(False)
    End Sub

    Private Sub tsAnimationPrevFrame_Click(sender As Object, e As EventArgs) Handles tsAnimationPrevFrame.Click
        Canvas.AnimationPrevFrame()
    End Sub

    Private Sub tsAnimationNextFrame_Click(sender As Object, e As EventArgs) Handles tsAnimationNextFrame.Click
        Canvas.AnimationNextFrame(False)
    End Sub

    Private Sub tsAnimationPlay_Click(sender As Object, e As EventArgs) Handles tsAnimationPlay.Click
        Canvas.AnimationPlay()
    End Sub

    Private Sub tsAnimationPause_Click(sender As Object, e As EventArgs) Handles tsAnimationPause.Click
        Canvas.AnimationPause()
    End Sub

    Private Sub tsAnimationRepeat_Click(sender As Object, e As EventArgs) Handles tsAnimationRepeat.Click
        ' Toggles using the canvas's current repeat flag as the source of truth.
        SetAnimationRepeat(Not Canvas.AnimationRepeat)
    End Sub

    ''' <summary>
    ''' Sets the canvas repeat flag and the toolbar button's check mark together, so the two never
    ''' disagree.
    ''' </summary>
    Public Sub SetAnimationRepeat(Repeat As Boolean)
        Canvas.AnimationRepeat = Repeat
        tsAnimationRepeat.Checked = Repeat
    End Sub

#End Region

#Region "Print handlers"

    Private Sub mnuFileImportScanner_Click(sender As Object, e As EventArgs) Handles mnuFileImportScanner.Click
        ErrNotImplemented("ImportScanner", Nothing)
    End Sub

    Private Sub mnuFileAdvancedPrinting_Click(sender As Object, e As EventArgs) Handles mnuFileAdvancedPrinting.Click
        ErrNotImplemented("AdvancedPrinting", Nothing)
    End Sub

    Private Sub tsStandardPrint_Click(sender As Object, e As EventArgs) Handles tsStandardPrint.Click
        ' The toolbar button reuses the menu handler, so both paths run the same document check
        ' and dialogs.
        mnuFilePrint_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The dialog gets the form's PageSettings and PrintSettings, the same members
    ''' PreparePrintDocument hands to each new print job. Any exception from setting up or showing
    ''' the dialog (for example no printer) is caught and reported in MsgBoxEx.
    ''' </summary>
    Private Sub mnuFilePrintSetup_Click(sender As Object, e As EventArgs) Handles mnuFilePageSetup.Click
        Try
            dlgPageSetup.PageSettings = PageSettings
            dlgPageSetup.PrinterSettings = PrintSettings
            dlgPageSetup.ShowDialog()
        Catch ex As Exception
            MsgBoxEx("", "No valid printers are installed, or there is a general printing subsystem error.", "Please make sure at least one printer is installed and enabled in Control Panel." + vbNewLine + vbNewLine + "Additional details: " + ex.Message, Text, NPSDialogButtonFlags.OKOnly, NPSDialogButtonFlags.None, NPSDialogIcon.None, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
        End Try
    End Sub

    Private Sub mnuFilePrint_Click(sender As Object, e As EventArgs) Handles mnuFilePrint.Click
        ' With no open document the user is told so, and no print document or dialog is created.
        If Not Canvas.IsDocumentOpen Then
            MsgBox("There is nothing to print.")
        Else
            Try
                Dim doc As System.Drawing.Printing.PrintDocument = PreparePrintDocument()
                dlgPrint.Document = doc
                ' Print runs only when the dialog returns OK. It raises PrintPage, which
                ' PrintDocumentHandler answers.
                If dlgPrint.ShowDialog() = DialogResult.OK Then
                    doc.Print()
                End If
            Catch ex As Exception
                MsgBoxEx("", "No valid printers are installed, or there is a general printing subsystem error.", "Please make sure at least one printer is installed and enabled in Control Panel." + vbNewLine + vbNewLine + "Additional details: " + ex.Message, Text, NPSDialogButtonFlags.OKOnly, NPSDialogButtonFlags.None, NPSDialogIcon.None, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds a fresh PrintDocument for each print. It uses the form's shared printer and page
    ''' settings and wires PrintDocumentHandler to PrintPage.
    ''' </summary>
    Private Function PreparePrintDocument() As System.Drawing.Printing.PrintDocument
        Dim doc As New System.Drawing.Printing.PrintDocument
        Dim thisfile As String = LastFromEnd(strFileName, PathSeparator)
        ' If LastFromEnd yields an empty string, NewImageFilename supplies the name. A path ending
        ' in "cat.png" gives the job name "NPS - cat.png".
        If thisfile = "" Then thisfile = NewImageFilename()
        doc.DocumentName = "NPS - " + thisfile
        doc.PrinterSettings = PrintSettings
        doc.DefaultPageSettings = PageSettings
        AddHandler doc.PrintPage, AddressOf PrintDocumentHandler
        Return doc
    End Function

    ''' <summary>
    ''' Draws the fully rendered document at its own size from the page's top-left origin.
    ''' HasMorePages is False, so the job is always one page and anything past the printable area is
    ''' not carried onto another page.
    ''' </summary>
    Private Sub PrintDocumentHandler(sender As System.Object, e As System.Drawing.Printing.PrintPageEventArgs)
        e.Graphics.DrawImageUnscaled(Canvas.GetRenderedDocument(), New Point(0, 0))
        e.HasMorePages = False
    End Sub

#End Region

#Region "Debug menus"

    ''' <summary>
    ''' Appends every debug command to mnuDebug, starting with a separator so they follow any items
    ''' already there. Nothing checks for existing entries, so each call adds a full second set.
    ''' </summary>
    Private Sub PopulateDebugMenus()
        mnuDebug.DropDownItems.Add(New ToolStripSeparator())
        AddDebugMenu("Show invalidated regions", AddressOf mnuDebugShowInvalidatedRegions_Click)
        ' AddDebugMenu returns the new item, which is what lets F5 be attached to "Redraw now"
        ' right here.
        AddDebugMenu("Redraw now", AddressOf mnuDebugInvalidateNow_Click).ShortcutKeys = Keys.F5

        AddDebugMenu("Refresh layer list", AddressOf MnuDebugRefreshLayerList_Click)
        AddDebugMenu("Scroll to...", AddressOf ScrollToToolStripMenuItem_Click)
        AddDebugMenu("Get current scroll position", AddressOf GetCurrentScrollPositionToolStripMenuItem_Click)
        AddDebugMenu("Get scale factor", AddressOf GetScaleFactorToolStripMenuItem_Click)

        AddDebugMenu("Scale form (should be idempotent)", AddressOf mnuDebugRescale_Click)
        ' A parameterless lambda is accepted as an EventHandler, so RepositionToolbars can be
        ' hooked up without writing a separate handler.
        AddDebugMenu("Reposition toolbars(should be idempotent)", Sub() RepositionToolbars())

        AddDebugMenu("Random draw (n)", AddressOf mnuDebugRandomDraw_Click)
        AddDebugMenu("Show message in MsgBoxEx", AddressOf mnuDebugShowMessage_Click)
        AddDebugMenu("Show message in DialogStrip", AddressOf mnuDebugDialogStrip_Click)
        AddDebugMenu("Add system warning", AddressOf mnuDebugSystemWarning_Click)

        AddDebugMenu("Get NPS Directory", AddressOf GetNPSDirToolStripMenuItem_Click)

        mnuDebug.DropDownItems.Add(New ToolStripSeparator())
        AddDebugMenu("Clear clipboard", AddressOf mnuDebugClearClipboard_Click)
        AddDebugMenu("Dump clipboard", AddressOf DumpClipboardToolStripMenuItem_Click)
        AddDebugMenu("Dump current selection data", AddressOf ShowSelectionMaskToolStripMenuItem_Click)
        AddDebugMenu("Dump Active Layer with Selection", AddressOf mnuDebugGetActiveLayerWithSelection_Click)
        AddDebugMenu("Dump Document", AddressOf mnuDebugDumpDocument_Click)

        mnuDebug.DropDownItems.Add(New ToolStripSeparator())
        AddDebugMenu("Clear selection points", AddressOf mnuDebugClearSelectionPoints_Click)
        AddDebugMenu("Test file format", AddressOf TestFileFormatToolStripMenuItem_Click)

        AddDebugMenu("Benchmark Layer Render", AddressOf mnuDebugBenchmarkLayer_Click)
        AddDebugMenu("Benchmark Color Quantization", AddressOf mnuDebugBenchmarkColorQuant_Click)

        AddDebugMenu("Garbage collect", AddressOf MnuDebugGCCollect_Click)
        AddDebugMenu("Save current color scheme as resolved colors", AddressOf mnuDebugSaveColorScheme_Click)

        mnuDebug.DropDownItems.Add(New ToolStripSeparator())
        AddDebugMenu("Validate install (foreground)", AddressOf mnuDebugValidate_Click)
        AddDebugMenu("Validate install (background)", AddressOf mnuDebugValidateBG_Click)
        AddDebugMenu("Filter: The Works", AddressOf mnuDebugTheWorks_Click)

        mnuDebug.DropDownItems.Add(New ToolStripSeparator())
        AddDebugMenu("Commit Autosave", AddressOf MnuDebugCommitAutosave_Click)

        AddDebugMenu("Toggle Disable Multi Undo", AddressOf MnuDebugToggleDisableMultiUndo_Click)
        AddDebugMenu("Dump Undo Manager", AddressOf MnuDebugDumpUndoHistory_Click)
        AddDebugMenu("End Multi Undo Step", AddressOf MnuDebugEndMultiUndoStep_Click)
        AddDebugMenu("Clean up hanging operations", AddressOf MnuDebugEndMultiOp_Click)

        mnuDebug.DropDownItems.Add(New ToolStripSeparator())
        AddDebugMenu("Force crash (for testing purposes)", AddressOf ForceCrashToolStripMenuItem_Click)
        AddDebugMenu("Test crash dialog", AddressOf TestCrashDialogToolStripMenuItem_Click)

        AddDebugMenu("Close application (nice)", AddressOf mnuCloseNice_Click)
        AddDebugMenu("Close application (forced)", AddressOf mnuCloseForced_Click)
        AddDebugMenu("Restart application", AddressOf mnuDebugRestart_Click)

        mnuDebug.DropDownItems.Add(New ToolStripSeparator())
        AddDebugMenu("Developer Options", AddressOf mnuDeveloperDeveloperOptions_Click)
        AddDebugMenu("Launch custom NPSConfigurationPanel", AddressOf mnuDebugCustomCPL_Click)

        mnuDebug.DropDownItems.Add(New ToolStripSeparator())
        AddDebugMenu("Dump menu structure as XAML", AddressOf mnuDebugDumpMenuXAML_Click)
        AddDebugMenu("Get screen bounds", AddressOf mnuDebugGetDesktopBounds_Click)
    End Sub

    ''' <summary>
    ''' Creates a menu item with the given text and click handler and adds it to the end of
    ''' mnuDebug. The item is returned so callers can set further properties such as shortcut keys.
    ''' </summary>
    Private Function AddDebugMenu(Text As String, Handler As EventHandler) As ToolStripMenuItem
        Dim item As New ToolStripMenuItem
        item.Text = Text
        AddHandler item.Click, Handler
        mnuDebug.DropDownItems.Add(item)
        Return item
    End Function

    ''' <summary>
    ''' Click target of the test dialog strip's single button. It shows a message, then closes the
    ''' strip.
    ''' </summary>
    Private Sub DebugButton1Handler(sender As System.Object, e As System.EventArgs)
        MsgBox("clicked DialogButton1")
        CloseDialogStrip()
    End Sub

    Private Sub mnuDebugDialogStrip_Click(sender As System.Object, e As System.EventArgs)
        ' Only the first button is filled in. The second button's text, description and handler
        ' are passed as empty strings and Nothing.
        ShowDialogStrip("Test dialog strip with one button", "The description goes here. " +
                        "The description goes here. The description goes here. The description goes here.",
                        "Button one", "description here, click me", New EventHandler(AddressOf DebugButton1Handler),
                        "", "", Nothing, "", "", Nothing, False, False)
    End Sub

    ''' <summary>
    ''' Registers a test system warning whose callback receives an owner window and shows a
    ''' two-button MsgBoxEx labeled "Dismiss" and "Add Another".
    ''' </summary>
    Private Sub mnuDebugSystemWarning_Click(sender As System.Object, e As System.EventArgs)
        Dim warningName = "DebugTestWarning"
        Dim warningTitle = "Debug test warning"

        AddWarning(warningName, warningTitle, Sub(Owner)
                                                  Dim result = MsgBoxEx("DebugTestWarning", "This is a debug test warning", "This is testing the functionality of the system warning notifier",
                                                                        "", NPSDialogButtonFlags.YesNo, NPSDialogButtonFlags.None, NPSDialogIcon.Information,
                                                                        Nothing, False, False, "", "", "Dismiss", "Add Another", "", "", "", "", "", "", Owner)

                                                  ' Yes (Dismiss) removes the warning by name. That
                                                  ' literal must equal warningName or the warning
                                                  ' stays listed.
                                                  If result = DialogResult.Yes Then
                                                      RemoveWarning("DebugTestWarning", False)
                                                      Return
                                                  End If

                                                  ' No (Add Another) registers a second, independent
                                                  ' warning with its own single-button callback. Any
                                                  ' other result leaves the first warning in place.
                                                  If result = DialogResult.No Then
                                                      Dim warning2Name = "DebugTestWarning2"
                                                      Dim warning2Title = "Another test warning"

                                                      AddWarning(warning2Name, warning2Title, Sub(Owner2)
                                                                                                  Dim result2 = MsgBoxEx("DebugTestWarning2", "This is another unrelated warning", "This is testing the functionality of the system warning notifier",
                                                                                                                        "", NPSDialogButtonFlags.YesOnly, NPSDialogButtonFlags.None, NPSDialogIcon.Information,
                                                                                                                        Nothing, False, False, "", "", "Dismiss", "", "", "", "", "", "", "", Owner2)

                                                                                                  If result2 = DialogResult.Yes Then
                                                                                                      RemoveWarning("DebugTestWarning2", False)
                                                                                                  End If
                                                                                              End Sub)
                                                  End If
                                              End Sub)
    End Sub

    Private Sub mnuDebugRescale_Click(sender As System.Object, e As System.EventArgs)
        ' Re-applies UI scaling with the current touch mode. Running it repeatedly should not
        ' change the layout further.
        ScaleUI(mnuViewTouch.Checked)
    End Sub

    Private Sub mnuDebugGetDesktopBounds_Click(sender As System.Object, e As System.EventArgs)
        MsgBox("Full desktop bounds: " + GetFullDesktopBounds().ToString())
    End Sub

    Private Sub mnuDebugDumpMenuXAML_Click(sender As System.Object, e As System.EventArgs)
        ' Each top-level menu becomes a MenuBarItem element with its subitems written by
        ' DebugWalkMenu, and menus are separated by a blank line. The text is both shown and put
        ' on the clipboard.
        Dim dump As String = ""
        ' The loop variable is typed ToolStripMenuItem, so every item in tsMainMenu must be one or
        ' the cast throws.
        For Each TopLevelMenu As ToolStripMenuItem In tsMainMenu.Items
            dump += "<MenuBarItem Title=""" + TopLevelMenu.Text + """>" + vbNewLine
            DebugWalkMenu(TopLevelMenu, dump, 0)
            dump += "</MenuBarItem>" + vbNewLine & vbNewLine
        Next
        MsgBox(dump)
        Clipboard.SetText(dump)
    End Sub

    Private Sub mnuDebugValidate_Click(sender As System.Object, e As System.EventArgs)
        ValidateInstall(False)
    End Sub

    Private Sub mnuDebugValidateBG_Click(sender As System.Object, e As System.EventArgs)
        ' The mini splash is shown before validating, which also lets SetValidationStep write step
        ' names to it.
        ShowMiniSplash("Validating step: Preparing to re-validate...", Nothing)
        Dim result = ValidateIndependently()
        ' System warnings are rechecked right after validation, before the result is shown.
        CheckSystemWarnings()
        ' An empty result string means validation found nothing; otherwise the collected error
        ' text is shown as is.
        If result = "" Then
            MsgBox("No validation errors!", MsgBoxStyle.Information, "Validate - Background Test")
        Else
            MsgBox(result, MsgBoxStyle.Information, "Validate - Background Test")
        End If
        ' The splash is hidden only after the message box closes, so it stays up while the result
        ' is on screen.
        HideMiniSplash()
    End Sub

    Private Sub mnuDebugTheWorks_Click(sender As System.Object, e As System.EventArgs)
        TheWorks()
    End Sub

    ''' <summary>
    ''' Opens a built-in test document and adds a "Validation" layer from a resource image at (4,
    ''' 4). Layers(1) is treated as that new layer, which relies on the opened document holding
    ''' exactly one layer before it.
    ''' </summary>
    Private Sub OpenValidationPlaceholder(Optional IndexedLayer As Boolean = False)
        OpenDocument("npsres://pyrite_icon_32", True, False, False)

        Canvas.AddLayer(My.Resources.arrowd, "Validation", False, False)
        Canvas.SetLayerLocation(Canvas.CurrentDocument.Layers(1), New Point(4, 4))

        ' For indexed checks, the layer gets an eight-color palette before its mode is switched to
        ' Indexed. It is therefore already carrying those colors when it becomes indexed.
        If IndexedLayer Then
            Dim colors As List(Of Color) = New List(Of Color)({Color.Black, Color.DarkGray, Color.Gray, Color.White, Color.Red, Color.Blue, Color.Orange, Color.Yellow})
            Canvas.SetLayerPalette(Canvas.CurrentDocument.Layers(1), colors, False, "")
            Canvas.SetLayerColorMode(Canvas.CurrentDocument.Layers(1), NPSLayerColorMode.Indexed, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Reports a step to the small splash progress and, only when the mini splash is showing, to it
    ''' as well. The step name is returned unchanged so callers can store it as the current step.
    ''' </summary>
    Private Function SetValidationStep(StepName As String)
        UpdateSplashProgressSmall(StepName)
        If MiniSplashVisible() Then
            UpdateMiniSplash("Validating step: " + StepName)
        End If
        Return StepName
    End Function

    Private Sub AddValidationError(ErrorList As List(Of String), StepName As String, ErrorText As String)
        ' Each error is stored as the bracketed step name, a line break, then the text. For
        ' example step "Render" with "bad size" becomes "[Render]" and "bad size" on the next
        ' line.
        ErrorList.Add("[" + StepName + "]" + vbNewLine + ErrorText)
    End Sub

#End Region

End Class
