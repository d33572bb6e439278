' Edits layer settings through a modal dialog and paints and wires the layer-related controls of
' the main window. PromptLayerProperties fills the dialog from the active layer and the document.
' It snapshots the layer with CopyProperties and, on OK, restores that snapshot before pushing
' each changed value through Canvas setters inside one multi-undo step. In all-layer mode it then
' repeats the shared settings on every other layer. The rest of the file draws the collapsed "show
' layers" button, decides whether that button or the layer list is visible, moves the layer list's
' context-menu items into the Image menu while it is open, and runs a set of debug menu actions on
' the canvas and its undo manager.
Imports NPS.ArtMode
Imports Zentavia.NPSShared

Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form
    Implements ISkinnable, IWarningDisplay

    ''' <summary>
    ''' Shows the layer properties dialog and sets layer properties based on the results.
    ''' </summary>
    ''' <returns>False if the user cancelled the operation; otherwise, True.</returns>
    Private Function PromptLayerProperties(Optional AllLayers As Boolean = False) As Boolean
        ' Nothing is built or shown unless the canvas allows editing the current document; this is
        ' the only path that returns False.
        If Not Canvas.PromptCanEditDocument() Then Return False
        ' LayerUpdated is routed to RefreshPaintArea so the canvas can repaint while the dialog is
        ' still open.
        Dim LayerDialog As New frmLayerProperties()
        AddHandler LayerDialog.LayerUpdated, AddressOf RefreshPaintArea
        LayerDialog.AllLayerMode = AllLayers
        Dim CurrentLayerIdx As Integer = Canvas.CurrentDocument.Layers.IndexOf(Canvas.ActiveLayer)
        LayerDialog.Text = Canvas.ActiveLayer.Name
        ' An unnamed layer gets a fallback title: index 0 gives "Background", any other index
        ' gives the document's default display name. All-layer mode overrides both, so the final
        ' title is for example "Background Properties" or "All Layer Properties".
        If LayerDialog.Text = "" Then
            If CurrentLayerIdx = 0 Then
                LayerDialog.Text = "Background"
            Else
                LayerDialog.Text = Canvas.CurrentDocument.GetDefaultLayerDisplayName(CurrentLayerIdx)
            End If
        End If
        If AllLayers Then
            LayerDialog.Text = "All Layer"
        End If
        LayerDialog.Text &= " Properties"
        LayerDialog.cboBlendingMode.Items.Clear()
        ' Titles are added in list order, so a combo index is also an index into BlendingModes;
        ' the apply step reads BlendingModes(SelectedIndex) and relies on that match.
        Dim BlendingModes As List(Of NPSLayerBlendingModeInfo) = mdlLayerHelpers.GetBlendingModes(Canvas.ActiveLayer.UnknownBlendingModeKey)
        For Each Item In BlendingModes
            LayerDialog.cboBlendingMode.Items.Add(Item.Title)
        Next
        LayerDialog.BlendingModeList = BlendingModes
        LayerDialog.cboColorMode.Items.Clear()
        ' Keys are kept in a parallel list in the same order as the combo text, so the selected
        ' index maps straight back to an NPSLayerColorMode.
        Dim ColorModes As List(Of KeyValuePair(Of NPSLayerColorMode, String)) = mdlLayerHelpers.GetLayerColorModes()
        Dim ColorModeKeys As New List(Of NPSLayerColorMode)
        For Each Item In ColorModes
            ColorModeKeys.Add(Item.Key)
            With LayerDialog.cboColorMode
                .Items.Add(Item.Value)
            End With
        Next
        LayerDialog.ColorModeList = ColorModeKeys
        LayerDialog.cboTransparencyMode.Items.Clear()
        ' Same parallel-list pattern as the color modes: TransparencyModeKeys(i) is the mode
        ' behind combo item i.
        Dim TransparencyModes As List(Of KeyValuePair(Of NPSLayerTransparencyMode, String)) = mdlLayerHelpers.GetLayerTransparencyModes()
        Dim TransparencyModeKeys As New List(Of NPSLayerTransparencyMode)
        For Each Item In TransparencyModes
            TransparencyModeKeys.Add(Item.Key)
            With LayerDialog.cboTransparencyMode
                .Items.Add(Item.Value)
            End With
        Next
        LayerDialog.TransparencyModeList = TransparencyModeKeys
        LayerDialog.txtLayerName.Text = Canvas.CurrentDocument.GetLayerDisplayName(Canvas.ActiveLayer)
        LayerDialog.txtUniqueID.Text = Canvas.ActiveLayer.UniqueID
        ' The background layer cannot be moved or reordered, so position and Z are disabled with Z
        ' pinned to 0; its blending mode is locked as well, except in all-layer mode, where the
        ' value goes to the other layers.
        If Canvas.ActiveLayer Is Canvas.CurrentDocument.BackgroundLayer Then
            With LayerDialog
                .txtX.Enabled = False
                .txtY.Enabled = False
                .txtZ.Enabled = False
                .lblX.Enabled = False
                .lblY.Enabled = False
                .lblZ.Enabled = False
                .txtZ.Minimum = 0
                .txtZ.Value = 0
                If Not AllLayers Then
                    .lblBlendingMode.Enabled = False
                    .cboBlendingMode.Enabled = False
                End If
            End With
        Else
            LayerDialog.txtX.Value = Canvas.ActiveLayer.Location.X
            LayerDialog.txtY.Value = Canvas.ActiveLayer.Location.Y
            ' Z is a layer index, so with 4 layers the range is 0 to 3 and the start value is the
            ' layer's current index.
            LayerDialog.txtZ.Maximum = Canvas.CurrentDocument.Layers.Count - 1
            LayerDialog.txtZ.Value = Canvas.CurrentDocument.Layers.IndexOf(Canvas.ActiveLayer)
        End If
        LayerDialog.chkVisible.Checked = Canvas.ActiveLayer.Visible
        LayerDialog.chkLocked.Checked = Canvas.ActiveLayer.Locked
        LayerDialog.chkOutline.Checked = Canvas.ActiveLayer.Outline
        LayerDialog.chkMask.Checked = Canvas.ActiveLayer.MaskEnabled
        ' The mask checkbox is usable only when the active layer actually has a mask; the apply
        ' step tests Enabled, so without a mask the mask setting is never touched.
        LayerDialog.chkMask.Enabled = Not Canvas.ActiveLayer.Mask Is Nothing
        With LayerDialog.cboBlendingMode
            .SelectedIndex = GetListIndexOfBlendingMode(Canvas.ActiveLayer.BlendingMode, Nothing)
        End With
        ' With a document-wide color mode the combo shows the canvas mode and is locked, and the
        ' apply step skips color mode entirely in that case.
        If Canvas.CurrentDocument.GlobalColorMode Then
            LayerDialog.lblColorMode.Enabled = False
            LayerDialog.cboColorMode.Enabled = False
            With LayerDialog.cboColorMode
                .SelectedIndex = GetListIndexOfColorMode(Canvas.GetCurrentColorMode)
            End With
        Else
            With LayerDialog.cboColorMode
                .SelectedIndex = GetListIndexOfColorMode(Canvas.ActiveLayer.ColorMode)
            End With
        End If
        With LayerDialog.cboTransparencyMode
            .SelectedIndex = GetListIndexOfTransparencyMode(Canvas.ActiveLayer.TransparencyMode)
        End With
        LayerDialog.sldOpacity.Value = Canvas.ActiveLayer.Opacity
        ' Frame timing is editable only for a single layer of a document that supports animation.
        ' Otherwise the disposal combo is reduced to one placeholder item and disabled, so its
        ' index 0 is never written back.
        If Canvas.CurrentDocument.SupportsAnimation And Not AllLayers Then
            LayerDialog.txtFrameDelay.Value = Canvas.ActiveLayer.AnimationFrameDelay
            With LayerDialog.cboFrameDisposalMethod
                .SelectedIndex = Canvas.ActiveLayer.AnimationFrameDisposal
            End With
        Else
            LayerDialog.lblFrameDelay.Enabled = False
            LayerDialog.txtFrameDelay.Enabled = False
            LayerDialog.lblAnimationDelayUnit.Enabled = False
            LayerDialog.lblFrameDisposal.Enabled = False
            With LayerDialog.cboFrameDisposalMethod
                .Enabled = False
                .Items.Clear()
                .Items.Add("Not Animated")
                .SelectedIndex = 0
            End With
        End If
        ' Frame mode locks visibility, locking, blending and opacity. Opacity is then skipped on
        ' apply because its slider is disabled.
        If Canvas.CurrentDocument.FrameMode Then
            LayerDialog.chkVisible.Enabled = False
            LayerDialog.chkLocked.Enabled = False
            LayerDialog.lblBlendingMode.Enabled = False
            LayerDialog.cboBlendingMode.Enabled = False
            LayerDialog.lblOpacity.Enabled = False
            LayerDialog.lblOpacity0.Enabled = False
            LayerDialog.sldOpacity.Enabled = False
        End If
        ' A missing "Comments" key shows as an empty box instead of raising a lookup error.
        With LayerDialog.txtComments
            .Text = If(Canvas.ActiveLayer.Metadata.ContainsKey("Comments"), Canvas.ActiveLayer.Metadata("Comments"), "")
        End With
        ' All-layer mode turns the dialog into a "set shared values" form. Name, position, Z and
        ' comments are disabled. The three checkboxes start Indeterminate, which the apply step
        ' reads as "leave unchanged". The enabled combos are cleared to index -1, which the
        ' SelectedIndex >= 0 checks also treat as "leave unchanged".
        If AllLayers Then
            With LayerDialog
                .lblLayerName.Enabled = False
                .txtLayerName.Enabled = False
                .txtLayerName.Text = "(Multiple Layers)"
                .txtX.Enabled = False
                .txtY.Enabled = False
                .txtZ.Enabled = False
                .lblX.Enabled = False
                .lblY.Enabled = False
                .lblZ.Enabled = False
                .txtX.Value = 0
                .txtY.Value = 0
                .txtZ.Minimum = 0
                .txtZ.Value = 0
                ' Visibility and lock are re-enabled here even if frame mode disabled them above,
                ' because the Indeterminate state already protects them.
                .chkVisible.Enabled = True
                .chkVisible.CheckState = CheckState.Indeterminate
                .chkLocked.Enabled = True
                .chkLocked.CheckState = CheckState.Indeterminate
                .chkOutline.Enabled = True
                .chkOutline.CheckState = CheckState.Indeterminate
                .txtComments.Enabled = False
                .txtComments.Text = ""
                ' Only enabled combos are cleared; a disabled one keeps showing the active layer's
                ' value and is skipped on apply anyway.
                If .cboBlendingMode.Enabled Then .cboBlendingMode.SelectedIndex = -1
                If .cboColorMode.Enabled Then .cboColorMode.SelectedIndex = -1
                If .cboTransparencyMode.Enabled Then .cboTransparencyMode.SelectedIndex = -1
                With .cboFrameDisposalMethod
                    .Items.Clear()
                    .Items.Add("Not Supported")
                    .SelectedIndex = 0
                End With
            End With
        End If
        ' Rollback holds the layer's state from before the dialog, so it can be restored whether
        ' the user confirms or cancels.
        LayerDialog.Layer = Canvas.ActiveLayer
        Dim Rollback As New NPSLayer(Canvas.ActiveLayer)
        CopyProperties(Canvas.ActiveLayer, Rollback)
        Dim dlgResult As MsgBoxResult = LayerDialog.ShowDialog()
        If dlgResult = MsgBoxResult.Ok Then
            UpdateStatus("Updating layer properties", NPSStatusPanel.Main)
            ' Putting the snapshot back first means every comparison below measures the dialog
            ' value against the layer as it was before the dialog opened. Each real change then
            ' goes through a Canvas setter inside the multi-undo step started next.
            CopyProperties(Rollback, Canvas.ActiveLayer)
            Canvas.BeginMultiUndoStep(If(AllLayers, "All Layer Properties", "Layer Properties"))
            ' A disabled name box (all-layer mode) never renames, and an unchanged name is not
            ' re-applied.
            If LayerDialog.txtLayerName.Enabled Then
                If Not LayerDialog.txtLayerName.Text = Canvas.ActiveLayer.Name Then
                    Canvas.RenameActiveLayer(LayerDialog.txtLayerName.Text)
                End If
            End If
            ' Position is sent as one point when either coordinate differs, and only when the X
            ' box is enabled, so the background layer and all-layer mode keep their location.
            If LayerDialog.txtX.Enabled AndAlso (LayerDialog.txtX.Value <> Canvas.ActiveLayer.Location.X Or LayerDialog.txtY.Value <> Canvas.ActiveLayer.Location.Y) Then
                Canvas.SetActiveLayerLocation(New Point(LayerDialog.txtX.Value, LayerDialog.txtY.Value))
            End If
            ' Indeterminate means the user never settled on a value, so the property is left
            ' alone; otherwise it is written only when it differs from the layer.
            If (CheckState.Indeterminate <> LayerDialog.chkVisible.CheckState) AndAlso (LayerDialog.chkVisible.Checked <> Canvas.ActiveLayer.Visible) Then
                Canvas.SetLayerVisibility(Canvas.ActiveLayer, LayerDialog.chkVisible.Checked, False, False)
            End If
            If Not CheckState.Indeterminate = LayerDialog.chkLocked.CheckState AndAlso LayerDialog.chkLocked.Checked <> Canvas.ActiveLayer.Locked Then
                Canvas.SetLayerLocked(Canvas.ActiveLayer, LayerDialog.chkLocked.Checked, False)
            End If
            If Not CheckState.Indeterminate = LayerDialog.chkOutline.CheckState AndAlso LayerDialog.chkOutline.Checked <> Canvas.ActiveLayer.Outline Then
                Canvas.SetLayerOutline(Canvas.ActiveLayer, LayerDialog.chkOutline.Checked, False)
            End If
            If LayerDialog.chkMask.Enabled AndAlso LayerDialog.chkMask.Checked <> Canvas.ActiveLayer.UseMask Then
                Canvas.SetMaskEnabled(Canvas.ActiveLayer, LayerDialog.chkMask.Checked, False)
            End If
            ' Reordering is skipped for the background layer even if Z is enabled, and when the
            ' chosen index equals the current one.
            If LayerDialog.txtZ.Enabled AndAlso Not Canvas.ActiveLayer Is Canvas.CurrentDocument.BackgroundLayer AndAlso LayerDialog.txtZ.Value <> Canvas.CurrentDocument.Layers.IndexOf(Canvas.ActiveLayer) Then
                Canvas.MoveLayerTo(Canvas.ActiveLayer, LayerDialog.txtZ.Value, False)
            End If
            If LayerDialog.cboBlendingMode.Enabled AndAlso LayerDialog.cboBlendingMode.SelectedIndex >= 0 Then
                Canvas.SetLayerBlendingMode(Canvas.ActiveLayer, BlendingModes(LayerDialog.cboBlendingMode.SelectedIndex).BlendingMode, False)
            End If
            ' Opacity is written whenever the slider is enabled, even if the value did not change.
            If LayerDialog.sldOpacity.Enabled Then
                Canvas.SetLayerOpacity(Canvas.ActiveLayer, LayerDialog.sldOpacity.Value, False)
            End If
            ' Palette-based modes need a palette on the layer. If the layer has none, the user is
            ' asked to build one from the layer's pixels; a Nothing result (dialog dismissed)
            ' leaves both palette and color mode unchanged. Other modes, or a layer that already
            ' has a palette, switch directly.
            If Not Canvas.CurrentDocument.GlobalColorMode AndAlso LayerDialog.cboColorMode.SelectedIndex >= 0 Then
                If ColorModeNeedsPalette(ColorModeKeys(LayerDialog.cboColorMode.SelectedIndex)) Then
                    If Not LayerHasPalette(Canvas.ActiveLayer) Then
                        Dim NewPalette As List(Of Color) = PromptForIndexedPalette(Canvas.ActiveLayer.ImageDataFast, Canvas.CurrentDocument.SupportsSemitransparentPalette, Canvas.GetRelevantAdditionalPalettes, Me)
                        If NewPalette IsNot Nothing Then
                            Canvas.SetLayerPalette(Canvas.ActiveLayer, NewPalette, False, "")
                            Canvas.SetLayerColorMode(Canvas.ActiveLayer, ColorModeKeys(LayerDialog.cboColorMode.SelectedIndex), False, True)
                        End If
                    Else
                        Canvas.SetLayerColorMode(Canvas.ActiveLayer, ColorModeKeys(LayerDialog.cboColorMode.SelectedIndex), False, True)
                    End If
                Else
                    Canvas.SetLayerColorMode(Canvas.ActiveLayer, ColorModeKeys(LayerDialog.cboColorMode.SelectedIndex), False, True)
                End If
            End If
            If LayerDialog.cboTransparencyMode.Enabled AndAlso LayerDialog.cboTransparencyMode.SelectedIndex >= 0 Then
                Canvas.SetLayerTransparencyMode(Canvas.ActiveLayer, TransparencyModeKeys(LayerDialog.cboTransparencyMode.SelectedIndex), False)
            End If
            ' Delay and disposal are written only when enabled, which is only the single-layer
            ' animated case, and only when they differ from the layer.
            If LayerDialog.txtFrameDelay.Enabled AndAlso LayerDialog.txtFrameDelay.Value <> Canvas.ActiveLayer.AnimationFrameDelay Then
                Canvas.SetLayerAnimationFrameDelay(Canvas.ActiveLayer, LayerDialog.txtFrameDelay.Value, False)
            End If
            If LayerDialog.cboFrameDisposalMethod.Enabled AndAlso LayerDialog.cboFrameDisposalMethod.SelectedIndex <> Canvas.ActiveLayer.AnimationFrameDisposal Then
                Canvas.SetLayerAnimationFrameDisposal(Canvas.ActiveLayer, LayerDialog.cboFrameDisposalMethod.SelectedIndex, False)
            End If
            ' Comments are written straight into the layer's metadata dictionary rather than
            ' through a Canvas setter.
            If LayerDialog.txtComments.Enabled Then
                Canvas.ActiveLayer.Metadata("Comments") = LayerDialog.txtComments.Text
            End If
            ' The active layer was handled above, so the loop skips it and applies only the shared
            ' settings: visibility, lock, outline, mask, blending, opacity, color and
            ' transparency. Name, position, order, comments and frame settings stay per layer. The
            ' status counter is 1-based, for example "(3 of 5)".
            If AllLayers Then
                For i As Integer = 0 To Canvas.CurrentDocument.Layers.Count - 1
                    UpdateStatus("Updating layer properties (" & i + 1 & " of " & Canvas.CurrentDocument.Layers.Count & ")", NPSStatusPanel.Main)
                    Dim CurrentLayer As NPSLayer = Canvas.CurrentDocument.Layers(i)
                    If Not CurrentLayer Is Canvas.ActiveLayer Then
                        If (CheckState.Indeterminate <> LayerDialog.chkVisible.CheckState) AndAlso (LayerDialog.chkVisible.Checked <> CurrentLayer.Visible) Then
                            Canvas.SetLayerVisibility(CurrentLayer, LayerDialog.chkVisible.Checked, False, False)
                        End If
                        If Not CheckState.Indeterminate = LayerDialog.chkLocked.CheckState AndAlso LayerDialog.chkLocked.Checked <> CurrentLayer.Locked Then
                            Canvas.SetLayerLocked(CurrentLayer, LayerDialog.chkLocked.Checked, False)
                        End If
                        If Not CheckState.Indeterminate = LayerDialog.chkOutline.CheckState AndAlso LayerDialog.chkOutline.Checked <> CurrentLayer.Outline Then
                            Canvas.SetLayerOutline(CurrentLayer, LayerDialog.chkOutline.Checked, False)
                        End If
                        ' The mask checkbox's Enabled state reflects the active layer's mask, and
                        ' that same state decides the mask setting for each other layer.
                        If LayerDialog.chkMask.Enabled AndAlso LayerDialog.chkMask.Checked <> CurrentLayer.UseMask Then
                            Canvas.SetMaskEnabled(CurrentLayer, LayerDialog.chkMask.Checked, False)
                        End If
                        If LayerDialog.cboBlendingMode.Enabled AndAlso LayerDialog.cboBlendingMode.SelectedIndex >= 0 Then
                            Canvas.SetLayerBlendingMode(CurrentLayer, BlendingModes(LayerDialog.cboBlendingMode.SelectedIndex).BlendingMode, False)
                        End If
                        If LayerDialog.sldOpacity.Enabled Then
                            Canvas.SetLayerOpacity(CurrentLayer, LayerDialog.sldOpacity.Value, False)
                        End If
                        ' Layers here are never prompted for a palette. A layer without one
                        ' borrows the active layer's palette. If the active layer has none either,
                        ' for example because its palette prompt was dismissed, that layer keeps
                        ' its color mode.
                        If Not Canvas.CurrentDocument.GlobalColorMode AndAlso LayerDialog.cboColorMode.SelectedIndex >= 0 Then
                            If ColorModeNeedsPalette(ColorModeKeys(LayerDialog.cboColorMode.SelectedIndex)) Then
                                If Not LayerHasPalette(CurrentLayer) Then
                                    If LayerHasPalette(Canvas.ActiveLayer) Then
                                        Canvas.SetLayerPalette(CurrentLayer, Canvas.ActiveLayer.Palette, False, "")
                                        Canvas.SetLayerColorMode(CurrentLayer, ColorModeKeys(LayerDialog.cboColorMode.SelectedIndex), False, True)
                                    End If
                                Else
                                    Canvas.SetLayerColorMode(CurrentLayer, ColorModeKeys(LayerDialog.cboColorMode.SelectedIndex), False, True)
                                End If
                            Else
                                Canvas.SetLayerColorMode(CurrentLayer, ColorModeKeys(LayerDialog.cboColorMode.SelectedIndex), False, True)
                            End If
                        End If
                        If LayerDialog.cboTransparencyMode.Enabled AndAlso LayerDialog.cboTransparencyMode.SelectedIndex >= 0 Then
                            Canvas.SetLayerTransparencyMode(CurrentLayer, TransparencyModeKeys(LayerDialog.cboTransparencyMode.SelectedIndex), False)
                        End If
                    End If
                Next i
            End If
            ' Closes the multi-undo step opened before the first setter, so the whole dialog
            ' result forms one named undo entry.
            Canvas.EndMultiUndoStep()

            Canvas.RefreshPaintArea()
            LayerList.UpdateLayersFromDocument()
        Else
            'Rollback
            CopyProperties(Rollback, Canvas.ActiveLayer)
            Canvas.RefreshPaintArea()
            LayerList.UpdateLayersFromDocument()
        End If
        UpdateStatus("Ready", NPSStatusPanel.Main)
        ' Returns True after both OK and Cancel.
        Return True
    End Function
    ''' <summary>
    ''' Copies every property that PromptLayerProperties edits from Source to Target; used both to
    ''' take the snapshot and to restore it.
    ''' </summary>
    Private Sub CopyProperties(Source As NPSLayer, Target As NPSLayer)
        'Basic properties
        Target.Name = Source.Name
        Target.UniqueID = Source.UniqueID
        Target.Location = Source.Location
        Target.Visible = Source.Visible
        Target.Locked = Source.Locked
        Target.Outline = Source.Outline
        'Color
        Target.BlendingMode = Source.BlendingMode
        Target.ColorMode = Source.ColorMode
        Target.TransparencyMode = Source.TransparencyMode
        Target.Opacity = Source.Opacity
        Target.AnimationFrameDelay = Source.AnimationFrameDelay
        Target.AnimationFrameDisposal = Source.AnimationFrameDisposal
        'Mask
        Target.MaskEnabled = Source.MaskEnabled
        ' The mask is copied as a new FastBitmap built from the source's image data. When Source
        ' has no mask, Target's existing mask is left in place.
        If Source.Mask IsNot Nothing Then
            Target.Mask = New FastBitmap(Source.Mask.ImageData)
        End If
        'Metadata
        Target.Metadata("Comments") = If(Source.Metadata.ContainsKey("Comments"), Source.Metadata("Comments"), "")
    End Sub

    ''' <summary>
    ''' The pressed and hover flags are read by the custom Paint handler below to pick the fill
    ''' color.
    ''' </summary>
    Private Sub cmdShowLayers_MouseDown(sender As Object, e As MouseEventArgs) Handles cmdShowLayers.MouseDown
        ShowLayersDown = True
    End Sub

    Private Sub cmdShowLayers_MouseUp(sender As Object, e As MouseEventArgs) Handles cmdShowLayers.MouseUp
        ShowLayersDown = False
        ' Forces an immediate repaint so the pressed color goes away as soon as the button is
        ' released.
        cmdShowLayers.Refresh()
    End Sub

    Private Sub cmdShowLayers_MouseEnter(sender As Object, e As EventArgs) Handles cmdShowLayers.MouseEnter
        ShowLayersHover = True
    End Sub

    Private Sub cmdShowLayers_MouseLeave(sender As Object, e As EventArgs) Handles cmdShowLayers.MouseLeave
        ShowLayersHover = False
    End Sub

    ''' <summary>
    ''' Draws the button by hand with skin colors. Hovered and pressed uses the pressed fill,
    ''' hovered alone uses the highlight fill with a border, and the idle state uses the plain
    ''' toolstrip fill.
    ''' </summary>
    Private Sub cmdShowLayers_Paint(sender As Object, e As PaintEventArgs) Handles cmdShowLayers.Paint
        If ShowLayersHover Then
            Using Fill As New SolidBrush(If(ShowLayersDown, SkinColorTable.ButtonPressedGradientMiddle, SkinColorTable.ButtonSelectedHighlight))
                e.Graphics.FillRectangle(Fill, e.ClipRectangle)
            End Using
            Using Border As New Pen(SkinColorTable.ButtonSelectedBorder)
                ' Width-1 and height-1 keep the right and bottom border lines inside the client
                ' area.
                e.Graphics.DrawRectangle(Border, New Rectangle(0, 0, cmdShowLayers.ClientRectangle.Width - 1, cmdShowLayers.ClientRectangle.Height - 1))
            End Using
        Else
            Using Fill As New SolidBrush(SkinColorTable.ToolStripGradientMiddle)
                e.Graphics.FillRectangle(Fill, e.ClipRectangle)
            End Using
        End If

        Using Arrow As Image = My.Resources.arrowu
            ' The arrow sits 16 pixels from the left and is centered vertically; for a 40-pixel
            ' button and a 16-pixel arrow it is drawn at y = 12.
            e.Graphics.DrawImage(Arrow, New Point(16, cmdShowLayers.Height / 2 - Arrow.Height / 2))
        End Using
        Dim sz As SizeF = e.Graphics.MeasureString(cmdShowLayers.Text, cmdShowLayers.Font)
        Using TextBrush As New SolidBrush(SkinColorTable.ControlText)
            ' The caption is centered horizontally and its bottom sits 4 pixels above the bottom
            ' edge, scaled by the form's vertical scale factor.
            e.Graphics.DrawString(cmdShowLayers.Text, cmdShowLayers.Font, TextBrush, New PointF((cmdShowLayers.Width - sz.Width) / 2, cmdShowLayers.Height - sz.Height - 4 * FormScaleFactor.Height))
        End Using
    End Sub

    Private Sub cmdShowLayers_Click(sender As Object, e As EventArgs) Handles cmdShowLayers.Click
        ExecAction("OpenLayerList", "")
    End Sub
    ''' <summary>
    ''' Decides whether the layer list, the collapsed button, or neither is visible. With layers
    ''' disabled in settings or no document open, both are hidden. If the user closed the list, only
    ''' the button shows. More than one layer shows the list and sets LayerListForcedOpen, so a
    ''' document later reduced to one layer keeps the list open even when "AlwaysShow" is off.
    ''' </summary>
    Private Sub UpdateLayerControls()
        Dim ShowLayers As Boolean = False
        Dim ShowLayersButton As Boolean = False
        If NPSSettings.ReadSettingBool("Layers", "Enabled", True) Then
            If Canvas.IsDocumentOpen Then
                If LayerListForcedClosed Then
                    ShowLayersButton = True
                ElseIf Canvas.CurrentDocument.Layers.Count > 1 Then
                    ShowLayers = True
                    LayerListForcedOpen = True
                ElseIf Canvas.CurrentDocument.Layers.Count <= 1 Then
                    If NPSSettings.ReadSettingBool("Layers", "AlwaysShow", True) Then
                        ShowLayers = True
                    ElseIf LayerListForcedOpen Then
                        ShowLayers = True
                    Else
                        ShowLayersButton = True
                    End If
                End If
            End If
        End If
        ' Makes sure the list and the button are never shown together.
        If ShowLayersButton And ShowLayers Then ShowLayersButton = False
        LayerList.Visible = ShowLayers
        cmdShowLayers.Visible = ShowLayersButton
    End Sub


    ''' <summary>
    ''' Layer list commands run through the same ExecAction dispatcher as menu actions, with an
    ''' empty argument.
    ''' </summary>
    Private Sub LayerListCommandClicked(sender As Object, e As CommandEventArgs) Handles LayerList.CommandClicked
        ExecAction(e.Command, "")
    End Sub

    Private Sub mnuLayerAddLayer_Click(sender As Object, e As EventArgs) Handles mnuImageAddLayer.Click
        Canvas.AddLayer(False)
    End Sub

    Private Sub mnuImageActiveLayer_Click(sender As Object, e As EventArgs) Handles mnuImageActiveLayer.Click
    End Sub
    ''' <summary>
    ''' Runs twice. The first call comes from the menu with the menu as sender and re-posts itself
    ''' with Me as sender through BeginInvoke, so the restore happens on a later message. That
    ''' second pass hands the borrowed items back to the layer list.
    ''' </summary>
    Private Sub mnuImageActiveLayer_DropDownClosed(sender As Object, e As EventArgs) Handles mnuImageActiveLayer.DropDownClosed
        ' Mono still needs the clicked item in this dropdown after the click, so the items move back once it is done.
        If sender IsNot Me Then BeginInvoke(New EventHandler(AddressOf mnuImageActiveLayer_DropDownClosed), Me, e) : Return
        LayerList.RestoreContextMenu(mnuImageActiveLayer.DropDownItems)
        ' A placeholder item is added so the menu never ends up with no entries while the real
        ' items are back in the layer list; DropDownOpening clears it before moving them in again.
        mnuImageActiveLayer.DropDownItems.Add(New ToolStripMenuItem("(Empty)"))
    End Sub

    Private Sub mnuImageActiveLayer_DropDownOpening(sender As Object, e As EventArgs) Handles mnuImageActiveLayer.DropDownOpening
        ' When the layer list offers no context-menu items, the "(Empty)" placeholder stays as the
        ' only entry.
        Dim Items As ToolStripItem() = LayerList.GetContextMenu
        If Items IsNot Nothing AndAlso Items.Length > 0 Then
            mnuImageActiveLayer.DropDownItems.Clear()
            ' The items move out of the layer list's menu, each taken out before it is added (Mono
            ' leaves an added item in its old menu too). DropDownClosed hands them back.
            For Each m As ToolStripItem In Items
                m.Owner.Items.Remove(m)
                mnuImageActiveLayer.DropDownItems.Add(m)
            Next
            ' The moved items are reskinned so they match this menu's dropdown rather than the
            ' layer list's.
            SetDropdownSkin(mnuImageActiveLayer)
        End If
    End Sub

    Private Sub lblUpdateTitle_Click(sender As Object, e As EventArgs) Handles lblUpdateTitle.Click

    End Sub

    ''' <summary>
    ''' Paints these menu items without any hover highlight. The background is cleared to the item's
    ''' own BackColor and the text is drawn 33 pixels right of the left padding and 2 pixels below
    ''' the top padding.
    ''' </summary>
    Private Sub NoHoverPaint(sender As Object, e As PaintEventArgs) Handles lblUpdateTitle.Paint, lblUpdateDescription.Paint,
        lblUpdateVersion.Paint
        ' The handled controls are treated as ToolStripMenuItem, so sender must be one.
        Dim mnu As ToolStripMenuItem = sender
        e.Graphics.Clear(mnu.BackColor)
        TextRenderer.DrawText(e.Graphics, mnu.Text, mnu.Font, New Point(mnu.Padding.Left + 33, mnu.Padding.Top + 2), mnu.ForeColor)
    End Sub

    Private Sub MnuDebugRefreshLayerList_Click(sender As Object, e As EventArgs)
        LayerList.Refresh()
    End Sub

    Private Sub MnuImageFlatten_Click(sender As Object, e As EventArgs) Handles mnuImageFlatten.Click
        ExecAction("FlattenImage", "")
    End Sub

    Private Sub MnuDebugCommitAutosave_Click(sender As Object, e As EventArgs)
        CommitAutosave()
    End Sub

    Private Sub MnuDebugDumpUndoHistory_Click(sender As Object, e As EventArgs)
        ' Shows the undo manager's current position and step count in the heading, with its debug
        ' dump as the detail text.
        MsgBoxEx("", "Undo history: Current step " & Canvas.UndoManager.Position & " out of " & Canvas.UndoManager.Count, Canvas.UndoManager.DumpDebugInfo(), "", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
    End Sub

    Private Sub MnuDebugEndMultiUndoStep_Click(sender As Object, e As EventArgs)
        ' Ends a multi-undo step only if one is open, and names it and its identifier first.
        If Canvas.MultiUndoStepInProgress Then
            MsgBox("Ending multi-undo step: " & Canvas.CurrentMultiUndoStepFriendlyName & " (" & Canvas.CurrentMultiUndoStep & ")", MsgBoxStyle.ApplicationModal)
            Canvas.EndMultiUndoStep()
        Else
            MsgBox("No multi-undo step is in progress", MsgBoxStyle.ApplicationModal)
        End If
    End Sub

    ''' <summary>
    ''' Recovery action: it tries to close any open multi-undo step, lets visual updates through
    ''' again, and re-enables the window both at the native handle and through the form's Enabled
    ''' property.
    ''' </summary>
    Private Sub MnuDebugEndMultiOp_Click(sender As Object, e As EventArgs)
        Canvas.TryEndMultiUndoStep()
        Canvas.BlockVisualUpdates = False
        SetNativeEnabled(Handle, True)
        Enabled = True
    End Sub

    Private Sub MnuDebugToggleDisableMultiUndo_Click(sender As Object, e As EventArgs)
        ' Flips the undo manager's NoMulti flag, then reports the new state.
        Canvas.UndoManager.NoMulti = Not Canvas.UndoManager.NoMulti
        If Canvas.UndoManager.NoMulti Then
            MsgBox("Multi undo step creation has been disabled", MsgBoxStyle.ApplicationModal)
        Else
            MsgBox("Multi undo step creation has been enabled", MsgBoxStyle.ApplicationModal)
        End If
    End Sub

    Private Sub MnuDebugGCCollect_Click(sender As Object, e As EventArgs)
        ' Forces a full blocking collection of all generations and then waits for finalizers to
        ' finish before reporting.
        GC.Collect(GC.MaxGeneration, GCCollectionMode.Forced)
        GC.WaitForPendingFinalizers()
        MsgBox("GC Collect complete", MsgBoxStyle.ApplicationModal)
    End Sub

End Class
