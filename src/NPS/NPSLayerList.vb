''' <summary>
''' A panel that lists the layers of the canvas's current document, one layer control per layer,
''' stacked in an inner panel that scrolls inside an outer panel, and passes user actions back to
''' the canvas. Events from the canvas drive a full rebuild (document changed, compact mode) or an
''' incremental sync (layer list updated), while OrderedLayers keeps the controls in document order,
''' bottom layer first, for layout, dragging and scrolling. Dragging reorders OrderedLayers live and
''' the drop calls Canvas.MoveLayerTo. Toolbar buttons, overflow items and context menus act on
''' Canvas.ActiveLayer, or raise CommandClicked with a command name for the host, so Canvas and its
''' active layer are expected to be set while the control is used.
''' </summary>
Public Class NPSLayerList

    ''' <summary>
    ''' Multiplies the base toolbar image size, the overflow item size and the text offset in the
    ''' overflow paint, and is copied to each new layer control; the default of 1,1 leaves
    ''' everything unscaled.
    ''' </summary>
    Public FormScaleFactor As SizeF = New SizeF(1, 1)

    ''' <summary>
    ''' Set by a left button press on a layer control and cleared by any button release;
    ''' layer_MouseMove only moves controls while it is set.
    ''' </summary>
    Private IsDragging As Boolean
    ''' <summary>
    ''' Point where the control was grabbed, in the layer control's own coordinates, so the control
    ''' keeps the same offset under the pointer while it is dragged.
    ''' </summary>
    Private DragPos As Point
    ''' <summary>
    ''' Layer controls in document order, index 0 being the bottom layer, which is drawn lowest on
    ''' screen. This is kept apart from pnlLayersInner.Controls because BringToFront changes the
    ''' order of that collection, and because a drag reorders this list before the document itself
    ''' is changed.
    ''' </summary>
    Private OrderedLayers As New List(Of NPSLayerControl)

    ''' <summary>
    ''' Raised with a command name for actions this control leaves to its host, such as the
    ''' properties dialog, closing the list, renaming, and menu items whose Tag holds the command.
    ''' </summary>
    Public Event CommandClicked(sender As Object, e As CommandEventArgs)

    ''' <summary>
    ''' Declared WithEvents so the Handles _Canvas handlers below follow whichever canvas is
    ''' assigned, detaching from the previous one when it is replaced.
    ''' </summary>
    Private WithEvents _Canvas As NPSCanvas
    Public Property Canvas As NPSCanvas
        Get
            Return _Canvas
        End Get
        Set(value As NPSCanvas)
            ' Assigning does not populate the list; controls appear when the canvas raises
            ' DocumentChanged or LayerListUpdated, or when CompactMode is set.
            _Canvas = value
        End Set
    End Property

    Public Property CompactMode As Boolean
        Get
            ' The state lives in the overflow item's check mark, which AddLayerControl and
            ' GetMaximumLayerControls also read.
            Return tbCompact.Checked
        End Get
        Set(value As Boolean)
            tbCompact.Checked = value
            ' Every control is rebuilt, even when the value is unchanged, because compact view
            ' changes control height and is applied only when a control is created.
            LoadLayersFromDocument()
        End Set
    End Property

    ''' <summary>
    ''' Only FormScaleFactor is used for sizing, so it must be set first; with a factor of 1.5 the
    ''' images become 24x24 and the overflow items 270x33.
    ''' </summary>
    Public Sub ScaleControls(ToolstripButtonSize As Size, TouchScaleFactor As Double)

        ' Scale toolbar
        Dim NewToolstripImageSize As New Size(16 * FormScaleFactor.Width, 16 * FormScaleFactor.Height)
        tsOperations.ImageScalingSize = NewToolstripImageSize
        ScaleToolstripImages(tsOperations, FormScaleFactor)
        ' Base button size before scaling; the helper applies FormScaleFactor to it for each of
        ' the four buttons.
        Dim NewToolstripButtonSize As New Size(23, 22)
        ScaleOneToolstripButton(tbNewLayer, NewToolstripButtonSize, FormScaleFactor)
        ScaleOneToolstripButton(tbDeleteLayer, NewToolstripButtonSize, FormScaleFactor)
        ScaleOneToolstripButton(tbMergeDown, NewToolstripButtonSize, FormScaleFactor)
        ScaleOneToolstripButton(tbDuplicate, NewToolstripButtonSize, FormScaleFactor)

        Dim NewToolStripMenuSize As New Size(180 * FormScaleFactor.Width, 22 * FormScaleFactor.Height)

        tbHideList.Size = NewToolStripMenuSize
        tbAlwaysShowLayerList.Size = NewToolStripMenuSize
        tbCompact.Size = NewToolStripMenuSize
        tbFrameMode.Size = NewToolStripMenuSize
        tbShowAll.Size = NewToolStripMenuSize
        tbHideAll.Size = NewToolStripMenuSize

    End Sub

    ''' <summary>
    ''' Passes True to each control, as the properties-updated handler does, so each control redraws
    ''' its full layer info with the current skin.
    ''' </summary>
    Public Sub SetSkinColors()
        For Each l As NPSLayerControl In pnlLayersInner.Controls
            l.RefreshLayerInfo(True)
        Next
    End Sub

    ''' <summary>
    ''' Full rebuild: disposes every control, then creates one per document layer in document order,
    ''' so OrderedLayers matches the document without extra sorting. Without a canvas nothing
    ''' happens; without a document the list ends up empty.
    ''' </summary>
    Private Sub LoadLayersFromDocument()
        If Canvas Is Nothing Then
            Exit Sub
        End If

        ' Populate the layers tab in the sidebar
        ClearLayerControls()
        If Canvas.CurrentDocument IsNot Nothing Then
            For Each l In Canvas.CurrentDocument.Layers
                ' SkipLayout is False here, so the layout is recomputed after each add as well as
                ' once at the end.
                AddLayerControl(l, False)
            Next

            ' Marks the active layer's control and updates the context menu from it.
            SetActiveLayerControl(Canvas.ActiveLayer)
        End If

        UpdateControlLayout()

    End Sub


    ''' <summary>
    ''' Incremental sync that keeps the control of each layer still in the document, creates
    ''' controls for new layers, disposes the rest, then renumbers and reorders. Example: document
    ''' A,B,C with controls for A,C,D gives D disposed, B added, indices A=0, B=1, C=2 and
    ''' OrderedLayers A,B,C.
    ''' </summary>
    Public Sub UpdateLayersFromDocument()

        If Canvas Is Nothing Then
            Exit Sub
        End If

        ' When the layer list is updated, we try to reuse an existing control for each layer if possible.
        ' If not, we create a new one as necessary. Otherwise, we dispose the control.

        Dim CurrentLayerList As New List(Of NPSLayer)
        ' Orphans are collected here and removed after classification, so the collection being
        ' enumerated does not change while the loop runs.
        Dim LayerControlsToDelete As New List(Of Control)

        If Canvas.CurrentDocument Is Nothing Then
            ClearLayerControls()
            Exit Sub
        End If

        ' Classify layers into one of the following categories:
        ' * Layers the current controls will map to, if any;
        ' * Any orphaned layer controls which will be deleted if there are any
        For Each c As NPSLayerControl In pnlLayersInner.Controls

            ' A control whose layer is still in the document is reused as it is; its layer is
            ' recorded so no second control is created for it.
            If Canvas.CurrentDocument.Layers.Contains(c.Layer) Then
                CurrentLayerList.Add(c.Layer)
            Else

                ' This control was not found within the current document; dispose it.
                LayerControlsToDelete.Add(c)
            End If
        Next

        ' Create new controls as necessary
        For Each l In Canvas.CurrentDocument.Layers
            If Not CurrentLayerList.Contains(l) Then
                ' Layout is skipped because it runs once at the end; the new control's Index is
                ' only its append position until the renumbering below. If the control cap is
                ' reached, the layer gets no control.
                AddLayerControl(l, True)
            End If
        Next

        ' Dispose of orphaned controls
        Do While LayerControlsToDelete.Count <> 0
            ' Each control is removed from the panel before it is disposed, and the first entry is
            ' taken on every pass until none remain.
            pnlLayersInner.Controls.Remove(LayerControlsToDelete(0))
            LayerControlsToDelete(0).Dispose()
            LayerControlsToDelete.RemoveAt(0)
        Loop

        ' Fix layer indices on layer controls
        Dim LayerControlDictionary As New Dictionary(Of NPSLayer, NPSLayerControl)
        Dim LayerControlCount As Integer = 0
        For Each c As NPSLayerControl In pnlLayersInner.Controls
            ' Dictionary.Add throws on a repeated key, so this relies on each layer having at most
            ' one control.
            LayerControlDictionary.Add(c.Layer, c)
            ' Index becomes the layer's position in the document, which layer_MouseMove uses to
            ' keep the bottom layer from being dragged.
            c.Index = Canvas.CurrentDocument.Layers.IndexOf(c.Layer)
            LayerControlCount += 1
        Next

        ' Rebuild the ordered layer list
        OrderedLayers.Clear()
        For Each l In Canvas.CurrentDocument.Layers
            ' Layers without a control, which happens when the cap was hit, are skipped, so
            ' OrderedLayers can be shorter than the document's layer list.
            If LayerControlDictionary.ContainsKey(l) Then OrderedLayers.Add(LayerControlDictionary(l))
        Next

        UpdateControlLayout()

        CurrentLayerList.Clear()
        LayerControlsToDelete.Clear()
        LayerControlDictionary.Clear()

    End Sub


    Public Sub UpdateIndividualLayer(l As NPSLayer)

        Dim LComp As NPSLayerControl = GetLayerControl(l)

        If LComp IsNot Nothing Then

            ' False is passed, unlike the properties-updated handler, which passes True.
            LComp.RefreshLayerInfo(False)

        End If

    End Sub

    ''' <summary>
    ''' Linear search by Equals; returns Nothing when no control holds the layer, which callers
    ''' treat as nothing to update.
    ''' </summary>
    Private Function GetLayerControl(l As NPSLayer) As NPSLayerControl

        For Each c As NPSLayerControl In pnlLayersInner.Controls
            If c.Layer.Equals(l) Then
                Return c
            End If
        Next

        Return Nothing

    End Function

    Private Sub tbNewLayer_Click(sender As Object, e As EventArgs) Handles tbNewLayer.Click
        ' The controls are not touched here; they change when the canvas raises one of the events
        ' handled further down.
        Canvas.AddLayer(False)
    End Sub

    Private Sub ClearLayerControls()
        ' Disposing a control removes it from its parent's collection, so Count drops on each pass
        ' and the loop ends.
        Do While pnlLayersInner.Controls.Count > 0
            pnlLayersInner.Controls(0).Dispose()
        Loop
        pnlLayersInner.Controls.Clear()
        OrderedLayers.Clear()
        ' With OrderedLayers empty, the layout sets the inner panel's height to 0 and hides the
        ' scrollbar.
        UpdateControlLayout()
    End Sub

    ''' <summary>
    ''' Get the maximum # of layer controls that can be displayed in the layer list.
    ''' </summary>
    Public Function GetMaximumLayerControls() As Integer

        ' Windows has a maximum control height limit.
        ' If we thus make many big controls, at some point we'll hit that limit.
        ' We thus need to figure out what the limit is, and limit the amount of
        ' controls we put in here.

        ' Because of the way GDI+ works, we have to divide by the control height.

        Dim UnscaledControlHeight As Integer = 0

        ' All controls share one height, so the first one is measured; with no controls a
        ' temporary one is built in the current compact setting just to read its height.
        If pnlLayersInner.Controls.Count = 0 Then

            ' Layer counting code.
            ' This will expensively create an instance of the control and obtain its height.
            ' It will then throw this control away.
            Dim lc As New NPSLayerControl
            If tbCompact.Checked Then lc.CompactView = True
            UnscaledControlHeight = lc.Height
            lc.Dispose()
            lc = Nothing

        Else

            ' The control count code.
            ' It simply obtains the first control.

            UnscaledControlHeight = pnlLayersInner.Controls(0).Height
        End If

        ' Integer division of the 16-bit maximum by one control's height; for example, a height of
        ' 40 allows 32767 \ 40 = 819 controls.
        Return Short.MaxValue \ UnscaledControlHeight

    End Function

    Private Sub AddLayerControl(Layer As NPSLayer, Optional SkipLayout As Boolean = False)

        DebMsg("Adding layer control " & pnlLayersInner.Controls.Count + 1, NPSDebugMessageType.PlainText)

        ' At the cap the layer gets no control and nothing is reported, so the list can show fewer
        ' layers than the document has.
        If pnlLayersInner.Controls.Count >= GetMaximumLayerControls() Then Exit Sub ' We've hit the maximum control limit

        Dim lc As New NPSLayerControl
        ' Index is the append position; UpdateLayersFromDocument later replaces it with the
        ' document position.
        lc.Index = pnlLayersInner.Controls.Count
        lc.Canvas = Canvas
        lc.Layer = Layer
        lc.FormScaleFactor = FormScaleFactor
        lc.ScaleControls()
        ' The name is what the thumbnail enter and leave handlers print through
        ' sender.Parent.Name.
        lc.Name = "layer_" & lc.Index
        If tbCompact.Checked Then lc.CompactView = True

        ' Every control shares mnuContext, whose items act on Canvas.ActiveLayer, which MouseDown
        ' sets to the clicked layer before the menu opens.
        lc.ContextMenuStrip = mnuContext

        lc.BringToFront()

        AddHandler lc.Click, AddressOf layer_Click
        AddHandler lc.DoubleClick, AddressOf layer_DoubleClick
        AddHandler lc.MouseDown, AddressOf layer_MouseDown
        ' Enter and leave are hooked on the thumbnail child rather than the whole control, so only
        ' hovering the thumbnail changes the canvas's scroll handling.
        AddHandler lc.picThumbnail.MouseEnter, AddressOf layer_MouseEnter
        AddHandler lc.MouseMove, AddressOf layer_MouseMove
        AddHandler lc.picThumbnail.MouseLeave, AddressOf layer_MouseLeave
        AddHandler lc.MouseUp, AddressOf layer_MouseUp
        AddHandler lc.MouseWheel, AddressOf layer_MouseWheel

        AddHandler lc.LayerUpdated, AddressOf layer_LayerUpdated
        AddHandler lc.LayerVisibilityChanged, AddressOf layer_LayerVisibilityChanged
        AddHandler lc.LayerLockedChanged, AddressOf layer_LayerLockedChanged
        AddHandler lc.LayerRenameInitiated, AddressOf layer_LayerRenameInitiated
        AddHandler lc.LayerOpacityPreviewRequested, AddressOf layer_LayerOpacityPreviewRequested
        AddHandler lc.LayerOpacityChanged, AddressOf layer_LayerOpacityChanged

        ' The control is added to both collections; OrderedLayers follows call order, so callers
        ' either add in document order or rebuild OrderedLayers afterwards.
        pnlLayersInner.Controls.Add(lc)
        OrderedLayers.Add(lc)

        If Not SkipLayout Then UpdateControlLayout()

    End Sub

    Private Sub layer_Click(sender As NPSLayerControl, ByVal e As EventArgs)

    End Sub

    Private Sub layer_DoubleClick(sender As NPSLayerControl, e As EventArgs)
        ' MouseDown has already made this layer active, so the host's properties command applies
        ' to the layer that was double-clicked.
        RaiseEvent CommandClicked(sender, New CommandEventArgs("UiActiveLayerProperties"))
    End Sub

    Private Sub layer_MouseEnter(sender As Control, e As EventArgs)

        DebMsg("Mouse enter on " & sender.Parent.Name, NPSDebugMessageType.PlainText)

        ' Set while the pointer is over a thumbnail and cleared on leave.
        Canvas.IgnoreScrollEvents = True

    End Sub

    Private Sub layer_MouseLeave(sender As Control, e As EventArgs)

        DebMsg("Mouse leave on " & sender.Parent.Name, NPSDebugMessageType.PlainText)

        Canvas.IgnoreScrollEvents = False

    End Sub

    Private Sub layer_MouseDown(sender As NPSLayerControl, e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            ' A drag starts only with the left button; the grab point is stored so later moves are
            ' relative to it.
            DragPos = e.Location
            IsDragging = True

            ' Brings the dragged control to the front so it draws above neighbours it overlaps
            ' while moving.
            sender.BringToFront()
        End If

        ' Any button makes the layer active, including the right button, so the shared context
        ' menu then applies to this layer.
        Canvas.SetActiveLayer(sender.Layer, False)

    End Sub

    Private Sub layer_MouseMove(sender As NPSLayerControl, e As MouseEventArgs)
        If IsDragging Then

            ' Index 0 is the bottom layer of the document, which stays in place.
            If sender.Index = 0 Then

                ' The bottom layer cannot be dragged.

            Else

                ' New top is the current top plus the pointer's movement from the grab point; for
                ' example, top 80, grab at y 10 and pointer at y 25 gives 95.
                Dim freetop As Integer = sender.Top + e.Y - DragPos.Y

                If freetop < 0 Then freetop = 0
                ' Clamped to the slot just above the bottom layer's control; with height 40 and
                ' the bottom control at 160, the top can go no lower than 120.
                If freetop > OrderedLayers(0).Top - OrderedLayers(0).Height Then freetop = OrderedLayers(0).Top - OrderedLayers(0).Height

                ' Also kept inside the inner panel's client area.
                If freetop > pnlLayersInner.ClientRectangle.Height - sender.Height Then freetop = pnlLayersInner.ClientRectangle.Height - sender.Height

                sender.Top = freetop


                Dim LayerIndex As Integer = OrderedLayers.IndexOf(sender)

                Dim SurroundLayer As NPSLayerControl
                Dim SurroundUpperLayer As NPSLayerControl = Nothing
                Dim SurroundLowerLayer As NPSLayerControl = Nothing

                ' OrderedLayers(LayerIndex - 1) is the control drawn one slot lower on screen and
                ' OrderedLayers(LayerIndex + 1) the one drawn one slot higher.
                If LayerIndex > 0 Then SurroundUpperLayer = OrderedLayers(LayerIndex - 1)
                If LayerIndex < pnlLayersInner.Controls.Count - 1 Then SurroundLowerLayer = OrderedLayers(LayerIndex + 1)

                If SurroundLowerLayer IsNot Nothing Then

                    ' Swaps with the control above once the dragged top passes that control's top
                    ' plus half a height; for example, with that control at 80 and height 40, a
                    ' top under 100 swaps. The neighbour moves down into the vacated slot and the
                    ' two list entries are exchanged.
                    If sender.Top < SurroundLowerLayer.Top + (sender.Height \ 2) Then

                        SurroundLayer = SurroundLowerLayer
                        SurroundLayer.Top = SurroundLayer.Top + SurroundLowerLayer.Height

                        OrderedLayers(LayerIndex + 1) = sender
                        OrderedLayers(LayerIndex) = SurroundLowerLayer

                        ' Only one swap is done per mouse move.
                        Exit Sub

                    End If


                End If


                If SurroundUpperLayer IsNot Nothing Then

                    ' Mirror case for the control one slot lower: with that control at 160 and
                    ' height 40, a top over 140 swaps and the neighbour moves up to 120. Because
                    ' of the clamp above, the dragged control never reaches this point for the
                    ' bottom layer, so index 0 never changes.
                    If sender.Top > SurroundUpperLayer.Top - (sender.Height \ 2) Then

                        SurroundLayer = SurroundUpperLayer
                        SurroundLayer.Top = SurroundLayer.Top - SurroundUpperLayer.Height

                        OrderedLayers(LayerIndex - 1) = sender
                        OrderedLayers(LayerIndex) = SurroundUpperLayer


                    End If


                End If


            End If


        End If
    End Sub

    Private Sub layer_MouseUp(sender As NPSLayerControl, e As MouseEventArgs)
        ' The drag ends on any button release, even if it never started.
        IsDragging = False

        Dim LayerIndex As Integer = OrderedLayers.IndexOf(sender)
        ' Snaps the control into the slot for its list position; with 5 controls of height 40,
        ' position 1 goes to (5 - 1 - 1) * 40 = 120.
        sender.Top = (OrderedLayers.Count - LayerIndex - 1) * sender.Height

        ' The document is changed only when the list position differs from the layer's current
        ' position in the document.
        If Canvas.CurrentDocument.ResolvePosition(sender.Layer) <> LayerIndex Then
            Canvas.MoveLayerTo(sender.Layer, LayerIndex, False)
        End If

    End Sub

    Private Sub layer_MouseWheel(sender As NPSLayerControl, e As MouseEventArgs)

        ' With Ctrl held, the wheel is left alone here.
        If Not My.Computer.Keyboard.CtrlKeyDown Then

            ' Normalize cumulative mouse delta - force absolute value to be >= 120
            Static CumulativeDelta As Integer = 0

            ' Once a full step of 120 was reached, the next event starts a new count;
            ' same-direction deltas add up and a reversal restarts from the new delta. For
            ' example, deltas 40, 40, 40 give 40, 80, 120, which scrolls once.
            If Math.Abs(CumulativeDelta) >= 120 Then
                CumulativeDelta = e.Delta
            Else
                If CumulativeDelta * e.Delta > 0 Then
                    CumulativeDelta += e.Delta
                Else
                    CumulativeDelta = e.Delta
                End If
            End If

            ' IIf returns Object, so the nested result is converted to Integer: -1, 0 or 1.
            Dim DeltaSign As Integer = IIf(e.Delta = 0, 0, IIf(e.Delta < 0, -1, 1))

            If Math.Abs(CumulativeDelta) >= 120 Then

                ' Only the sign of this value is used to pick the direction.
                Dim NewStepDelta As Integer = 120 * DeltaSign / 2

                ' Scrolling the wheel up lowers the scroll value by one row, and down raises it,
                ' within the bar's bounds; LayerScroll_ValueChanged then moves the panel by one
                ' control height.
                If NewStepDelta > 0 Then
                    If LayerScroll.Value > LayerScroll.Minimum Then
                        LayerScroll.Value -= 1
                    End If
                Else
                    If LayerScroll.Value < LayerScroll.Maximum Then
                        LayerScroll.Value += 1
                    End If

                End If

            End If

        End If
    End Sub

    Private Sub layer_LayerUpdated(sender As NPSLayerControl, e As EventArgs)

        ' Update the canvas
        Canvas.Refresh()

    End Sub

    Private Sub layer_LayerVisibilityChanged(sender As NPSLayerControl, e As EventArgs)
        ' The layer is made active first, then its visibility is set to the opposite of its
        ' current value.
        Canvas.SetActiveLayer(sender.Layer, False)
        Canvas.SetLayerVisibility(sender.Layer, Not sender.Layer.Visible, False, False)
    End Sub

    Private Sub layer_LayerLockedChanged(sender As NPSLayerControl, e As EventArgs)
        ' Same pattern as visibility: activate, then flip the locked flag.
        Canvas.SetActiveLayer(sender.Layer, False)
        Canvas.SetLayerLocked(sender.Layer, Not sender.Layer.Locked, False)
    End Sub

    Private Sub layer_LayerRenameInitiated(sender As NPSLayerControl, e As EventArgs)
        ' Uses the rename menu item's Tag as the command, so renaming from the control and from
        ' the menu send the same command.
        RaiseEvent CommandClicked(sender, New CommandEventArgs(CStr(mnuContextRename.Tag)))
    End Sub

    Private Sub layer_LayerOpacityPreviewRequested(sender As NPSLayerControl, e As LayerOpacityEventArgs)
        ' From the user moving the opacity slider;
        ' temporarily change (but don't register) the opacity
        ' and update the canvas
        sender.Layer.Opacity = e.RequestedOpacity
        ' Shows the value as a percentage of 255; for example, 128 gives 128 / 255 * 100 = 50.2,
        ' rounded to 50%.
        Canvas.UpdateStatus("Opacity: " & Math.Round(e.RequestedOpacity / 255 * 100, 0) & "%")
        Canvas.Refresh()
    End Sub

    Private Sub layer_LayerOpacityChanged(sender As NPSLayerControl, e As LayerOpacityEventArgs)
        ' The pre-preview value is put back first so that SetLayerOpacity changes the layer from
        ' its original opacity to the requested one, not from the previewed value.
        sender.Layer.Opacity = e.OriginalOpacity
        Canvas.SetLayerOpacity(sender.Layer, e.RequestedOpacity, False)
        Canvas.UpdateStatus("Ready")
    End Sub

    Private Sub _Canvas_ActiveLayerChanged(sender As Object, e As LayerEventArgs) Handles _Canvas.ActiveLayerChanged

        ' Keeps the highlighted control in step when the active layer changes from elsewhere.
        SetActiveLayerControl(e.Layer)

    End Sub

    ''' <summary>
    ''' Sets IsActive on every control, true only for the one whose layer equals the given layer,
    ''' and updates the context menu from it.
    ''' </summary>
    Private Sub SetActiveLayerControl(Layer As NPSLayer)
        For Each ctl As NPSLayerControl In pnlLayersInner.Controls
            ctl.IsActive = ctl.Layer.Equals(Layer)
            If ctl.IsActive = True Then UpdateContextMenuFromControl(ctl)
        Next
    End Sub

    ''' <summary>
    ''' Same as the layer overload, but matches on the control's Index.
    ''' </summary>
    Private Sub SetActiveLayerControl(LayerIndex As Integer)
        For Each ctl As NPSLayerControl In pnlLayersInner.Controls
            ctl.IsActive = ctl.Index = LayerIndex
            If ctl.IsActive = True Then UpdateContextMenuFromControl(ctl)
        Next
    End Sub

    Private Function GetActiveLayerControl() As NPSLayerControl

        ' SingleOrDefault returns Nothing when no control is active and throws if more than one
        ' is.
        Return (From c As NPSLayerControl In pnlLayersInner.Controls Where c.IsActive Select c).SingleOrDefault

    End Function

    Private Sub UpdateControlLayout()
        Try

            ' Suspend drawing
            SuspendLayoutProperly(pnlLayersOuter.Handle)

            Dim lc As NPSLayerControl
            Dim EffectiveIndex As Integer

            For LayerIndex As Integer = 0 To OrderedLayers.Count - 1

                lc = OrderedLayers(LayerIndex)

                ' Reverses the order so index 0 is at the bottom; with 4 controls of height 40,
                ' OrderedLayers(0) goes to 120 and OrderedLayers(3) to 0.
                EffectiveIndex = OrderedLayers.Count - 1 - LayerIndex

                lc.Top = EffectiveIndex * lc.Height

            Next

            If pnlLayersInner.Controls.Count > 0 Then
                ' The bottom of OrderedLayers(0) is the full stack height, count times control
                ' height.
                pnlLayersInner.Height = OrderedLayers(0).Top + OrderedLayers(0).Height
            Else
                pnlLayersInner.Height = 0
            End If

            ' The scrollbar depends on the new panel height, so it is updated after the controls
            ' are placed.
            UpdateScrollbar()

        Finally
            ' Resume drawing
            ResumeLayoutProperly(pnlLayersOuter.Handle)

            pnlLayersOuter.Invalidate() ' Redraw all controls
        End Try
    End Sub

    Private Sub UpdateScrollbar()
        If IsScrollbarNeeded() Then
            Dim LayerCount As Integer = GetVisibleLayerCount()
            LayerScroll.Left = ClientSize.Width - LayerScroll.Width
            LayerScroll.Visible = True
            LayerScroll.LargeChange = LayerCount
            LayerScroll.Minimum = 0
            ' A scrollbar's highest value reachable by the user is Maximum - LargeChange + 1, so
            ' this limits scrolling to total minus visible rows; 10 controls with 4 visible give
            ' LargeChange 4, Maximum 9 and a top value of 6.
            LayerScroll.Maximum = Math.Max(pnlLayersInner.Controls.Count - LayerCount, 0) + LayerScroll.LargeChange - 1
        Else
            LayerScroll.Visible = False
            ' Without a scrollbar the inner panel returns to the top, so no rows stay scrolled out
            ' of view.
            pnlLayersInner.Top = 0
        End If
    End Sub


    Private Function IsScrollbarNeeded() As Boolean
        ' Needed only when there are controls and the stack is taller than the visible area.
        Return pnlLayersInner.Controls.Count > 0 AndAlso pnlLayersInner.Height > pnlLayersOuter.Height
    End Function

    Private Sub NPSLayerList_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Set custom renderer
        tsOperations.Renderer = NPSProRenderBorderless


        ' Allow overflow on some of the buttons
        AddHandler CType(tsOperations.OverflowButton, ToolStripDropDownItem).DropDownOpening, AddressOf tsOperations_OverflowButton_DropDownOpening


        mnuContextBlendingMode.Visible = True
        mnuContextOpacity.Visible = True
        mnuContextSepBlendingMode.Visible = True

    End Sub

    Private Sub _Canvas_DocumentChanged(sender As Object, e As DocumentStateEventArgs) Handles _Canvas.DocumentChanged
        ' A different document needs a full rebuild rather than the incremental sync.
        LoadLayersFromDocument()
    End Sub

    Private Sub _Canvas_DocumentUpdated(sender As Object, e As DocumentStateEventArgs) Handles _Canvas.DocumentUpdated
        For Each ctl As NPSLayerControl In pnlLayersInner.Controls
            ' Only the active layer's control is refreshed, with False.
            If ctl.Layer.Equals(Canvas.ActiveLayer) Then
                ctl.RefreshLayerInfo(False)
            End If
        Next
    End Sub

    Private Sub _Canvas_LayerListUpdated(sender As Object, e As EventArgs) Handles _Canvas.LayerListUpdated
        ' Layer additions, removals and reordering are handled by the incremental sync, which
        ' keeps the existing controls.
        UpdateLayersFromDocument()
    End Sub

    Private Sub _Canvas_LayerPropertiesUpdated(sender As Object, e As LayerEventArgs) Handles _Canvas.LayerPropertiesUpdated

        For Each ctl As NPSLayerControl In pnlLayersInner.Controls
            If ctl.Layer.Equals(e.Layer) Then
                ' Only the first control for the layer is refreshed, with True, and the search
                ' stops there.
                ctl.RefreshLayerInfo(True)
                Exit Sub
            End If
        Next

    End Sub

    Private Sub tbDeleteLayer_Click(sender As Object, e As EventArgs) Handles tbDeleteLayer.Click

        ' Deletes the canvas's active layer; the context menu's Delete item calls this handler
        ' too.
        Canvas.DeleteLayer(Canvas.ActiveLayer, False)

    End Sub

    Private Sub LayerScroll_ValueChanged(sender As Object, e As EventArgs) Handles LayerScroll.ValueChanged

        ' Returns early when empty, since the offset below reads the first control's height.
        If pnlLayersInner.Controls.Count = 0 Then Exit Sub

        If IsScrollbarNeeded() Then
            ' Offset is value times row height, capped so the stack's bottom meets the outer
            ' panel's bottom; height 40, value 6, inner 400, outer 170 gives min(240, 230) = 230
            ' and a top of -230.
            pnlLayersInner.Top = -Math.Min(LayerScroll.Value * pnlLayersInner.Controls(0).Height, pnlLayersInner.Height - pnlLayersOuter.Height)
        Else
            pnlLayersInner.Top = 0
        End If

        pnlLayersInner.Refresh()

    End Sub

    ''' <summary>
    ''' Returns the range of OrderedLayers positions currently on screen, counting from the bottom
    ''' layer. Example: 10 controls of height 40 in an outer panel of 170 show 4 rows; a top of -80
    ''' hides 2 rows, so the value becomes 10 - 4 - 2 - 1 = 3 and the range 4 to 7.
    ''' </summary>
    Private Function GetVisibleLayerIndices() As IntegerRange

        Dim LayerControlHeight As Integer = GetLayerControlHeight()
        Dim VisibleLayerCount As Integer = GetVisibleLayerCount()

        ' No controls, or an area shorter than one row, gives an empty range.
        If LayerControlHeight = 0 Or VisibleLayerCount = 0 Then Return New IntegerRange(0, 0)

        ' Without scrolling every control is visible.
        If Not IsScrollbarNeeded() Then Return New IntegerRange(0, GetTotalLayerCount())

        ' Whole rows scrolled off above the outer panel.
        Dim HiddenLayerCount As Integer = -pnlLayersInner.Top \ LayerControlHeight

        ' A panel placed below the top counts as no hidden rows.
        If HiddenLayerCount < 0 Then HiddenLayerCount = 0

        HiddenLayerCount = pnlLayersInner.Controls.Count - VisibleLayerCount - HiddenLayerCount - 1

        Return New IntegerRange(HiddenLayerCount + 1, HiddenLayerCount + VisibleLayerCount)

    End Function

    Private Function GetLayerControlHeight() As Integer

        If pnlLayersInner.Controls.Count = 0 Then Return 0
        ' All controls share one height, so the first one stands for all; 0 means the list is
        ' empty.
        Return pnlLayersInner.Controls(0).Height

    End Function

    Private Function GetVisibleLayerCount() As Integer

        If GetLayerControlHeight() = 0 Then Return 0

        ' Whole rows that fit in the visible area; 170 \ 40 = 4.
        Return Math.Max(pnlLayersOuter.Height \ GetLayerControlHeight(), 0)

    End Function

    Private Function GetTotalLayerCount() As Integer
        ' Counts controls, not document layers, which can differ when the cap is hit.
        Return pnlLayersInner.Controls.Count
    End Function

    ''' <summary>
    ''' Scrolls only when the active control is outside the visible range; setting LayerScroll.Value
    ''' raises ValueChanged, which moves the panel.
    ''' </summary>
    Public Sub ScrollToActiveLayer()

        Try

            Dim ActiveLayer As Control = GetActiveLayerControl()

            If ActiveLayer Is Nothing Then Exit Sub

            Dim ActiveLayerIndex As Integer = OrderedLayers.IndexOf(ActiveLayer)
            Dim VisibleLayerIndices As IntegerRange = GetVisibleLayerIndices()

            If VisibleLayerIndices.IsInRange(ActiveLayerIndex) Then Exit Sub

            Dim NewLayerIndex As Integer
            If ActiveLayerIndex < VisibleLayerIndices.Start Then
                ' Top \ Height is the control's screen row; for a control below the visible rows,
                ' the visible length is subtracted so it ends up near the bottom of the view.
                NewLayerIndex = (ActiveLayer.Top \ ActiveLayer.Height) - VisibleLayerIndices.Length()
            ElseIf ActiveLayerIndex > VisibleLayerIndices.End Then
                ' For a control above the visible rows, its own row becomes the top row.
                NewLayerIndex = ActiveLayer.Top \ ActiveLayer.Height
            End If

            ' Kept within the scrollbar's range before it is assigned.
            If NewLayerIndex < LayerScroll.Minimum Then NewLayerIndex = LayerScroll.Minimum
            If NewLayerIndex > LayerScroll.Maximum Then NewLayerIndex = LayerScroll.Maximum

            LayerScroll.Value = NewLayerIndex

            ActiveLayer = Nothing

        Catch ex As Exception
            Stop
        End Try

    End Sub

    Private Sub NPSLayerList_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' The scrollbar is recomputed for the new size before the active layer is scrolled into
        ' view.
        UpdateScrollbar()
        ScrollToActiveLayer()
        ' When the view grows while scrolled, the stack's bottom could end above the panel's
        ' bottom; it is pinned there, so inner 400, outer 300 and top -230 gives a top of -100.
        If pnlLayersInner.Height > pnlLayersOuter.Height AndAlso pnlLayersInner.Top + pnlLayersInner.Height < pnlLayersOuter.Height Then
            pnlLayersInner.Top = pnlLayersOuter.Height - pnlLayersInner.Height
        End If
    End Sub

    Private Sub tbMergeDown_Click(sender As Object, e As EventArgs) Handles tbMergeDown.Click, mnuContextMergeDown.Click

        ' Shared by the toolbar button and the context menu item, and acts on the active layer.
        Canvas.MergeDown(Canvas.ActiveLayer, False)

    End Sub

    Private Sub tbDuplicate_Click(sender As Object, e As EventArgs) Handles tbDuplicate.Click

        Canvas.DuplicateLayer(Canvas.ActiveLayer, False)

    End Sub

    Private Sub mnuContextVisible_Click(sender As Object, e As EventArgs) Handles mnuContextVisible.Click

        ' Flips the active layer's current visibility; the control's own toggle goes through
        ' layer_LayerVisibilityChanged instead.
        Canvas.SetLayerVisibility(Canvas.ActiveLayer, Not Canvas.ActiveLayer.Visible, False, False)

    End Sub

    Private Sub mnuContextLocked_Click(sender As Object, e As EventArgs) Handles mnuContextLocked.Click

        Canvas.SetLayerLocked(Canvas.ActiveLayer, Not Canvas.ActiveLayer.Locked, False)

    End Sub

    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuContextDelete.Click
        ' The menu items reuse the toolbar handlers, so both paths run the same canvas call.
        tbDeleteLayer_Click(sender, e)
    End Sub

    Private Sub DuplicateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuContextDuplicate.Click
        tbDuplicate_Click(sender, e)
    End Sub

    Private Sub tbHideList_Click(sender As Object, e As EventArgs) Handles tbHideList.Click
        ' The host decides how to close the list.
        RaiseEvent CommandClicked(sender, New CommandEventArgs("CloseLayerList"))
    End Sub

    Private Sub CommandClickHandler(sender As Object, e As EventArgs) Handles mnuContextCopyToClipboard.Click, mnuContextRename.Click, mnuContextProperties.Click, mnuContextFitToCanvas.Click, mnuContextMergeVisible.Click, mnuContextFlattenImage.Click, mnuContextCropToContent.Click
        ' Each of these items carries its command name in Tag, so new commands only need a Tag and
        ' an entry in this Handles list.
        RaiseEvent CommandClicked(sender, New CommandEventArgs(CStr(DirectCast(sender, ToolStripItem).Tag)))
    End Sub

    Private Sub tsOperations_OverflowButton_DropDownOpening(sender As Object, e As EventArgs)
        ' Read from section "Layers", key "AlwaysShow", defaulting to True when unset.
        tbAlwaysShowLayerList.Checked = NPSSettings.ReadSettingBool("Layers", "AlwaysShow", True)

        If Canvas.CurrentDocument IsNot Nothing Then

            tbFrameMode.Checked = Canvas.CurrentDocument.FrameMode
            tbFrameMode.Enabled = True

            ' In frame mode the show-all and hide-all items are disabled; without a document the
            ' frame mode item is disabled too.
            If Canvas.CurrentDocument.FrameMode Then
                tbShowAll.Enabled = False
                tbHideAll.Enabled = False
            Else
                tbShowAll.Enabled = True
                tbHideAll.Enabled = True
            End If

        Else
            tbFrameMode.Enabled = False
            tbShowAll.Enabled = False
            tbHideAll.Enabled = False
        End If
    End Sub

    Private Sub tbAlwaysShowLayerList_Click(sender As Object, e As EventArgs) Handles tbAlwaysShowLayerList.Click
        ' Stores the item's current check state under "Layers.AlwaysShow".
        NPSSettings.WriteSetting("Layers.AlwaysShow", tbAlwaysShowLayerList.Checked)
    End Sub

    ''' <summary>
    ''' Returns the live items of mnuContext, not copies, after updating their states, or Nothing
    ''' when no control is active; callers that place them in another menu hand them back through
    ''' RestoreContextMenu.
    ''' </summary>
    Public Function GetContextMenu() As ToolStripItem()
        Dim ActiveLayer As NPSLayerControl = GetActiveLayerControl()
        If ActiveLayer Is Nothing Then Return Nothing

        UpdateContextMenuFromControl(ActiveLayer)

        Dim ilst As New List(Of ToolStripItem)

        ' Copied into an array first so the result does not change when the caller moves items out
        ' of mnuContext.
        For Each m As ToolStripItem In mnuContext.Items
            ilst.Add(m)
        Next

        Return ilst.ToArray()

    End Function

    Public Sub RestoreContextMenu(mnus As ToolStripItemCollection)
        ' Nothing or an empty collection leaves mnuContext as it is.
        If mnus Is Nothing Then Exit Sub
        If mnus.Count = 0 Then Exit Sub

        ' The items are copied first, because each one is taken out of mnus before it is added
        ' (Mono leaves an added item in its old menu too), which enumerating mnus would not allow.
        Dim ilst As New List(Of ToolStripItem)
        For Each m As ToolStripItem In mnus
            ilst.Add(m)
        Next

        For Each m As ToolStripItem In ilst
            mnus.Remove(m)
            ' Items are appended to mnuContext in the order they appear in mnus.
            Me.mnuContext.Items.Add(m)
        Next
    End Sub

    ''' <summary>
    ''' The overflow item under the pointer, or Nothing; OverflowMenuItem_Paint draws the hover
    ''' highlight only for this item.
    ''' </summary>
    Private CurrentHoverMenu As ToolStripItem = Nothing

    Private Sub tb_MouseEnter(sender As Object, e As EventArgs) Handles tbCompact.MouseEnter, tbAlwaysShowLayerList.MouseEnter, tbFrameMode.MouseEnter, tbShowAll.MouseEnter, tbHideAll.MouseEnter, tbHideList.MouseEnter
        CurrentHoverMenu = CType(sender, ToolStripItem)
        ' Invalidating makes the item repaint with the highlight at once.
        CType(sender, ToolStripItem).Invalidate()
    End Sub

    Private Sub tb_MouseLeave(sender As Object, e As EventArgs) Handles tbCompact.MouseLeave, tbAlwaysShowLayerList.MouseLeave, tbFrameMode.MouseLeave, tbShowAll.MouseLeave, tbHideAll.MouseLeave, tbHideList.MouseLeave
        CurrentHoverMenu = Nothing
    End Sub

    ''' <summary>
    ''' Paints the overflow items by hand: skin background, hover fill and border, a check square as
    ''' wide as the item is tall, the check glyph or item image, then the text.
    ''' </summary>
    Private Sub OverflowMenuItem_Paint(sender As Object, e As PaintEventArgs) Handles tbCompact.Paint, tbAlwaysShowLayerList.Paint, tbFrameMode.Paint, tbShowAll.Paint, tbHideAll.Paint, tbHideList.Paint

        Dim tb As ToolStripButton = DirectCast(sender, ToolStripButton)

        e.Graphics.Clear(SkinColorTable.ToolStripDropDownBackground)

        If tb Is CurrentHoverMenu Then

            Using br As New SolidBrush(SkinColorTable.MenuItemSelected)
                e.Graphics.FillRectangle(br,
                                     New Rectangle(1, 1, tb.Width - 2, tb.Height - 2))
            End Using

            Using p As New Pen(SkinColorTable.MenuItemBorder)
                e.Graphics.DrawRectangle(p,
                                     New Rectangle(1, 1, tb.Width - 3, tb.Height - 2))
            End Using
        End If

        If tb.Checked = True Then
            Using br As New SolidBrush(If(tb Is CurrentHoverMenu, SkinColorTable.CheckSelectedBackground, SkinColorTable.CheckBackground))
                e.Graphics.FillRectangle(br,
                                     New Rectangle(1, 1, tb.Height - 2, tb.Height - 2))
            End Using

            Using p As New Pen(SkinColorTable.ButtonSelectedBorder)
                e.Graphics.DrawRectangle(p,
                                    New Rectangle(2, 1, tb.Height - 3, tb.Height - 3))
            End Using

            ' The check glyph is drawn only for items without an image; the y value centres it,
            ' for example (22 / 2) - (16 / 2) = 3 for a 22-high item and a 16-high glyph.
            If tb.Image Is Nothing Then e.Graphics.DrawImage(My.Resources.CheckTS,
                                                             New Point(3, (tb.Height / 2) - (My.Resources.CheckTS.Height / 2)))

        End If

        ' Item images are centred using the check glyph's height, so they line up with it.
        If tb.Image IsNot Nothing Then e.Graphics.DrawImage(tb.Image, New Point(3, (tb.Height / 2) - (My.Resources.CheckTS.Height / 2)))

        Using b As New SolidBrush(tb.ForeColor)
            ' Disabled text is BlendColors of the fore and back colours with 128 as the blend
            ' amount.
            If Not tb.Enabled Then b.Color = BlendColors(tb.ForeColor, tb.BackColor, 128)
            ' Text starts 27 units right of the left padding, scaled, to clear the check square.
            e.Graphics.DrawString(tb.Text, tb.Font, b, New Point(tb.Padding.Left + 27 * FormScaleFactor.Width, tb.Padding.Top))
        End Using

    End Sub

    Private Sub mnuContext_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuContext.Opening

        ' States are refreshed on every opening, since the active layer may have changed since the
        ' last one.
        UpdateContextMenuFromControl(GetActiveLayerControl())

    End Sub

    ''' <summary>
    ''' Sets check and enabled states from Canvas.ActiveLayer and the document. The rules run in
    ''' order and later ones override: merge-down needs a non-background layer; blending mode and
    ''' mask also need blending enabled; a global colour mode disables compose and decompose, and an
    ''' indexed background also disables blending and opacity; otherwise opacity, compose and
    ''' decompose are enabled; frame mode then disables most editing items.
    ''' </summary>
    Private Sub UpdateContextMenuFromControl(ctl As NPSLayerControl)

        ' Update check statuses
        mnuContextVisible.Checked = Canvas.ActiveLayer.Visible
        mnuContextLocked.Checked = Canvas.ActiveLayer.Locked
        mnuContextOutline.Checked = Canvas.ActiveLayer.Outline

        ' Update accessibility
        mnuContextMergeDown.Enabled = Canvas.ActiveLayer IsNot Canvas.CurrentDocument.BackgroundLayer
        mnuContextBlendingMode.Enabled = mnuContextMergeDown.Enabled And LayerBlendingEnabled()
        mnuContextMask.Enabled = mnuContextBlendingMode.Enabled
        mnuContextOpacity.Enabled = LayerBlendingEnabled()

        If Canvas.IsGlobalColorMode(False) Then

            mnuContextCompose.Enabled = False
            mnuContextDecompose.Enabled = False

            If Canvas.BackgroundLayer.ColorMode = NPSLayerColorMode.Indexed Then
                mnuContextBlendingMode.Enabled = False
                mnuContextOpacity.Enabled = False
            End If

        Else

            mnuContextOpacity.Enabled = True
            mnuContextCompose.Enabled = True
            mnuContextDecompose.Enabled = True

        End If

        If Canvas.CurrentDocument.FrameMode Then
            mnuContextVisible.Enabled = False
            mnuContextLocked.Enabled = False
            mnuContextOpacity.Enabled = False
            mnuContextBlendingMode.Enabled = False
            mnuContextCompose.Enabled = False
            mnuContextDecompose.Enabled = False
            mnuContextMergeDown.Enabled = False
            mnuContextMergeVisible.Enabled = False
            mnuContextFlattenImage.Enabled = False
        Else
            mnuContextMergeVisible.Enabled = True
            mnuContextFlattenImage.Enabled = True
        End If

        ' The toolbar buttons mirror the menu items, so both follow the same rules.
        tbMergeDown.Enabled = mnuContextMergeDown.Enabled
        tbDeleteLayer.Enabled = mnuContextDelete.Enabled

    End Sub

    Private Sub tbCompact_Click(sender As Object, e As EventArgs) Handles tbCompact.Click

        ' Goes through the property so the list is rebuilt in the new view.
        CompactMode = Not CompactMode

    End Sub

    Private Sub mnuContextBlendingMode_Click(sender As Object, e As EventArgs) Handles mnuContextBlendingMode.Click

    End Sub

    Private Sub mnuContextBlendingMode_DropDownOpened(sender As Object, e As EventArgs) Handles mnuContextBlendingMode.DropDownOpened

    End Sub

    Private Sub mnuContextBlendingMode_DropDownOpening(sender As Object, e As EventArgs) Handles mnuContextBlendingMode.DropDownOpening

        ' The submenu is rebuilt on every opening so it reflects the active layer's current mode.
        mnuContextBlendingMode.DropDownItems.Clear()

        Dim BlendingModeInfo As List(Of NPSLayerBlendingModeInfo) = GetBlendingModes(Canvas.ActiveLayer.UnknownBlendingModeKey)

        ' Starting at Alpha means no separator comes before a leading Alpha group; a separator is
        ' added at each later change of category.
        Dim LastCategory As NPSLayerBlendingModeCategory = NPSLayerBlendingModeCategory.Alpha

        For Each BlendingMode As NPSLayerBlendingModeInfo In BlendingModeInfo
            If BlendingMode.Category <> LastCategory Then
                mnuContextBlendingMode.DropDownItems.Add(New ToolStripSeparator)
                LastCategory = BlendingMode.Category
            End If

            Dim mni As New ToolStripMenuItem

            mni.Text = BlendingMode.Title
            mni.ForeColor = SkinColorTable.MenuText
            ' The info object is kept in Tag so the click handler can read the chosen mode back.
            mni.Tag = BlendingMode

            If Canvas.ActiveLayer.BlendingMode = BlendingMode.BlendingMode Then
                mni.Checked = True
            End If

            AddHandler mni.Click, AddressOf mnuContextBlendingModeDropdown_Click
            mnuContextBlendingMode.DropDownItems.Add(mni)
        Next

    End Sub

    Private Sub mnuContextBlendingModeDropdown_Click(sender As Object, e As EventArgs)

        ' Editing items check Canvas.PromptCanEditLayer first and do nothing when it returns
        ' False.
        If Not Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then Exit Sub

        Dim BlendingMode As NPSLayerBlendingMode = DirectCast(DirectCast(sender, ToolStripMenuItem).Tag, NPSLayerBlendingModeInfo).BlendingMode

        Canvas.SetLayerBlendingMode(Canvas.ActiveLayer, BlendingMode, False)

    End Sub

    Private Sub mnuContextColorMode_DropDownOpening(sender As Object, e As EventArgs) Handles mnuContextColorMode.DropDownOpening

        mnuContextColorMode.DropDownItems.Clear()

        ' In global colour mode a non-background layer shows one checked "Global" item, which has
        ' no click handler, instead of the mode list.
        If Canvas.IsGlobalColorMode(False) AndAlso Canvas.ActiveLayer IsNot Canvas.BackgroundLayer Then

            Dim GlobalItem As New ToolStripMenuItem
            GlobalItem.Text = "Global"
            GlobalItem.ForeColor = SkinColorTable.MenuText
            GlobalItem.Checked = True

            mnuContextColorMode.DropDownItems.Add(GlobalItem)

        Else

            For Each ColorModeAndDescription As KeyValuePair(Of NPSLayerColorMode, String) In GetLayerColorModes()

                Dim mni As New ToolStripMenuItem

                mni.Text = ColorModeAndDescription.Value
                mni.ForeColor = SkinColorTable.MenuText
                mni.Tag = ColorModeAndDescription.Key

                If Canvas.ActiveLayer.ColorMode = ColorModeAndDescription.Key Then
                    mni.Checked = True
                End If

                AddHandler mni.Click, AddressOf mnuContextColorModeDropdown_Click
                mnuContextColorMode.DropDownItems.Add(mni)
            Next

        End If

        mnuContextColorMode.DropDownItems.Add(New ToolStripSeparator)

        Dim EditPaletteItem As New ToolStripMenuItem

        EditPaletteItem.Text = "Edit Palette..."

        If Canvas.IsGlobalColorMode(False) Then EditPaletteItem.Text = "Edit Global Palette..."

        ' Palette editing is offered only when the canvas has a palette quantizer.
        EditPaletteItem.Enabled = Canvas.GetCurrentPaletteQuantizer() IsNot Nothing
        AddHandler EditPaletteItem.Click, AddressOf mnuContextColorModeEditPalette_Click

        mnuContextColorMode.DropDownItems.Add(EditPaletteItem)

    End Sub

    Sub mnuContextColorModeDropdown_Click(sender As Object, e As EventArgs)
        ' The Tag set when the submenu was built holds the colour mode enum value.
        Dim ColorMode As NPSLayerColorMode = DirectCast(DirectCast(sender, ToolStripMenuItem).Tag, NPSLayerColorMode)

        Canvas.UiSetLayerColorMode(Canvas.ActiveLayer, ColorMode)
    End Sub

    Sub mnuContextColorModeEditPalette_Click(sender As Object, e As EventArgs)

        Canvas.UiEditLayerPalette(Canvas.ActiveLayer)

    End Sub

    Sub mnuContextTransparencyModeIndexToAlpha_Click(sender As Object, e As EventArgs)

        If Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then

            ' False is the argument used by the "Convert Transparent Color to Alpha" item.
            Canvas.ConvertLayerTransparentColor(Canvas.ActiveLayer, False)

        End If

    End Sub

    Sub mnuContextTransparencyModeIndexToAlpha2_Click(sender As Object, e As EventArgs)

        If Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then

            ' True is the argument used by the "Convert Alpha to Transparent Color" item.
            Canvas.ConvertLayerTransparentColor(Canvas.ActiveLayer, True)

        End If

    End Sub

    Private Sub mnuContextTransparencyMode_DropDownOpening(sender As Object, e As EventArgs) Handles mnuContextTransparencyMode.DropDownOpening

        mnuContextTransparencyMode.DropDownItems.Clear()

        For Each TransparencyModeAndDescription As KeyValuePair(Of NPSLayerTransparencyMode, String) In GetLayerTransparencyModes()

            Dim mni As New ToolStripMenuItem

            mni.Text = TransparencyModeAndDescription.Value
            mni.ForeColor = SkinColorTable.MenuText
            mni.Tag = TransparencyModeAndDescription.Key

            If TransparencyModeAndDescription.Key = NPSLayerTransparencyMode.TransparentColor Then
                ' The transparent-colour option is enabled only when the current colour mode needs
                ' a palette.
                mni.Enabled = ColorModeNeedsPalette(Canvas.GetCurrentColorMode())
            End If

            If Canvas.ActiveLayer.TransparencyMode = TransparencyModeAndDescription.Key Then
                mni.Checked = True
            End If

            AddHandler mni.Click, AddressOf mnuContextTransparencyModeDropdown_Click
            mnuContextTransparencyMode.DropDownItems.Add(mni)

        Next

        ' Alpha modes get an item that converts the transparent colour to alpha, and the
        ' transparent-colour mode gets the reverse; both need a quantizer with a transparent
        ' colour.
        If Canvas.ActiveLayer.TransparencyMode = NPSLayerTransparencyMode.AlphaChannel OrElse Canvas.ActiveLayer.TransparencyMode = NPSLayerTransparencyMode.AlphaBit Then

            mnuContextTransparencyMode.DropDownItems.Add(New ToolStripSeparator)

            Dim ConvertItem As New ToolStripMenuItem
            ConvertItem.Text = "Convert Transparent Color to Alpha"
            ConvertItem.Enabled = Canvas.GetCurrentPaletteQuantizer() IsNot Nothing AndAlso Canvas.GetCurrentPaletteQuantizer().HasTransparentColor
            AddHandler ConvertItem.Click, AddressOf mnuContextTransparencyModeIndexToAlpha_Click
            mnuContextTransparencyMode.DropDownItems.Add(ConvertItem)

        ElseIf Canvas.ActiveLayer.TransparencyMode = NPSLayerTransparencyMode.TransparentColor Then

            mnuContextTransparencyMode.DropDownItems.Add(New ToolStripSeparator)

            Dim ConvertItem As New ToolStripMenuItem
            ConvertItem.Text = "Convert Alpha to Transparent Color"
            ConvertItem.Enabled = Canvas.GetCurrentPaletteQuantizer() IsNot Nothing AndAlso Canvas.GetCurrentPaletteQuantizer().HasTransparentColor
            AddHandler ConvertItem.Click, AddressOf mnuContextTransparencyModeIndexToAlpha2_Click
            mnuContextTransparencyMode.DropDownItems.Add(ConvertItem)

        End If

    End Sub

    Private Sub mnuContextTransparencyModeDropdown_Click(sender As Object, e As EventArgs)

        If Not Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then Exit Sub

        Dim TransparencyMode As NPSLayerTransparencyMode = DirectCast(DirectCast(sender, ToolStripMenuItem).Tag, NPSLayerTransparencyMode)

        ' The canvas is called only when the chosen mode differs from the current one.
        If TransparencyMode <> Canvas.ActiveLayer.TransparencyMode Then
            Canvas.SetLayerTransparencyMode(Canvas.ActiveLayer, TransparencyMode, False)
        End If

    End Sub

    Private Sub mnuContextOpacity_DropDownOpening(sender As Object, e As EventArgs) Handles mnuContextOpacity.DropDownOpening
        ' Update control statuses
        mnuContextOpacity100.Checked = False
        mnuContextOpacity90.Checked = False
        mnuContextOpacity75.Checked = False
        mnuContextOpacity50.Checked = False
        mnuContextOpacity25.Checked = False
        mnuContextOpacity10.Checked = False
        mnuContextOpacityCustom.Visible = False
        ' Only the exact preset values 255, 230, 192, 128, 64 and 26 check a preset; any other
        ' value shows the custom item, for example 200 as "Custom - 78%".
        Select Case Canvas.ActiveLayer.Opacity
            Case 255
                mnuContextOpacity100.Checked = True
            Case 230
                mnuContextOpacity90.Checked = True
            Case 192
                mnuContextOpacity75.Checked = True
            Case 128
                mnuContextOpacity50.Checked = True
            Case 64
                mnuContextOpacity25.Checked = True
            Case 26
                mnuContextOpacity10.Checked = True
            Case Else
                mnuContextOpacityCustom.Visible = True
                mnuContextOpacityCustom.Text = "Custom - " & Math.Round((100 * Canvas.ActiveLayer.Opacity) / 255, 0) & "%"
        End Select
    End Sub

    Private Sub mnuContextOpacity_Click(sender As Object, e As EventArgs) Handles mnuContextOpacity10.Click, mnuContextOpacity100.Click,
                                                                                  mnuContextOpacity25.Click, mnuContextOpacity50.Click,
                                                                                  mnuContextOpacity75.Click, mnuContextOpacity90.Click
        If Not Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then Exit Sub

        ' Items are matched by Name; an unmatched sender keeps the default of 255.
        Dim NewOpacity As Integer = 255

        Select Case DirectCast(sender, ToolStripItem).Name
            Case mnuContextOpacity100.Name
                NewOpacity = 255
            Case mnuContextOpacity90.Name
                NewOpacity = 230
            Case mnuContextOpacity75.Name
                NewOpacity = 192
            Case mnuContextOpacity50.Name
                NewOpacity = 128
            Case mnuContextOpacity25.Name
                NewOpacity = 64
            Case mnuContextOpacity10.Name
                NewOpacity = 26
        End Select

        Canvas.SetLayerOpacity(Canvas.ActiveLayer, NewOpacity, False)

    End Sub

    Private Sub mnuContextDecompose_Click(sender As Object, e As EventArgs) Handles mnuContextDecompose.Click

        If Not Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then Exit Sub

        Canvas.DecomposeLayer(Canvas.ActiveLayer, False)

    End Sub

    Private Sub mnuContextCompose_Click(sender As Object, e As EventArgs) Handles mnuContextCompose.Click

        If Not Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then Exit Sub

        Canvas.ComposeLayer(Canvas.ActiveLayer)

    End Sub

    Private Sub mnuContextMask_Click(sender As Object, e As EventArgs) Handles mnuContextMask.Click

    End Sub

    Private Sub mnuContextMask_DropDownOpening(sender As Object, e As EventArgs) Handles mnuContextMask.DropDownOpening
        ' Without a mask only Create is enabled, plus From Above when the canvas allows it; with a
        ' mask the rest are enabled, and Mask To Layer is disabled under a global indexed colour
        ' mode.
        If Canvas.ActiveLayer.Mask Is Nothing Then
            mnuContextMaskCreate.Enabled = True
            mnuContextMaskDelete.Enabled = False
            mnuContextMaskSwap.Enabled = False
            mnuContextMaskEdit.Enabled = False
            mnuContextMaskEnable.Enabled = False
            mnuContextMaskToLayer.Enabled = False
            mnuContextMaskFromAbove.Enabled = Canvas.LayerAboveCanBecomeMask(Canvas.ActiveLayer)
        Else
            mnuContextMaskCreate.Enabled = False
            mnuContextMaskDelete.Enabled = True
            mnuContextMaskSwap.Enabled = True
            mnuContextMaskEdit.Enabled = True
            mnuContextMaskEnable.Enabled = True
            mnuContextMaskToLayer.Enabled = Not Canvas.IsGlobalColorMode(False) OrElse Canvas.GetCurrentColorMode() <> NPSLayerColorMode.Indexed
            mnuContextMaskFromAbove.Enabled = False
        End If

        mnuContextMaskEnable.Checked = Canvas.ActiveLayer.MaskEnabled
        mnuContextMaskEdit.Checked = Canvas.MaskEditMode

        ' The edit item is hidden however the lines above set it.
        mnuContextMaskEdit.Visible = False

    End Sub

    Private Sub mnuContextMaskCreate_Click(sender As Object, e As EventArgs) Handles mnuContextMaskCreate.Click
        If Not Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then Exit Sub
        Canvas.CreateNewLayerMask(Canvas.ActiveLayer, False)
    End Sub

    Private Sub mnuContextMaskDelete_Click(sender As Object, e As EventArgs) Handles mnuContextMaskDelete.Click
        If Not Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then Exit Sub
        Canvas.DeleteLayerMask(Canvas.ActiveLayer, False)
    End Sub

    Private Sub mnuContextMaskSwap_Click(sender As Object, e As EventArgs) Handles mnuContextMaskSwap.Click
        If Not Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then Exit Sub
        Canvas.SwapLayerAlphaMask(Canvas.ActiveLayer, False)
    End Sub

    Private Sub mnuContextMaskEdit_Click(sender As Object, e As EventArgs) Handles mnuContextMaskEdit.Click
        If Not Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then Exit Sub
        ' Toggles the canvas's mask edit mode.
        Canvas.MaskEditMode = Not Canvas.MaskEditMode
    End Sub

    Private Sub mnuContextMaskEnable_Click(sender As Object, e As EventArgs) Handles mnuContextMaskEnable.Click
        If Not Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then Exit Sub
        Canvas.SetMaskEnabled(Canvas.ActiveLayer, Not Canvas.ActiveLayer.MaskEnabled, False)
    End Sub

    Private Sub mnuContextOutline_Click(sender As Object, e As EventArgs) Handles mnuContextOutline.Click
        Canvas.SetLayerOutline(Canvas.ActiveLayer, Not Canvas.ActiveLayer.Outline, False)
    End Sub

    Private Sub mnuContextMaskToLayer_Click(sender As Object, e As EventArgs) Handles mnuContextMaskToLayer.Click
        If Not Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then Exit Sub
        Canvas.MaskToLayer(Canvas.ActiveLayer, False)
    End Sub

    Private Sub mnuContextMaskFromAbove_Click(sender As Object, e As EventArgs) Handles mnuContextMaskFromAbove.Click
        If Not Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then Exit Sub
        Canvas.SetLayerMaskFromLayerAbove(Canvas.ActiveLayer, False)
    End Sub

    Private Sub mnuContextScroll_Click(sender As Object, e As EventArgs) Handles mnuContextScroll.Click
        ' Scrolls the canvas to the active layer's location.
        Canvas.ScrollTo(Canvas.ActiveLayer.Location)
    End Sub

    Private Sub tbShowAll_Click(sender As Object, e As EventArgs) Handles tbShowAll.Click
        ' Shows every layer; tbHideAll passes False to hide every layer.
        Canvas.SetAllLayerVisibility(True, False, False)
    End Sub

    Private Sub tbHideAll_Click(sender As Object, e As EventArgs) Handles tbHideAll.Click
        Canvas.SetAllLayerVisibility(False, False, False)
    End Sub

    Private Sub tbFrameMode_Click(sender As Object, e As EventArgs) Handles tbFrameMode.Click
        ' Flips the document's frame mode through the canvas.
        Canvas.SetFrameMode(Not Canvas.CurrentDocument.FrameMode, False)
    End Sub

    Private Sub mnuContextTransparencyMode_Click(sender As Object, e As EventArgs) Handles mnuContextTransparencyMode.Click

    End Sub

End Class
