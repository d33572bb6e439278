' Routes keyboard shortcuts and a set of menu and tool-panel events on the paint form to the
' canvas, ExecAction or small helpers. Key releases go through frmPaint_KeyUp, where the
' SkipKeypress counter decides whether the main shortcut block runs at all. Arrow keys are caught
' earlier in ProcessCmdKey so the canvas can consume them before normal form key handling. The
' fill and magic wand panels push their settings into separate Canvas properties, and the
' transparency-aware flag goes through string-based setters that also write the value back to the
' panel.
Option Explicit On
Option Strict On
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports KGySoft.Drawing
Imports KGySoft.Drawing.Imaging
Imports Microsoft.VisualBasic.ApplicationServices
Imports Zentavia.AppInfo
Imports Zentavia.Drawing
Imports Zentavia.NPS.DrawingToolsControls

Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form
    Implements ISkinnable, IWarningDisplay

    ''' <summary>
    ''' Ctrl zoom shortcuts, the clone-source release and Print Screen are handled on every key
    ''' release. The main Select block runs only when SkipKeypress is zero; otherwise the release is
    ''' swallowed and the counter drops by one. For example, with SkipKeypress = 2 the next two
    ''' releases are ignored and the third is processed.
    ''' </summary>
    Private Sub frmPaint_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Control Then
            Select Case e.KeyCode
                ' Covers both the numeric keypad and the main keyboard plus/minus keys; the zoom
                ' menu handlers are called directly with Nothing for sender and arguments.
                Case Keys.Add, Keys.Oemplus, Keys.Subtract, Keys.OemMinus
                    If e.KeyCode = Keys.Add OrElse e.KeyCode = Keys.Oemplus Then
                        mnuZoomIn_Click(Nothing, Nothing)
                    ElseIf e.KeyCode = Keys.Subtract OrElse e.KeyCode = Keys.OemMinus Then
                        mnuZoomOut_Click(Nothing, Nothing)
                    End If
                Case Keys.NumPad0
                    mnuZoomReset_Click(Nothing, Nothing)
            End Select
        End If

        ' Releasing Ctrl while the clone tool is active ends clone-source picking on the clone
        ' panel.
        If Canvas.CurrentTool = NPSDrawingTool.Clone AndAlso (e.KeyCode And Not Keys.Shift) = Keys.ControlKey Then
            pnlToolsClone.CloneSourceSelecting = False
        End If

        If e.KeyCode = Keys.PrintScreen Then
            WelcomeScreen.UpdateWelcomePasteButtons()
        End If

        If SkipKeypress = 0 Then
            Select Case e.KeyCode
                ' Enter commits whatever is pending: the selection through the PlaceSelection
                ' action, then active text, then an active Bezier curve. The checks run in
                ' sequence, so several pending items can be committed by one key press.
                Case Keys.Enter
                    If Canvas.IsSelectionActive Then
                        Call ExecAction("PlaceSelection", "")
                    End If
                    If Canvas.IsTextActive Then Canvas.PlaceText()
                    If Canvas.IsBezierActive Then Canvas.PlaceBezier() : Exit Select
                    Exit Select
                ' Escape still places an active selection rather than discarding it, but deletes
                ' pending text and clears a pending Bezier curve.
                Case Keys.Escape
                    If Canvas.IsSelectionActive Then
                        Call ExecAction("PlaceSelection", "")
                    End If
                    If Canvas.IsTextActive Then Canvas.DeleteText()
                    If Canvas.IsBezierActive Then Canvas.ClearBezier() : Exit Select
                    Exit Select
                ' Ctrl+Space toggles animation playback and Shift+Space toggles the active layer's
                ' visibility; plain Space does nothing here. Nothing happens without an open
                ' document or while a stroke is in progress.
                Case Keys.Space
                    If Canvas.IsDocumentOpen AndAlso Not Canvas.IsDrawing Then
                        If e.Control Then
                            If Canvas.IsDocumentOpen AndAlso Canvas.CurrentDocument.SupportsAnimation Then
                                If Canvas.AnimationPlaying Then
                                    Canvas.AnimationPause()
                                Else
                                    Canvas.AnimationPlay()
                                End If
                            End If
                        ElseIf e.Shift Then
                            Canvas.SetLayerVisibility(Canvas.ActiveLayer, Not Canvas.ActiveLayer.Visible, False, False)
                        End If
                    End If
                ' Ctrl+Home rewinds the animation; plain Home makes the first layer (index 0)
                ' active and scrolls the layer list to it.
                Case Keys.Home
                    If Canvas.IsDocumentOpen AndAlso Not Canvas.IsDrawing Then
                        If e.Control Then
                            If Canvas.CurrentDocument.SupportsAnimation Then
                                Canvas.AnimationReset(False)
                            End If
                        Else
                            Canvas.SetActiveLayer(0, False)
                            LayerList.ScrollToActiveLayer()
                        End If
                    End If
                Case Keys.End
                    If Canvas.IsDocumentOpen AndAlso Not Canvas.IsDrawing Then
                        If e.Control Then
                            If Canvas.CurrentDocument.SupportsAnimation Then

                            End If
                        Else
                            ' The last layer is Count - 1; with 5 layers this selects index 4.
                            Canvas.SetActiveLayer(Canvas.CurrentDocument.Layers.Count - 1, False)
                            LayerList.ScrollToActiveLayer()
                        End If
                    End If
                ' With Ctrl these step animation frames (PageUp forward, PageDown back); without
                ' Ctrl they move the active layer up or down by one. The Else branch that beeps
                ' and flashes the status bar belongs only to these two keys and fires when no
                ' document is open or drawing is in progress.
                Case Keys.PageUp, Keys.PageDown
                    If Canvas.IsDocumentOpen AndAlso Not Canvas.IsDrawing Then
                        If e.Control Then
                            If Canvas.CurrentDocument.SupportsAnimation Then
                                If e.KeyCode = Keys.PageUp Then
                                    Canvas.AnimationNextFrame(False)
                                ElseIf e.KeyCode = Keys.PageDown Then
                                    Canvas.AnimationPrevFrame()
                                End If
                            End If
                        Else
                            Dim index = Canvas.CurrentDocument.ActiveLayerIndex
                            If e.KeyCode = Keys.PageUp Then
                                index += 1
                            ElseIf e.KeyCode = Keys.PageDown Then
                                index -= 1
                            End If
                            ' Out-of-range moves are ignored silently: with 3 layers and index 2
                            ' active, PageUp gives 3, which fails the check, so the active layer
                            ' stays the same.
                            If index >= 0 AndAlso index <= Canvas.CurrentDocument.Layers.Count - 1 Then
                                Canvas.SetActiveLayer(index, False)

                                ' Shift+PageUp/PageDown also flips visibility, applied to the
                                ' newly activated layer rather than the previous one.
                                If e.Shift Then
                                    Canvas.SetLayerVisibility(Canvas.ActiveLayer, Not Canvas.ActiveLayer.Visible, False, False)
                                End If
                                LayerList.ScrollToActiveLayer()
                            End If
                        End If
                    Else
                        Beep()
                        UpdateStatus("Cannot switch active layer while drawing is in progress", NPSStatusPanel.Main)
                        FlashButton(sbStatus, True)
                    End If
            End Select
        Else
            ' Counts down one suppressed release; the key itself is not acted on.
            SkipKeypress -= 1
        End If
    End Sub

    ''' <summary>
    ''' Releasing the mouse over the paint area panel commits any pending selection and text through
    ''' ExecAction.
    ''' </summary>
    Private Sub PaintAreaPanel_MouseUp(sender As Object, e As MouseEventArgs) Handles PaintAreaPanel.MouseUp
        If Canvas.IsSelectionActive Then
            ExecAction("PlaceSelection", "")
        End If
        If Canvas.IsTextActive Then
            ExecAction("PlaceText", "")
        End If
    End Sub

    Private Sub mnuFileLockSaves_CheckedChanged(sender As Object, e As EventArgs) Handles mnuFileLockSaves.CheckedChanged

    End Sub

    Private Sub mnuFileLockSaves_Click(sender As Object, e As EventArgs) Handles mnuFileLockSaves.Click

    End Sub

    Private Sub mnuEditInvertSelection_Click(sender As Object, e As EventArgs) Handles mnuEditInvertSelection.Click
        ExecAction("InvertSelection", "")
    End Sub

    Private Sub mnuCSelectionInvert_Click(sender As Object, e As EventArgs) Handles mnuCSelectionInvert.Click
        ExecAction("InvertSelection", "")
    End Sub

    Private Sub mnuCSelectionCompositingMode_Click(sender As Object, e As EventArgs) Handles mnuCSelectionCompositingMode.Click

    End Sub

    ''' <summary>
    ''' Copies the Format menu's replace/overlay check states into this context submenu just before
    ''' it opens, so both menus show the same compositing mode.
    ''' </summary>
    Private Sub mnuCSelectionCompositingMode_DropDownOpening(sender As Object, e As EventArgs) Handles mnuCSelectionCompositingMode.DropDownOpening
        mnuCSelectionCompositingOverwrite.Checked = mnuFormatSelectionCompositingModeReplace.Checked
        mnuCSelectionCompositingBlend.Checked = mnuFormatSelectionCompositingModeOverlay.Checked
    End Sub

    ''' <summary>
    ''' Runs before key events reach the focused control. Pause aborts a running script but is not
    ''' consumed. Because keyData is compared exactly, only unmodified arrow keys reach the canvas;
    ''' returning True when the canvas handles one stops further processing, otherwise the base
    ''' class handles it.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If keyData = Keys.Pause Then
            AbortScript(False)
        End If

        If (keyData = Keys.Left OrElse keyData = Keys.Right OrElse keyData = Keys.Up OrElse keyData = Keys.Down) Then
            If Canvas.CanvasCanProcessKeystrokes() Then
                If Canvas.ProcessCommandKey(keyData) Then
                    Return True
                End If
            End If
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub mnuDebugCustomCPL_Click(sender As Object, e As EventArgs)
        ' Asks for a dialog page name, builds a configuration dialog for it and shows it modally
        ' over this form.
        GetSimpleConfigurationDialog(InputBoxEx("Enter the name of the dialog page to load", "Load Single Dialog Page", "", False, False, False, "", "", Nothing), "Load Single Dialog Page", False).ShowDialog(Me)
    End Sub

    Private Sub pnlToolsFill_FloodFillModeChanged(sender As Object, e As SingleValueChangedEventArgs(Of NPSFillMode)) Handles pnlToolsFill.FloodFillModeChanged
        Canvas.BucketFillMode = e.Value
    End Sub

    Private Sub pnlToolsFill_FloodFillDirectionsChanged(sender As Object, e As SingleValueChangedEventArgs(Of Integer)) Handles pnlToolsFill.FloodFillDirectionsChanged
        ' CByte throws an OverflowException for values outside 0 to 255.
        Canvas.BucketFillDirections = CByte(e.Value)
    End Sub

    Private Sub pnlToolsFill_TransparencyAwareChanged(sender As Object, e As EventArgs) Handles pnlToolsFill.FloodFillAlphaAwareChanged
        ' The Boolean is passed as text ("True" or "False") so it goes through the same
        ' string-based setter.
        SetBucketFillTransparencyAware(CStr(pnlToolsFill.FloodFillAlphaAware))
    End Sub

    Private Sub pnlToolsFill_FloodFillToleranceChanged(sender As Object, e As SingleValueChangedEventArgs(Of Integer)) Handles pnlToolsFill.FloodFillToleranceChanged
        Canvas.BucketFillTolerance = e.Value
    End Sub

    ''' <summary>
    ''' Sets both the canvas flag and the panel from one string, keeping the two in step whichever
    ''' side starts the change.
    ''' </summary>
    Private Sub SetBucketFillTransparencyAware(ByVal TransparencyAware As String)
        Canvas.BucketFillTransparencyAware = StringToBool(TransparencyAware)
        pnlToolsFill.FloodFillAlphaAware = StringToBool(TransparencyAware)
    End Sub

    ''' <summary>
    ''' The magic wand handlers mirror the fill handlers but write separate Canvas properties, so
    ''' the two tools keep independent mode, direction, tolerance and transparency settings.
    ''' </summary>
    Private Sub pnlToolsMagicWand_FloodFillModeChanged(sender As Object, e As SingleValueChangedEventArgs(Of NPSFillMode)) Handles pnlToolsMagicWand.FloodFillModeChanged
        Canvas.MagicWandFillMode = e.Value
    End Sub

    Private Sub pnlToolsMagicWand_FloodFillDirectionsChanged(sender As Object, e As SingleValueChangedEventArgs(Of Integer)) Handles pnlToolsMagicWand.FloodFillDirectionsChanged
        Canvas.MagicWandFillDirections = CByte(e.Value)
    End Sub

    Private Sub pnlToolsMagicWand_TransparencyAwareChanged(sender As Object, e As EventArgs) Handles pnlToolsMagicWand.FloodFillAlphaAwareChanged
        SetMagicWandTransparencyAware(CStr(pnlToolsMagicWand.FloodFillAlphaAware))
    End Sub

    Private Sub pnlToolsMagicWand_FloodFillToleranceChanged(sender As Object, e As SingleValueChangedEventArgs(Of Integer)) Handles pnlToolsMagicWand.FloodFillToleranceChanged
        Canvas.MagicWandTolerance = e.Value
    End Sub

    Private Sub SetMagicWandTransparencyAware(ByVal TransparencyAware As String)
        Canvas.MagicWandTransparencyAware = StringToBool(TransparencyAware)
        pnlToolsMagicWand.FloodFillAlphaAware = StringToBool(TransparencyAware)
    End Sub

    Private Sub mnuDebugShowInvalidatedRegions_Click(sender As Object, e As EventArgs)
        ' Flips the debug flag and mirrors it into the menu check; sender is cast to
        ' ToolStripMenuItem, so this handler only suits menu items.
        Canvas.DebugShowInvalidatedRegions = Not Canvas.DebugShowInvalidatedRegions
        CType(sender, ToolStripMenuItem).Checked = Canvas.DebugShowInvalidatedRegions
    End Sub

    Private Sub mnuFormat2ColorBorderFill_CheckedChanged(sender As Object, e As EventArgs) Handles mnuFormat2ColorBorderFill.CheckedChanged
        ' Repaints in two steps after the flag changes, UpdatePaint and then RefreshPaintArea, so
        ' the new border fill shows at once.
        Canvas.TwoColorBorderFill = mnuFormat2ColorBorderFill.Checked
        Canvas.UpdatePaint()
        Canvas.RefreshPaintArea()
    End Sub

    Private Sub tbLayers_DropDownClosed(sender As Object, e As EventArgs)

    End Sub

    Private Sub tbLayers_DropDownOpening(sender As Object, e As EventArgs)

    End Sub

    Private Sub mnuFormatSmoothLines_CheckedChanged(sender As Object, e As EventArgs) Handles mnuFormatSmoothLines.CheckedChanged
        Canvas.SmoothDrawing = mnuFormatSmoothLines.Checked
    End Sub

    Private Sub mnuToolsViewer_Click(sender As Object, e As EventArgs) Handles mnuToolsViewer.Click
        ' Opens a separate, modeless viewer window preloaded with the current file name.
        Dim View As New frmImageViewer With {.FileToLoad = strFileName}
        View.Show()
    End Sub

    Private Sub tsMainMenu_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tsMainMenu.ItemClicked

    End Sub

    Private Sub mnuUpdate_Click(sender As Object, e As EventArgs) Handles mnuUpdate.Click
        ShowUpdateUI()
    End Sub

    Private Sub mnuUpdate_Paint(sender As Object, e As PaintEventArgs) Handles mnuUpdate.Paint
        ' Drawing of the update button is delegated, with the form's scale factor passed for
        ' DPI-aware sizing.
        PaintUpdateButton(CType(sender, ToolStripMenuItem), e, FormScaleFactor)
    End Sub

    Private Sub mnuDebugDocRecovery2_Click(sender As Object, e As EventArgs)
        Call DebugNewDocumentFromSession()
    End Sub

    Private Sub tsSSidebar_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tsSSidebar.ItemClicked

    End Sub

    Private Sub mnuImageCropToContent_Click(sender As Object, e As EventArgs) Handles mnuImageCropToContent.Click
        CropToContent()
    End Sub

    ''' <summary>
    ''' Surrounds the canvas crop with status messages, ending in "Ready"; FitToCanvas below follows
    ''' the same pattern.
    ''' </summary>
    Private Sub CropToContent()
        UpdateStatus("Cropping to content...", NPSStatusPanel.Main)

        Canvas.CropActiveLayerToContent()

        UpdateStatus("Ready", NPSStatusPanel.Main)
    End Sub

    Private Sub FitToCanvas()
        UpdateStatus("Fitting to canvas...", NPSStatusPanel.Main)

        Canvas.FitActiveLayerToCanvas()

        UpdateStatus("Ready", NPSStatusPanel.Main)
    End Sub

    ''' <summary>
    ''' The prompt is prefilled with the active layer's display name. Cancelling raises
    ''' DialogCanceledException, which skips RenameActiveLayer, so the layer keeps its name.
    ''' </summary>
    Private Sub UiRenameLayer()
        Dim layerName As String
        Try
            layerName = InputBoxEx("Enter a new name for the layer.", "Rename Layer", Canvas.CurrentDocument.GetLayerDisplayName(Canvas.ActiveLayer), False, False, True, "&Rename", "", Me)
            Canvas.RenameActiveLayer(layerName)
        Catch ex As DialogCanceledException
            ' Do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Has the standard EventHandler signature so it can be attached to any event that should just
    ''' refresh the paint area.
    ''' </summary>
    Private Sub RefreshPaintArea(sender As Object, e As EventArgs)
        Canvas.RefreshPaintArea()
    End Sub

    Private Sub UiActiveLayerProperties()
        PromptLayerProperties(False)
    End Sub

End Class
