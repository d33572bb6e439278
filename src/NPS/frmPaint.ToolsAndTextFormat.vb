' Handles the paint form's menu and toolbox commands for transparency editing, selection and
' colour compositing, text formatting and tool switching, keeping menu checks, status text,
' options panels and the Canvas state in step. Most setters follow one pattern: store the value on
' Canvas or its TextArgs, clear every related menu check, check the item for the new value, then
' ask the canvas to redraw the text tool or selection. Toolbox clicks go through LoadToolByName
' into LoadTool, which first commits the outgoing tool's pending selection, curve or text, then
' swaps Canvas.CurrentTool and DrawingTool and shows only the options panels the new tool uses.
' Options panel events forward their values straight to Canvas, and the Color and Palette menus
' refresh their enabled items or shared entries each time they open.
Option Explicit On

Imports System.Reflection

Imports System.Text.Json
Imports KGySoft.Drawing
Imports KGySoft.Drawing.Imaging
Imports KGySoft.CoreLibraries
Imports Zentavia.NPS.DrawingTools
Imports NPSShared

Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form
    Implements ISkinnable
    Implements IWarningDisplay

    'Also sets the transparency menu
    Private Sub SetTransparencyEditingMode(ByVal strTransparencyMode As String)
        ' All three transparency menu checks are cleared first, so exactly one ends up checked for
        ' a recognised mode. An unrecognised mode throws after the checks are cleared but before
        ' the toolbar text or the canvas are touched. The string passed to the canvas at the end
        ' is the caller's original text, not the lowercased form used for matching.
        mnuFormatTransparencyAlpha.Checked = False
        mnuFormatTransparencyKeyed.Checked = False
        mnuFormatTransparencyNone.Checked = False
        ' Matching on the word form ignores case, so "Alpha" and "ALPHA" both reach the first
        ' branch. Each branch also lists the corresponding NPSTransparencyEditingMode member as an
        ' alternative match, and it copies the caption of the item it checks into the toolbar text
        ' box.
        Select Case strTransparencyMode.ToLower()
            Case "alpha", NPSTransparencyEditingMode.Alpha
                mnuFormatTransparencyAlpha.Checked = True
                tbTransparencyEditingMode.Text = mnuFormatTransparencyAlpha.Text
            Case "keyed", NPSTransparencyEditingMode.Keyed
                mnuFormatTransparencyKeyed.Checked = True
                tbTransparencyEditingMode.Text = mnuFormatTransparencyKeyed.Text
            Case "opaque", NPSTransparencyEditingMode.Opaque
                mnuFormatTransparencyNone.Checked = True
                tbTransparencyEditingMode.Text = mnuFormatTransparencyNone.Text
            Case Else
                Throw New Exception("Invalid transparency editing mode: " & strTransparencyMode)
        End Select
        Canvas.SetTransparencySelectionMode(strTransparencyMode)
    End Sub

    Private Sub mnuTransparencySelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormatSelectionCompositingModeOverlay.Click, mnuFormatSelectionCompositingModeReplace.Click, mnuCSelectionCompositingOverwrite.Click, mnuCSelectionCompositingBlend.Click
        ' The Format menu items and the canvas context-menu items share this handler. Overlay and
        ' Blend both map to blend compositing, and Replace and Overwrite both map to overwrite.
        ' Any other sender does nothing.
        If sender Is mnuFormatSelectionCompositingModeOverlay Or sender Is mnuCSelectionCompositingBlend Then
            SetSelectionCompositingMode(NPSCompositingMode.Blend)
        ElseIf sender Is mnuFormatSelectionCompositingModeReplace Or sender Is mnuCSelectionCompositingOverwrite Then
            SetSelectionCompositingMode(NPSCompositingMode.Overwrite)
        End If
    End Sub

    Private Sub SetSelectionCompositingMode(ByVal Mode As NPSCompositingMode)
        ' The canvas receives the mode before the menu and panel are synced, so the selection
        ' tools panel mirrors the chosen mode. Only Blend and Overwrite have a menu item here; any
        ' other mode throws once the two Format menu checks are cleared.
        Canvas.SelectionCompositingMode = Mode
        mnuFormatSelectionCompositingModeOverlay.Checked = False
        mnuFormatSelectionCompositingModeReplace.Checked = False
        Select Case Mode
            Case NPSCompositingMode.Blend
                mnuFormatSelectionCompositingModeOverlay.Checked = True
                pnlToolsSelection.SelectionCompositingMode = Mode
            Case NPSCompositingMode.Overwrite
                mnuFormatSelectionCompositingModeReplace.Checked = True
                pnlToolsSelection.SelectionCompositingMode = Mode
            Case Else
                Throw New Exception("Bad format specified")
        End Select
        ' The floating selection is redrawn only when one exists, so the new compositing mode
        ' shows at once without a repaint when nothing is selected.
        If Canvas.IsSelectionActive Then Canvas.RefreshSelection()

    End Sub

    Private Sub mnuTransparencyCompositing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormatColorCompositingModeOverwrite.Click, mnuFormatColorCompositingModeBlend.Click
        ' Lowercase mode names are passed here, and the string overload converts them to
        ' NPSCompositingMode before the menu and status text are updated.
        If sender Is mnuFormatColorCompositingModeBlend Then
            SetColorCompositingMode("blend")
        ElseIf sender Is mnuFormatColorCompositingModeOverwrite Then
            SetColorCompositingMode("overwrite")
        End If
    End Sub

    Private Sub SetColorCompositingMode(ByVal Mode As String)
        ' Text such as "blend" is converted to the enum through TextToScriptableType and then
        ' handed to the enum overload, so both entry points share the same validation and UI sync.
        SetColorCompositingMode(TextToScriptableType(Of NPSCompositingMode)(Mode))
    End Sub

    Private Sub SetColorCompositingMode(ByVal Mode As NPSCompositingMode)
        ' Both items are unchecked first. The method then sets the canvas mode, checks the
        ' matching item and copies its caption to the status text box. A mode other than Blend or
        ' Overwrite throws and leaves both items unchecked.
        mnuFormatColorCompositingModeBlend.Checked = False
        mnuFormatColorCompositingModeOverwrite.Checked = False
        Select Case Mode
            Case NPSCompositingMode.Blend
                Canvas.ColorCompositingMode = NPSCompositingMode.Blend
                mnuFormatColorCompositingModeBlend.Checked = True
                tbColorCompositingMode.Text = mnuFormatColorCompositingModeBlend.Text
            Case NPSCompositingMode.Overwrite
                Canvas.ColorCompositingMode = NPSCompositingMode.Overwrite
                mnuFormatColorCompositingModeOverwrite.Checked = True
                tbColorCompositingMode.Text = mnuFormatColorCompositingModeOverwrite.Text
            Case Else
                Throw New Exception("Invalid compositing mode specified")
        End Select
    End Sub

    Private Sub mnuFormatFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFormatFont.Click
        UIFormatFont()
    End Sub

    Private Sub UIFormatFont()
        ' The dialog opens on the current text tool font. The font is written back and the text
        ' tool refreshed only when the user confirms with OK; cancelling leaves the canvas
        ' untouched.
        Dim FdlgFont As New FontDialog
        FdlgFont.AllowScriptChange = True
        FdlgFont.FontMustExist = True
        FdlgFont.Font = Canvas.TextArgs.Font
        ' Any exception from the dialog or the font update is reported through ShowError rather
        ' than propagated. The Finally block disposes the dialog whether or not an exception
        ' occurs.
        Try
            If FdlgFont.ShowDialog() = DialogResult.OK Then
                Canvas.TextArgs.Font = FdlgFont.Font
                Canvas.UpdateTextTool()
            End If
        Catch ex As Exception
            ShowError("UIFormatFont", ex)
        Finally
            FdlgFont.Dispose()
        End Try
    End Sub

    Private Sub UIPromptText()
        ' The canvas handles the text editing prompt itself; the Edit menu reaches this method
        ' through ExecAction.
        Canvas.PromptEditText()
    End Sub

    Private Sub mnuTextAlign_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTextAlignRight.Click, mnuTextAlignTop.Click, mnuTextAlignMiddle.Click, mnuTextAlignLeft.Click, mnuTextAlignCenter.Click, mnuTextAlignBottom.Click
        ' Dispatch is on the menu item's Name string, so renaming one of the six alignment items
        ' makes it fall through to the error branch instead of changing alignment. Left, Center
        ' and Right set horizontal alignment, while Top, Middle and Bottom set vertical alignment,
        ' each mapped to Near, Center or Far.
        Select Case CType(sender, ToolStripMenuItem).Name
            Case "mnuTextAlignLeft"
                SetTextToolHAlignment(StringAlignment.Near)
            Case "mnuTextAlignCenter"
                SetTextToolHAlignment(StringAlignment.Center)
            Case "mnuTextAlignRight"
                SetTextToolHAlignment(StringAlignment.Far)
            Case "mnuTextAlignTop"
                SetTextToolVAlignment(StringAlignment.Near)
            Case "mnuTextAlignMiddle"
                SetTextToolVAlignment(StringAlignment.Center)
            Case "mnuTextAlignBottom"
                SetTextToolVAlignment(StringAlignment.Far)
            Case Else
                ShowError("mnuTextAlign_Click", -1, "Invalid alignment handler specified: " & CType(sender, ToolStripMenuItem).Name)
        End Select
    End Sub

    Private Sub SetTextToolHAlignment(ByVal Alignment As StringAlignment)
        ' Alignment is the horizontal setting, and Near, Center and Far check Left, Center and
        ' Right respectively. The value is stored even if it is none of those three, in which case
        ' no item ends up checked. UpdateTextTool then redraws the text with the new setting.
        Canvas.TextArgs.Alignment = Alignment
        mnuTextAlignLeft.Checked = False
        mnuTextAlignCenter.Checked = False
        mnuTextAlignRight.Checked = False
        Select Case Alignment
            Case StringAlignment.Near : mnuTextAlignLeft.Checked = True
            Case StringAlignment.Center : mnuTextAlignCenter.Checked = True
            Case StringAlignment.Far : mnuTextAlignRight.Checked = True
        End Select
        Canvas.UpdateTextTool()
    End Sub

    Private Sub SetTextToolVAlignment(ByVal Alignment As StringAlignment)
        ' Vertical counterpart of SetTextToolHAlignment: LineAlignment is stored, and Near, Center
        ' and Far check Top, Middle and Bottom.
        Canvas.TextArgs.LineAlignment = Alignment
        mnuTextAlignTop.Checked = False
        mnuTextAlignMiddle.Checked = False
        mnuTextAlignBottom.Checked = False
        Select Case Alignment
            Case StringAlignment.Near : mnuTextAlignTop.Checked = True
            Case StringAlignment.Center : mnuTextAlignMiddle.Checked = True
            Case StringAlignment.Far : mnuTextAlignBottom.Checked = True
        End Select
        Canvas.UpdateTextTool()
    End Sub

    Private Sub mnuFormatTextHint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFormatTextHintNone.Click, mnuFormatTextHintGridFit.Click, mnuFormatTextHintAntialiased.Click, mnuFormatTextHintAntialiasedGridFit.Click, mnuFormatTextHintClearType.Click
        ' Each menu item maps to one TextRenderingHint: None to SingleBitPerPixel, GridFit to
        ' SingleBitPerPixelGridFit, Antialiased to AntiAlias, Antialiased GridFit to
        ' AntiAliasGridFit, and ClearType to ClearTypeGridFit.
        If sender Is mnuFormatTextHintNone Then
            SetTextToolRenderingHint(Drawing.Text.TextRenderingHint.SingleBitPerPixel)
        ElseIf sender Is mnuFormatTextHintGridFit Then
            SetTextToolRenderingHint(Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit)
        ElseIf sender Is mnuFormatTextHintAntialiased Then
            SetTextToolRenderingHint(Drawing.Text.TextRenderingHint.AntiAlias)
        ElseIf sender Is mnuFormatTextHintAntialiasedGridFit Then
            SetTextToolRenderingHint(Drawing.Text.TextRenderingHint.AntiAliasGridFit)
        ElseIf sender Is mnuFormatTextHintClearType Then
            SetTextToolRenderingHint(Drawing.Text.TextRenderingHint.ClearTypeGridFit)
        Else
            ShowError("mnuTextAlign_Click", -1, "Invalid alignment handler specified: " & CType(sender, ToolStripMenuItem).Name)
        End If
    End Sub

    Private Sub SetTextToolRenderingHint(ByVal RenderingHint As Drawing.Text.TextRenderingHint)
        ' All five checks are cleared, so only the item for the stored hint stays checked. A hint
        ' with no menu item, such as SystemDefault, is still stored but leaves nothing checked.
        ' The text tool is redrawn afterwards.
        Canvas.TextArgs.RenderingHint = RenderingHint
        mnuFormatTextHintNone.Checked = False
        mnuFormatTextHintGridFit.Checked = False
        mnuFormatTextHintAntialiased.Checked = False
        mnuFormatTextHintAntialiasedGridFit.Checked = False
        mnuFormatTextHintClearType.Checked = False
        Select Case RenderingHint
            Case Drawing.Text.TextRenderingHint.SingleBitPerPixel : mnuFormatTextHintNone.Checked = True
            Case Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit : mnuFormatTextHintGridFit.Checked = True
            Case Drawing.Text.TextRenderingHint.AntiAlias : mnuFormatTextHintAntialiased.Checked = True
            Case Drawing.Text.TextRenderingHint.AntiAliasGridFit : mnuFormatTextHintAntialiasedGridFit.Checked = True
            Case Drawing.Text.TextRenderingHint.ClearTypeGridFit : mnuFormatTextHintClearType.Checked = True
        End Select
        Canvas.UpdateTextTool()
    End Sub

    Private Sub mnuEditEditText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditEditText.Click
        ' This only acts while a text object is active. The prompt runs through ExecAction by the
        ' action name "UIPromptText" rather than by a direct call.
        If Canvas.IsTextActive Then ExecAction("UIPromptText")
    End Sub

    Private Sub mnuEditRasterizeText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditRasterizeText.Click
        ' Unlike Edit Text, this handler does not check for active text itself; it only hands the
        ' "RasterizeText" action name to ExecAction.
        ExecAction("RasterizeText")
    End Sub

    Private Function PromptRasterizeText() As Boolean
        ' Returns True when there is no active text, or after rasterizing once the user answers
        ' Yes. Returns False when the user declines, so a caller can skip its operation. The
        ' prompt is a Yes/No help dialog that defaults to No, labels its confirm button Rasterize
        ' and offers an always-rasterize option text.
        If Canvas.IsTextActive = False Then Return True
        If MsgBoxEx("RasterizeTextWarning", "Text must be rasterized before you can apply this operation to it.", "Once text has been rasterized, it can no longer be edited." & vbNewLine & vbNewLine & "Would you like to rasterize the text now?", "", NPSDialogButtonFlags.YesNo, NPSDialogButtonFlags.No, NPSDialogIcon.Help, Nothing, True, False, "", "Always rasterize text without asking me", "", "", "", "&Rasterize", "", "", "", "", Me) = DialogResult.Yes Then
            Canvas.RasterizeText()
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub pnlToolsLineWidth_LineWidthChanged(ByVal sender As Object, ByVal e As SingleValueChangedEventArgs(Of Integer)) Handles pnlToolsLineWidth.LineWidthChanged
        ' Both line width panel handlers copy the event's Value straight onto the matching canvas
        ' property, with no validation here.
        Canvas.LineWidth = e.Value
    End Sub

    Private Sub pnlToolsLineWidth_LineShapeChanged(ByVal sender As Object, ByVal e As SingleValueChangedEventArgs(Of NPSDrawingShape)) Handles pnlToolsLineWidth.LineShapeChanged
        Canvas.DrawShape = e.Value
    End Sub

    Private Sub tbButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbRectangularSelect.Click, tbPencil.Click, tbLine.Click, tbWarp.Click, tbHand.Click, tbFreeformSelect.Click, tbZoom.Click, tbMagicWand.Click, tbGradient.Click, tbEyedropper.Click, tbFill.Click, tbEraser.Click, tbAirbrush.Click, tbFilterTool.Click, tbBasicRectangle.Click, tbRoundedRectangle.Click, tbEllipse.Click, tbPolygon.Click, tbText.Click, tbBezier.Click, tbClone.Click, tbTextureBrush.Click, tbBrush.Click, tbCustomBrush.Click, tbMove.Click, tbPointer.Click
        ' Every toolbox button shares this handler, which passes the clicked button's Name to
        ' LoadToolByName as the tool name.
        LoadToolByName(CType(sender, ToolStripButton).Name)
    End Sub

    Private Sub LoadToolByName(ToolName As String)
        ' An empty name is ignored. Any other name is converted to NPSDrawingTool by
        ' TextToScriptableType before loading, so an unparsable name fails there.
        If ToolName = "" Then Exit Sub
        LoadTool(TextToScriptableType(Of NPSDrawingTool)(ToolName))
    End Sub

    Private Sub LoadTool(ByVal Tool As NPSDrawingTool)
        ' PlaceSelection records whether the canvas needs a refresh at the end. It becomes True
        ' when leaving the Move or Pointer tool, or when switching to Move.
        Dim PlaceSelection As Boolean = False

        'Try to place an object. If the object fails to be placed, abort loading the new tool
        If Canvas.CurrentTool <> Tool Then
            If Canvas.CurrentTool = NPSDrawingTool.RectangularSelect Or Canvas.CurrentTool = NPSDrawingTool.FreeformSelect Or Canvas.CurrentTool = NPSDrawingTool.Bezier Or Canvas.CurrentTool = NPSDrawingTool.Text Then
                If Canvas.IsObjectActive AndAlso Canvas.IsLayerEditable(Canvas.ActiveLayer) = False Then
                    MsgBoxEx("", "Cannot switch tool because the active object cannot be placed", "Please unlock the layer and place the active object, or delete the active object, before switching tools",
                                 "", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                    Exit Sub
                End If
            End If
        End If

        Dim TCurrentTool As ToolStripItem
        'Unpress all other buttons
        For Each TCurrentTool In tsToolbox.Items
            If TypeOf TCurrentTool Is ToolStripButton Then
                If TCurrentTool.Name = "tb" & ScriptableTypeToText(Of NPSDrawingTool)(Tool) Then
                    CType(TCurrentTool, ToolStripButton).Checked = True
                Else
                    CType(TCurrentTool, ToolStripButton).Checked = False
                End If
            End If
        Next
        ' Whatever the outgoing tool left pending is committed before CurrentTool changes, because
        ' these checks read the old tool and would test the new one after the assignment below. A
        ' selection is placed with False, while Bezier curves and text use their own place calls.
        ' These steps also run when the same tool is re-selected.
        If Canvas.CurrentTool = NPSDrawingTool.RectangularSelect Or Canvas.CurrentTool = NPSDrawingTool.FreeformSelect Then
            Canvas.PlaceSelection(False)
        End If
        If Canvas.CurrentTool = NPSDrawingTool.Bezier Then Canvas.PlaceBezier()
        If Canvas.CurrentTool = NPSDrawingTool.Text Then Canvas.PlaceText()
        If Canvas.CurrentTool = NPSDrawingTool.Move Or Canvas.CurrentTool = NPSDrawingTool.Pointer Then
            PlaceSelection = True
        End If
        ' PreviousTool keeps the outgoing tool before CurrentTool takes the new one.
        PreviousTool = Canvas.CurrentTool
        Canvas.CurrentTool = Tool

        ' The old tool object is cleared before the new one is created, so if creation fails the
        ' canvas holds no tool object rather than the previous tool's.
        Canvas.DrawingTool = Nothing

        Dim ToolName As String = ScriptableTypeToText(Of NPSDrawingTool)(Tool)

        Try
            ' A fully qualified type name is built from NameOf parts plus the tool text, for
            ' example Zentavia.NPS.DrawingTools.Pencil for a tool whose text form is Pencil.
            ' NewObjectByName then creates that type as a DrawingTool. A failure is only logged as
            ' a warning and leaves DrawingTool as Nothing.
            Canvas.DrawingTool = NewObjectByName(Of DrawingTool)($"{NameOf(Zentavia)}.{NameOf(Zentavia.NPS)}.{NameOf(Zentavia.NPS.DrawingTools)}.{ToolName}")
        Catch ex As Exception
            DebMsg("Unable to load object for tool """ & ScriptableTypeToText(Of NPSDrawingTool)(Tool) & """, falling back to legacy support", NPSDebugMessageType.Warning)
        End Try

        ' Every options panel is hidden, and shape selection, context menu and cursor are reset to
        ' their defaults, so the Select below only turns on what the new tool needs. A tool with
        ' no case, such as Zoom or Gradient, ends with all panels hidden and the cross cursor.
        pnlToolsBlank.Visible = False
        pnlToolsSelection.Visible = False
        pnlToolsLineWidth.Visible = False
        pnlToolsFill.Visible = False
        pnlToolsBrushShape.Visible = False
        pnlToolsEyedropper.Visible = False
        pnlToolsShapeFill.Visible = False
        pnlToolsAirbrush.Visible = False
        pnlToolsFilter.Visible = False
        pnlToolsWarp.Visible = False
        pnlToolsText.Visible = False
        pnlToolsTextureBrush.Visible = False
        pnlToolsCustomBrush.Visible = False
        pnlToolsEraser.Visible = False
        pnlToolsClone.Visible = False
        pnlToolsMagicWand.Visible = False
        pnlToolsLineWidth.EnableShapeSelection = False
        Canvas.CanvasContextMenuStrip = Nothing
        Canvas.PaintCursor = NPSPaintCursor.Cross
        ' Canvas.CurrentTool already holds the new tool at this point, so the branch is chosen by
        ' the incoming tool.
        Select Case Canvas.CurrentTool

            Case NPSDrawingTool.Pointer
                Canvas.PaintCursor = NPSPaintCursor.Default

            Case NPSDrawingTool.Move
                Canvas.PaintCursor = NPSPaintCursor.Move
                ' Entering Move also requests the final refresh, in addition to leaving Move or
                ' Pointer.
                PlaceSelection = True

            Case NPSDrawingTool.RectangularSelect
                pnlToolsSelection.Visible = True
                ' Both selection tools show the selection panel with its selection controls
                ' disabled and give the canvas the mnuCSelection context menu.
                pnlToolsSelection.SelectionControlsEnabled = False
                Canvas.CanvasContextMenuStrip = mnuCSelection

            Case NPSDrawingTool.Hand
                Canvas.PaintCursor = NPSPaintCursor.HandFlat

            Case NPSDrawingTool.FreeformSelect
                pnlToolsSelection.Visible = True
                pnlToolsSelection.SelectionControlsEnabled = False
                Canvas.CanvasContextMenuStrip = mnuCSelection

            Case NPSDrawingTool.MagicWand
                pnlToolsMagicWand.Visible = True

            Case NPSDrawingTool.Eyedropper
                pnlToolsEyedropper.Visible = True
                ' The eyedropper panel's colour starts at the skin's middle panel gradient colour
                ' each time this tool is loaded.
                pnlToolsEyedropper.EyedropperColor = SkinColorTable.PanelGradientMiddle

            Case NPSDrawingTool.Fill
                pnlToolsFill.Visible = True
                Canvas.PaintCursor = NPSPaintCursor.Default

            Case NPSDrawingTool.Pencil
                pnlToolsLineWidth.Visible = True
                Canvas.PaintCursor = NPSPaintCursor.Cross

            Case NPSDrawingTool.Eraser
                pnlToolsLineWidth.Visible = True
                pnlToolsEraser.Visible = True
                pnlToolsLineWidth.EnableShapeSelection = True

            Case NPSDrawingTool.Airbrush
                pnlToolsLineWidth.Visible = True
                pnlToolsAirbrush.Visible = True

            Case NPSDrawingTool.FilterTool
                pnlToolsLineWidth.Visible = True
                pnlToolsFilter.Visible = True
                pnlToolsLineWidth.EnableShapeSelection = True

            Case NPSDrawingTool.Line
                pnlToolsLineWidth.Visible = True

            Case NPSDrawingTool.Warp
                pnlToolsLineWidth.Visible = True
                pnlToolsWarp.Visible = True
                pnlToolsLineWidth.EnableShapeSelection = True

            Case NPSDrawingTool.BasicRectangle
                pnlToolsLineWidth.Visible = True
                pnlToolsShapeFill.Visible = True

            Case NPSDrawingTool.RoundedRectangle
                pnlToolsLineWidth.Visible = True
                pnlToolsShapeFill.Visible = True

            Case NPSDrawingTool.Ellipse
                pnlToolsLineWidth.Visible = True
                pnlToolsShapeFill.Visible = True

            Case NPSDrawingTool.Polygon
                pnlToolsLineWidth.Visible = True
                pnlToolsShapeFill.Visible = True

            Case NPSDrawingTool.Text
                pnlToolsText.Visible = True

            Case NPSDrawingTool.Bezier
                pnlToolsLineWidth.Visible = True

            Case NPSDrawingTool.Clone
                pnlToolsLineWidth.Visible = True
                pnlToolsClone.Visible = True
                pnlToolsLineWidth.EnableShapeSelection = True
                ' Entering the clone tool clears any clone source left from earlier, so the
                ' previous source is not reused.
                Canvas.ClearCloneSource()

            Case NPSDrawingTool.TextureBrush
                pnlToolsLineWidth.Visible = True
                pnlToolsTextureBrush.Visible = True
                pnlToolsLineWidth.EnableShapeSelection = True

            Case NPSDrawingTool.Brush
                pnlToolsLineWidth.Visible = True
                pnlToolsBrushShape.Visible = True

            Case NPSDrawingTool.CustomBrush
                pnlToolsCustomBrush.Visible = True
        End Select
        ' The canvas is repainted once for the Move and Pointer transitions recorded in
        ' PlaceSelection; other switches skip this refresh.
        If PlaceSelection Then Canvas.Refresh()
    End Sub

    Private Sub tbButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbRectangularSelect.MouseEnter, tbPencil.MouseEnter, tbLine.MouseEnter, tbWarp.MouseEnter, tbHand.MouseEnter, tbFreeformSelect.MouseEnter, tbZoom.MouseEnter, tbMagicWand.MouseEnter, tbGradient.MouseEnter, tbEyedropper.MouseEnter, tbFill.MouseEnter, tbEraser.MouseEnter, tbAirbrush.MouseEnter, tbFilterTool.MouseEnter, tbBasicRectangle.MouseEnter, tbRoundedRectangle.MouseEnter, tbEllipse.MouseEnter, tbPolygon.MouseEnter, tbText.MouseEnter, tbBezier.MouseEnter, tbClone.MouseEnter, tbCustomBrush.MouseEnter, tbBrush.MouseEnter, tbTextureBrush.MouseEnter, tbMove.MouseEnter, tbPointer.MouseEnter
        ' The hovered button's description is shown in the main status panel. Because sender.name
        ' is late bound, the string overload receives the button's Name.
        UpdateStatus(GetToolDescription(sender.name), NPSStatusPanel.Main)
    End Sub

    Public Function GetToolDescription(ByVal Tool As String) As String
        ' Any failure converting the name to NPSDrawingTool is caught and turned into an "(Invalid
        ' tool: name)" string, so hovering a button never throws.
        Try
            Return GetToolDescription(TextToScriptableType(Of NPSDrawingTool)(Tool))
        Catch ex As Exception
            Return "(Invalid tool: " & Tool & ")" 'intentionally not localizable
        End Try
    End Function

    Public Function GetToolDescription(ByVal Tool As NPSDrawingTool) As String
        ' Each tool has fixed English text. A value without a case returns the invalid-tool marker
        ' built from the enum's ToString.
        Select Case Tool
            Case NPSDrawingTool.Pointer
                Return "Select layers or objects"
            Case NPSDrawingTool.Move
                Return "Move a layer or object"
            Case NPSDrawingTool.RectangularSelect
                Return "Select a rectangular portion of the image."
            Case NPSDrawingTool.Hand
                Return "Pan around the image."
            Case NPSDrawingTool.FreeformSelect
                Return "Select an irregularly-shaped portion of the image."
            Case NPSDrawingTool.Zoom
                Return "Zoom into a portion of the image."
            Case NPSDrawingTool.MagicWand
                Return "Select pixels of the same color."
            Case NPSDrawingTool.Gradient
                Return "Draw a gradient between two points."
            Case NPSDrawingTool.Eyedropper
                Return "Pick a color from the image."
            Case NPSDrawingTool.Fill
                Return "Fill pixels of the same color."
            Case NPSDrawingTool.Pencil
                Return "Draw a connected line."
            Case NPSDrawingTool.Eraser
                Return "Erase a portion of the image to transparency."
            Case NPSDrawingTool.Airbrush
                Return "Draw with an airbrush effect."
            Case NPSDrawingTool.FilterTool
                Return "Apply a filter to a portion of the image."
            Case NPSDrawingTool.Line
                Return "Draw a straight line from one point to another."
            Case NPSDrawingTool.Warp
                Return "Push and warp pixels in the specified direction."
            Case NPSDrawingTool.BasicRectangle
                Return "Draw a rectangle with the specified fill settings."
            Case NPSDrawingTool.RoundedRectangle
                Return "Draw a rounded rectangle with the specified fill settings."
            Case NPSDrawingTool.Ellipse
                Return "Draw an ellipse with the specified fill settings."
            Case NPSDrawingTool.Polygon
                Return "Draw a custom shape."
            Case NPSDrawingTool.Text
                Return "Add text to your image."
            Case NPSDrawingTool.Bezier
                Return "Draw a bezier curve."
            Case NPSDrawingTool.Clone
                Return "Copy one portion of your image to another."
            Case NPSDrawingTool.TextureBrush
                Return "Draw using a brush with the specified pattern or texture."
            Case NPSDrawingTool.Brush
                Return "Draw using a brush of the specified shape."
            Case NPSDrawingTool.CustomBrush
                Return "Draw using a brush that you designed, or with one of the predefined brushes."
            Case Else
                Return "(Invalid tool: " & Tool.ToString & ")" 'intentionally not localizable
        End Select
    End Function

    Private Sub pnlToolsBrushShape_BrushShapeChanged(ByVal sender As Object, ByVal e As SingleValueChangedEventArgs(Of NPSBrushShape)) Handles pnlToolsBrushShape.BrushShapeChanged
        ' The brush shape and both airbrush handlers forward the panel's new value directly to the
        ' matching canvas property.
        Canvas.BrushShape = e.Value
    End Sub

    Private Sub pnlToolsAirbrush_AirbrushIntensityChanged(ByVal sender As Object, ByVal e As SingleValueChangedEventArgs(Of Integer)) Handles pnlToolsAirbrush.AirbrushIntensityChanged
        Canvas.AirbrushIntensity = e.Value
    End Sub

    Private Sub pnlToolsAirbrush_AirbrushShapeChanged(ByVal sender As Object, ByVal e As SingleValueChangedEventArgs(Of NPSAirbrushShape)) Handles pnlToolsAirbrush.AirbrushShapeChanged
        Canvas.AirbrushShape = e.Value
    End Sub

    Private Sub mnuColor_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuColor.DropDownOpening
        ' Enablement is recomputed each time the Color menu opens. Swap alpha mask needs an active
        ' selection or an active layer with a mask; the ?. gives Nothing when no layer is active,
        ' so that half is False. The palette item uses AndAlso, so GetCurrentColorMode is only
        ' called when a document is open, and the Global check mirrors IsGlobalColorMode.
        mnuColorSwapAlphaMask.Enabled = Canvas.IsSelectionActive Or Canvas.ActiveLayer?.Mask IsNot Nothing
        mnuColorColorMode.Enabled = Canvas.IsDocumentOpen
        mnuColorTransparencyMode.Enabled = Canvas.IsDocumentOpen
        mnuColorIndexedPalette.Enabled = Canvas.IsDocumentOpen AndAlso ColorModeNeedsPalette(Canvas.GetCurrentColorMode())
        mnuColorGlobal.Enabled = Canvas.IsDocumentOpen
        mnuColorSwatchPaletteFromImage.Enabled = Canvas.IsDocumentOpen
        mnuColorReduceColorDepth.Enabled = Canvas.IsDocumentOpen
        mnuColorGlobal.Checked = Canvas.IsGlobalColorMode()
    End Sub

    Private Sub mnuColorTransCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuColorTransCol.Click
        ' The colour dialog starts at picTBack's background colour, and its result goes straight
        ' to SetTransparentColor.
        SetTransparentColor(ShowColorDialog(picTBack.BackColor))
    End Sub

    Private Sub mnuPalette_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPalette.DropDownClosed
        ' The shared palette items are loaded when the menu opens and unloaded when it closes, so
        ' the two handlers work as a pair around each display of the menu.
        UnloadSharedMenuItems(mnuPalette, ColorPalettesMenu)
    End Sub

    Private Sub mnuPalette_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPalette.DropDownOpening
        ' The skin is applied after the shared items are loaded, so the newly added entries are
        ' styled too.
        LoadSharedMenuItems(mnuPalette, ColorPalettesMenu, Me)
        SetDropdownSkin(mnuPalette)
    End Sub

End Class
