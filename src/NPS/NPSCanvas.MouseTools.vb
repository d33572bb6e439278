Imports System.Drawing.Drawing2D

''' <summary>
''' The mouse on the paint area drives the current tool: the DrawingTools objects through
''' BeginDraw/Draw/EndDraw, and the canvas's own selection, fill, eyedropper, hand, zoom, move,
''' polygon, text, Bézier and clone tools. The grips resize the canvas.
''' </summary>
Partial Public Class NPSCanvas
    Inherits UserControl

    ''' <summary>
    ''' Graphics on the active layer's bitmap for the DrawingTools stroke. BeginToolDraw creates it
    ''' and EndToolGraphics disposes it, and MouseMove and MouseUp only feed the tool while it is
    ''' not Nothing.
    ''' </summary>
    Private ToolGraphics As Graphics
    ''' <summary>
    ''' The last layer point handed to the tool, which starts the next segment. MouseUp compares it
    ''' with the release point to decide whether one more segment is needed.
    ''' </summary>
    Private ToolPrev As Point
    Private ToolButton As MouseButtons
    ''' <summary>
    ''' Set at the start of a stroke from the colour mode; at mouse up it decides whether the alpha
    ''' bytes are reset to 255.
    ''' </summary>
    Private ToolIndexed As Boolean
    ''' <summary>
    ''' Document points of a freeform selection drag, collected from press to release and cleared on
    ''' both.
    ''' </summary>
    Private FreeformPoints As New List(Of Point)
    ''' <summary>
    ''' Screen position of the press for the Hand tool. Screen coordinates stay fixed while the
    ''' panel scrolls, unlike e.X and e.Y, which move with the paint area.
    ''' </summary>
    Private PanStart As Point
    ''' <summary>
    ''' The scroll offset at the press, kept as positive numbers because AutoScrollPosition reads
    ''' back negative.
    ''' </summary>
    Private PanScrollStart As Point
    ''' <summary>
    ''' The layer location at the press. Moves are computed from it, and MouseUp puts it back before
    ''' applying the final location.
    ''' </summary>
    Private MoveLayerStart As Point
    ''' <summary>
    ''' Document size when a resize grip is pressed. New sizes are computed from it, not step by
    ''' step.
    ''' </summary>
    Private ResizeStartSize As Size
    ''' <summary>
    ''' The size last previewed while dragging a grip; MouseUp compares it with the start size.
    ''' </summary>
    Private ResizeNewSize As Size
    Private ResizeStartMouse As Point

    ''' <summary>
    ''' The canvas stays hidden until a document exists.
    ''' </summary>
    Private Sub NPSCanvas_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitPersistentPaintObjects()
        If CurrentDocument Is Nothing Then SetCanvasVisible(False)
        UpdateUndoMenu()
    End Sub

    ''' <summary>Document pixel under a paint-area position.</summary>
    Private Function ToDocumentPoint(X As Integer, Y As Integer) As Point
        ' Floor rather than truncation keeps positions left of or above the image negative. At
        ' zoom 2, X=5 gives 2, and X=-1 gives -1 rather than 0.
        Return New Point(CInt(Math.Floor(X / ZoomLevel)), CInt(Math.Floor(Y / ZoomLevel)))
    End Function

    ''' <summary>
    ''' Takes off the layer's offset: with the layer at (10,5), document (12,7) becomes (2,2). The
    ''' result may be negative or past the layer size, so callers check it.
    ''' </summary>
    Private Function ToLayerPoint(p As Point) As Point
        Return New Point(p.X - ActiveLayer.Location.X, p.Y - ActiveLayer.Location.Y)
    End Function

    ''' <summary>Screen rectangle of a rectangle in active-layer pixels, for invalidation.</summary>
    Private Function LayerRectToScreen(r As Rectangle) As Rectangle
        ' Grows the scaled rectangle by one screen pixel on each side to cover partial pixels. At
        ' zoom 2 with the layer at (0,0), r=(2,3,4,4) gives (3,5,10,10).
        Return New Rectangle(CInt(Math.Floor((r.X + ActiveLayer.Location.X) * ZoomLevel)) - 1, CInt(Math.Floor((r.Y + ActiveLayer.Location.Y) * ZoomLevel)) - 1,
                             CInt(Math.Ceiling(r.Width * ZoomLevel)) + 2, CInt(Math.Ceiling(r.Height * ZoomLevel)) + 2)
    End Function

    ''' <summary>
    ''' Called for every move of a stroke. In the fast path only the tool's rectangle is
    ''' invalidated, and Update paints it at once rather than waiting for the message queue.
    ''' </summary>
    Private Sub InvalidateLayerRect(r As Rectangle)
        If BlockVisualUpdates Then Return
        If DebugDisableHighPerformanceRedraw Then
            RefreshPaintArea()
        Else
            picPaintArea.Invalidate(LayerRectToScreen(r))
            picPaintArea.Update()
        End If
    End Sub

    ''' <summary>
    ''' Records the press (start and previous points, the event, IsMouseDown) and dispatches on the
    ''' tool. Tools that act only once clear IsMouseDown, so MouseMove ignores the drag and MouseUp
    ''' returns at its first line, and no EndDraw is raised for them.
    ''' </summary>
    Public Sub picPaintArea_MouseDown(sender As Object, e As MouseEventArgs) Handles picPaintArea.MouseDown
        If CurrentDocument Is Nothing OrElse ActiveLayer Is Nothing Then Return
        If AnimationPlaying Then
            RaiseEvent PaintError(Me, New PaintErrorEventArgs(NPSPaintError.CannotEditWhileAnimationPlaying, ""))
            Return
        End If
        ' Keys and the wheel go to the canvas once it is clicked.
        If Not ContainsFocus Then Focus()
        ' p is in document pixels, and lp in the active layer's own pixels.
        Dim p As Point = ToDocumentPoint(e.X, e.Y)
        Dim lp As Point = ToLayerPoint(p)
        ' Screen coordinates, used for the cursor outline.
        CursorX = e.X : CursorY = e.Y
        StartX = p.X : StartY = p.Y
        PrevX = p.X : PrevY = p.Y
        ' The press event is kept so the button chosen at the press still decides the Text and
        ' Eyedropper behaviour during the drag.
        starte = e
        IsMouseDown = True
        Try
            Select Case CurrentTool
                Case NPSDrawingTool.Pointer
                    Dim hit As NPSLayer = CurrentDocument.HitTest(p)
                    If hit IsNot Nothing Then SetActiveLayer(hit)
                    IsMouseDown = False
                Case NPSDrawingTool.Move
                    ' The background layer cannot be moved; the press ends without a stroke.
                    If ActiveLayer Is BackgroundLayer Then
                        RaiseEvent PaintError(Me, New PaintErrorEventArgs(NPSPaintError.CannotMoveBackground, ""))
                        IsMouseDown = False
                    ElseIf Not PromptCanEditLayer(ActiveLayer) Then
                        IsMouseDown = False
                    Else
                        ' Only the start is stored here. MouseMove sets Location live and MouseUp
                        ' applies the result.
                        MoveLayerStart = ActiveLayer.Location
                        PaintCursor = NPSPaintCursor.Drag
                    End If
                Case NPSDrawingTool.Hand
                    IsPanning = True
                    PanStart = Cursor.Position
                    ' AutoScrollPosition reads back negative offsets but takes positive ones,
                    ' hence the negation.
                    PanScrollStart = New Point(-PaintAreaPanel.AutoScrollPosition.X, -PaintAreaPanel.AutoScrollPosition.Y)
                    PaintCursor = NPSPaintCursor.HandDrag
                Case NPSDrawingTool.Zoom
                    CursorX = e.X : CursorY = e.Y
                    ' The right button zooms out; any other button zooms in.
                    If e.Button = MouseButtons.Right Then ZoomOut() Else ZoomIn()
                    IsMouseDown = False
                Case NPSDrawingTool.Eyedropper
                    ' Picks at the press and keeps picking during the drag in MouseMove; the right
                    ' button sets the background colour.
                    PickColor(p, e.Button = MouseButtons.Right, False)
                Case NPSDrawingTool.RectangularSelect, NPSDrawingTool.FreeformSelect
                    ' A floating selection and active text are placed before a new outline starts
                    ' at the press point.
                    If IsSelectionActive() Then PlaceSelection()
                    If IsTextActive() Then PlaceText()
                    SelectionPoints.Clear()
                    FreeformPoints.Clear()
                    FreeformPoints.Add(p)
                    DrawSelectionRectangle(0, 0, 0, 0)
                Case NPSDrawingTool.MagicWand
                    If IsSelectionActive() Then PlaceSelection()
                    MagicWandSelect(p)
                    IsMouseDown = False
                Case NPSDrawingTool.Fill
                    FillAt(p, e.Button = MouseButtons.Right)
                    IsMouseDown = False
                Case NPSDrawingTool.Text
                    If IsTextActive() Then PlaceText()
                    ' -1,-1 as the previous point and True as the first flag open the text box;
                    ' MouseMove passes neither flag and MouseUp passes True as the second.
                    Draw_Text(p.X, p.Y, -1, -1, True, False, e)
                Case NPSDrawingTool.Polygon, NPSDrawingTool.Bezier, NPSDrawingTool.Clone
                    ' These three tools draw through pGraphics and their own Draw_ routines rather
                    ' than a DrawingTools object, and MouseUp closes them with EndLegacyDraw.
                    If Not PromptCanEditLayer(ActiveLayer) Then IsMouseDown = False : Return
                    ' While the clone source is being defined, the click only goes to Draw_Clone.
                    ' No undo step is taken, no graphics are created and the stroke closes at
                    ' once.
                    If CurrentTool = NPSDrawingTool.Clone AndAlso CloneSourceDefining Then
                        Draw_Clone(p.X, p.Y, -1, -1, True, False, e)
                        IsMouseDown = False
                        Return
                    End If
                    ' No new undo step is taken while BezierPlaced is set.
                    If Not (CurrentTool = NPSDrawingTool.Bezier AndAlso BezierPlaced) Then SetUndoStep(GetToolUndoName())
                    InitPersistentPaintObjects()
                    ' The right button draws in the background colour.
                    pPen.Color = GetCurrentDrawingColorForPixels(If(e.Button = MouseButtons.Right, PaintBackgroundColor, PaintForegroundColor))
                    pGraphics = Graphics.FromImage(ActiveLayer.ImageData)
                    ' Smoothing only when it is switched on and the layer is not indexed.
                    pGraphics.SmoothingMode = If(SmoothDrawing AndAlso GetCurrentColorMode() <> NPSLayerColorMode.Indexed, SmoothingMode.AntiAlias, SmoothingMode.None)
                    Select Case CurrentTool
                        ' Polygon and Bézier take layer coordinates, but Clone takes document
                        ' coordinates, here and in MouseMove and MouseUp.
                        Case NPSDrawingTool.Polygon : Draw_Polygon(lp.X, lp.Y, -1, -1, True, False, e)
                        Case NPSDrawingTool.Bezier : Draw_Bezier(lp.X, lp.Y, -1, -1, True, False, e)
                        Case NPSDrawingTool.Clone : Draw_Clone(p.X, p.Y, -1, -1, True, False, e)
                    End Select
                Case Else
                    BeginToolDraw(lp, e.Button)
            End Select
            ' The stroke is open from mouse down to mouse up for every tool (scripts' draw reads it).
            IsDrawing = IsMouseDown
            RaiseEvent BeginDraw(Me, New DrawEventArgs(CurrentTool, NPSDrawingState.Begin))
        Catch ex As PaintErrorException
            IsMouseDown = False
            EndToolGraphics()
            RaiseEvent PaintError(Me, ex.e)
        End Try
    End Sub

    ''' <summary>
    ''' Reports the cursor and moves its outline on every move; tool work happens only while a
    ''' stroke is open.
    ''' </summary>
    Public Sub picPaintArea_MouseMove(sender As Object, e As MouseEventArgs) Handles picPaintArea.MouseMove
        If CurrentDocument Is Nothing OrElse ActiveLayer Is Nothing Then Return
        Dim p As Point = ToDocumentPoint(e.X, e.Y)
        Dim lp As Point = ToLayerPoint(p)
        ' The outline square at the previous position: radius LineWidth*zoom plus 2 pixels. With
        ' LineWidth 3, zoom 2 and CursorX 50, it spans x 42 to 58.
        Dim oldCursor As New Rectangle(CInt(CursorX - LineWidth * ZoomLevel) - 2, CInt(CursorY - LineWidth * ZoomLevel) - 2, CInt(LineWidth * ZoomLevel * 2) + 4, CInt(LineWidth * ZoomLevel * 2) + 4)
        CursorX = e.X : CursorY = e.Y
        RaiseEvent CursorMoved(Me, New CursorMovedEventArgs(p))
        ' Both the old and new outline squares are repainted, and only while no button is held.
        If ShowCursorOutline AndAlso Not IsMouseDown Then
            picPaintArea.Invalidate(oldCursor)
            picPaintArea.Invalidate(New Rectangle(CInt(CursorX - LineWidth * ZoomLevel) - 2, CInt(CursorY - LineWidth * ZoomLevel) - 2, CInt(LineWidth * ZoomLevel * 2) + 4, CInt(LineWidth * ZoomLevel * 2) + 4))
        End If
        If Not IsMouseDown Then
            ' Hovering with the eyedropper only reports the colour under the cursor; it does not
            ' set it.
            If CurrentTool = NPSDrawingTool.Eyedropper Then PickColor(p, False, True)
            Return
        End If
        ' At zoom above 1 several screen pixels fall on one document pixel, and such moves are
        ' skipped. The Hand tool is exempt because it works in screen pixels.
        If p.X = PrevX AndAlso p.Y = PrevY AndAlso CurrentTool <> NPSDrawingTool.Hand Then Return
        Try
            Select Case CurrentTool
                Case NPSDrawingTool.Move
                    ' Start location plus the drag in document pixels. With a start of (10,10), a
                    ' press at (5,5) and a current point of (8,4), the layer goes to (13,9).
                    ActiveLayer.Location = New Point(MoveLayerStart.X + p.X - StartX, MoveLayerStart.Y + p.Y - StartY)
                    RefreshPaintArea()
                Case NPSDrawingTool.Hand
                    Dim c As Point = Cursor.Position
                    ' The scroll moves against the drag: dragging 30 pixels right from scroll 100
                    ' gives 70.
                    PaintAreaPanel.AutoScrollPosition = New Point(PanScrollStart.X - (c.X - PanStart.X), PanScrollStart.Y - (c.Y - PanStart.Y))
                Case NPSDrawingTool.Eyedropper
                    PickColor(p, starte.Button = MouseButtons.Right, False)
                Case NPSDrawingTool.RectangularSelect
                    ' The rectangle from the press to the cursor, cut to the document, then scaled
                    ' to the screen for the rubber band.
                    Dim r As Rectangle = ClampToDocument(CreateRect(StartX, StartY, p.X, p.Y))
                    DrawSelectionRectangle(CInt(r.X * ZoomLevel), CInt(r.Y * ZoomLevel), CInt(r.Width * ZoomLevel), CInt(r.Height * ZoomLevel))
                    RaiseEvent ObjectMovedResized(Me, New ObjectMovedResizedEventArgs("Selection", r.Location, r.Size))
                Case NPSDrawingTool.FreeformSelect
                    ' Each point is stored, and the new segment is drawn straight onto the
                    ' control's surface rather than through invalidation.
                    FreeformPoints.Add(p)
                    Using g As Graphics = picPaintArea.CreateGraphics()
                        Using pen As New Pen(SelectionOutlineColor)
                            g.DrawLine(pen, CInt(PrevX * ZoomLevel), CInt(PrevY * ZoomLevel), CInt(p.X * ZoomLevel), CInt(p.Y * ZoomLevel))
                        End Using
                    End Using
                Case NPSDrawingTool.Text
                    Draw_Text(p.X, p.Y, PrevX, PrevY, False, False, starte)
                Case NPSDrawingTool.Polygon
                    ' PrevX and PrevY are document pixels, so the layer offset is taken off to
                    ' match lp.
                    If pGraphics IsNot Nothing Then Draw_Polygon(lp.X, lp.Y, PrevX - ActiveLayer.Location.X, PrevY - ActiveLayer.Location.Y, False, False, e)
                Case NPSDrawingTool.Bezier
                    If pGraphics IsNot Nothing Then Draw_Bezier(lp.X, lp.Y, PrevX - ActiveLayer.Location.X, PrevY - ActiveLayer.Location.Y, False, False, e)
                Case NPSDrawingTool.Clone
                    If pGraphics IsNot Nothing Then
                        ' Clone works in document coordinates and repaints the whole area after
                        ' each segment.
                        Draw_Clone(p.X, p.Y, PrevX, PrevY, False, False, e)
                        RefreshPaintArea()
                    End If
                ' These tools did their work at the press.
                Case NPSDrawingTool.Zoom, NPSDrawingTool.Pointer, NPSDrawingTool.MagicWand, NPSDrawingTool.Fill
                Case Else
                    If ToolGraphics IsNot Nothing AndAlso DrawingTool IsNot Nothing Then
                        ' The source tile follows the cursor, so it is taken again before each
                        ' segment.
                        SetToolSourceImage(lp)
                        DrawingTool.Draw(ToolGraphics, lp.X, lp.Y, ToolPrev.X, ToolPrev.Y)
                        ' The tool sees the segment's start as prevX and prevY after drawing;
                        ' BeginToolDraw set both to -1.
                        DrawingTool.prevX = ToolPrev.X : DrawingTool.prevY = ToolPrev.Y
                        ToolPrev = lp
                        ' Only the area the tool reports as changed is repainted.
                        InvalidateLayerRect(DrawingTool.InvalidatedRectangle)
                        RaiseEvent PerformDraw(Me, New DrawEventArgs(CurrentTool, NPSDrawingState.Perform))
                    End If
            End Select
        Catch ex As PaintErrorException
            RaiseEvent PaintError(Me, ex.e)
        End Try
        ' Updated even after an error, so the next segment starts from here.
        PrevX = p.X : PrevY = p.Y
    End Sub

    ''' <summary>
    ''' Ends only a stroke that is still open; one-shot tools and refused edits cleared the flag at
    ''' the press.
    ''' </summary>
    Public Sub picPaintArea_MouseUp(sender As Object, e As MouseEventArgs) Handles picPaintArea.MouseUp
        If Not IsMouseDown Then Return
        ' Both flags are cleared before the document check, so a stroke never stays open.
        IsMouseDown = False
        IsDrawing = False
        If CurrentDocument Is Nothing OrElse ActiveLayer Is Nothing Then Return
        Dim p As Point = ToDocumentPoint(e.X, e.Y)
        Dim lp As Point = ToLayerPoint(p)
        Try
            Select Case CurrentTool
                Case NPSDrawingTool.Move
                    ' The live moves only set Location. Here the layer goes back to its start and
                    ' the whole move is applied once through SetLayerLocation.
                    Dim final As Point = ActiveLayer.Location
                    ActiveLayer.Location = MoveLayerStart
                    SetLayerLocation(ActiveLayer, final)
                    PaintCursor = NPSPaintCursor.Move
                Case NPSDrawingTool.Hand
                    IsPanning = False
                    PaintCursor = NPSPaintCursor.HandFlat
                Case NPSDrawingTool.RectangularSelect
                    ' A click without a drag, or a drag wholly outside the document, gives zero
                    ' width or height and makes no selection.
                    Dim r As Rectangle = ClampToDocument(CreateRect(StartX, StartY, p.X, p.Y))
                    DrawSelectionRectangle(0, 0, 0, 0)
                    If r.Width > 0 AndAlso r.Height > 0 Then
                        MakeSelection(r.X, r.Y, r.Width, r.Height)
                    End If
                Case NPSDrawingTool.FreeformSelect
                    ' The release point closes the outline, and the list is cleared for the next
                    ' drag.
                    FreeformPoints.Add(p)
                    MakeFreeformSelection(FreeformPoints)
                    FreeformPoints.Clear()
                Case NPSDrawingTool.Text
                    Draw_Text(p.X, p.Y, PrevX, PrevY, False, True, starte)
                Case NPSDrawingTool.Polygon
                    ' The shape is first carried to the point where the button came up.
                    If pGraphics IsNot Nothing AndAlso (p.X <> PrevX OrElse p.Y <> PrevY) Then Draw_Polygon(lp.X, lp.Y, -1, -1, False, False, e)
                    ' The call with the last flag set ends the shape.
                    If pGraphics IsNot Nothing Then Draw_Polygon(lp.X, lp.Y, -1, -1, False, True, e)
                    EndLegacyDraw()
                Case NPSDrawingTool.Bezier
                    If pGraphics IsNot Nothing Then Draw_Bezier(lp.X, lp.Y, -1, -1, False, True, e)
                    EndLegacyDraw()
                Case NPSDrawingTool.Clone
                    If pGraphics IsNot Nothing Then Draw_Clone(p.X, p.Y, -1, -1, False, True, e)
                    EndLegacyDraw()
                Case NPSDrawingTool.Eyedropper, NPSDrawingTool.Zoom, NPSDrawingTool.Pointer, NPSDrawingTool.MagicWand, NPSDrawingTool.Fill
                Case Else
                    ' Skipped when the tool never started, for example when editing was refused or
                    ' no tool was set.
                    If ToolGraphics IsNot Nothing AndAlso DrawingTool IsNot Nothing Then
                        SetToolSourceImage(lp)
                        ' Moves can be merged away, so the stroke is first carried to where the
                        ' button came up.
                        If lp <> ToolPrev Then DrawingTool.Draw(ToolGraphics, lp.X, lp.Y, ToolPrev.X, ToolPrev.Y)
                        ' The tool finishes the stroke before its graphics and images are
                        ' released.
                        DrawingTool.EndDraw(ToolGraphics, lp.X, lp.Y)
                        EndToolGraphics()
                        ' Runs after the graphics are disposed, so it sees the finished stroke.
                        If ToolIndexed Then RestoreIndexedAlpha()
                        RefreshPaintArea()
                        IsImageModified = True
                        RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(ActiveLayer))
                    End If
            End Select
            ' Raised for each tool that reaches this point, including Move, Hand and the selection
            ' tools.
            RaiseEvent EndDraw(Me, New DrawEventArgs(CurrentTool, NPSDrawingState.End))
        Catch ex As PaintErrorException
            ' Releases the tool's graphics even if the tool failed part-way through the stroke.
            EndToolGraphics()
            RaiseEvent PaintError(Me, ex.e)
        End Try
    End Sub

    Private Sub picPaintArea_MouseEnter(sender As Object, e As EventArgs) Handles picPaintArea.MouseEnter
        ' The cursor outline is shown only while the mouse is over the paint area.
        DoCursor = True
    End Sub

    Private Sub picPaintArea_MouseLeave(sender As Object, e As EventArgs) Handles picPaintArea.MouseLeave
        DoCursor = False
        ' A full repaint removes the outline that was left at the last position.
        If ShowCursorOutline Then picPaintArea.Invalidate()
    End Sub

    Private Function GetToolUndoName() As String
        ' The undo step is named after the current tool through ScriptableTypeToText.
        Return ScriptableTypeToText(Of NPSDrawingTool)(CurrentTool)
    End Function

    Private Function ClampToDocument(r As Rectangle) As Rectangle
        ' Intersect gives an empty rectangle when there is no overlap. On a 100x100 document,
        ' (-5,-5,10,10) becomes (0,0,5,5).
        r.Intersect(New Rectangle(Point.Empty, CurrentDocument.Size))
        Return r
    End Function

    ''' <summary>
    ''' Closes the Polygon, Bézier and Clone strokes: it frees pGraphics, repaints and reports the
    ''' changed layer.
    ''' </summary>
    Private Sub EndLegacyDraw()
        If pGraphics IsNot Nothing Then pGraphics.Dispose()
        pGraphics = Nothing
        RefreshPaintArea()
        IsImageModified = True
        RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(ActiveLayer))
    End Sub

#Region "Drawing tools"

    ''' <summary>Hands the tool the colours, width and styles of the canvas and starts the stroke.</summary>
    Private Sub BeginToolDraw(lp As Point, Button As MouseButtons)
        ' Without a tool, IsMouseDown stays set, but MouseMove and MouseUp do nothing because
        ' ToolGraphics stays Nothing.
        If DrawingTool Is Nothing Then Return
        If Not PromptCanEditLayer(ActiveLayer) Then IsMouseDown = False : Return
        ToolButton = Button
        ToolIndexed = GetCurrentColorMode() = NPSLayerColorMode.Indexed
        ' The right button swaps the two colours for the whole stroke.
        Dim fore As Color = If(Button = MouseButtons.Right, PaintBackgroundColor, PaintForegroundColor)
        Dim back As Color = If(Button = MouseButtons.Right, PaintForegroundColor, PaintBackgroundColor)
        With DrawingTool
            .IndexedMode = ToolIndexed
            ' Alpha is allowed only on non-indexed layers whose transparency mode is not None.
            .AllowAlpha = Not ToolIndexed AndAlso ActiveLayer.TransparencyMode <> NPSLayerTransparencyMode.None
            .PaletteQuantizer = GetCurrentPaletteQuantizer()
            .PaletteIndex = GetCurrentPaletteIndex()
            ' The chosen colours are passed both as they are and as
            ' GetCurrentDrawingColorForPixels converts them.
            .PaintForegroundColorTrue = fore
            .PaintBackgroundColorTrue = back
            .PaintForegroundColor = GetCurrentDrawingColorForPixels(fore)
            .PaintBackgroundColor = GetCurrentDrawingColorForPixels(back)
            .TransparencyEditingMode = TransparencyEditingMode
            .ColorCompositingMode = ColorCompositingMode
            .LineWidth = LineWidth
            .DrawShape = DrawShape
            .TwoColorBorderFill = TwoColorBorderFill
            .FillStyle = FillStyle
            .PaintHatchStyle = PaintHatchStyle
            ' A new pen for each stroke, with round caps and joins so wide segments meet without
            ' gaps.
            .PrimaryPen = New Pen(.PaintForegroundColor, LineWidth)
            .PrimaryPen.StartCap = LineCap.Round
            .PrimaryPen.EndCap = LineCap.Round
            .PrimaryPen.LineJoin = LineJoin.Round
            .PrimaryPen.DashStyle = PaintDashStyle
            If PaintDashStyle = DashStyle.Custom Then
                ' An empty custom pattern falls back to solid lines.
                If _PaintDashCustomPattern.Length > 0 Then .PrimaryPen.DashPattern = _PaintDashCustomPattern Else .PrimaryPen.DashStyle = DashStyle.Solid
            End If
            .StartPosition = lp
            ' -1 marks that no previous point exists yet.
            .prevX = -1 : .prevY = -1
            .InvalidatedRectangle = Rectangle.Empty
        End With
        If TypeOf DrawingTool Is DrawingTools.Eraser Then
            ' An intensity of 0 or less means full strength, and values above 255 are capped: 0
            ' gives 255, 300 gives 255 and 128 stays 128.
            DirectCast(DrawingTool, DrawingTools.Eraser).EraserIntensity = If(EraserIntensity <= 0, 255, Math.Min(255, EraserIntensity))
        ElseIf TypeOf DrawingTool Is DrawingTools.FilterTool Then
            DirectCast(DrawingTool, DrawingTools.FilterTool).CurFilter = CurFilter
        ElseIf TypeOf DrawingTool Is DrawingTools.Warp Then
            DirectCast(DrawingTool, DrawingTools.Warp).WarpOpacity = WarpOpacity
            DirectCast(DrawingTool, DrawingTools.Warp).WarpDirection = WarpDirection
        ElseIf TypeOf DrawingTool Is DrawingTools.Airbrush Then
            DirectCast(DrawingTool, DrawingTools.Airbrush).AirbrushShape = AirbrushShape
            DirectCast(DrawingTool, DrawingTools.Airbrush).AirbrushIntensity = AirbrushIntensity
        ElseIf TypeOf DrawingTool Is DrawingTools.Brush Then
            DirectCast(DrawingTool, DrawingTools.Brush).BrushShape = BrushShape
        ElseIf TypeOf DrawingTool Is DrawingTools.CustomBrush Then
            DirectCast(DrawingTool, DrawingTools.CustomBrush).CurCustomBrush = CurCustomBrush
            DirectCast(DrawingTool, DrawingTools.CustomBrush).CurBrushFrames = CurBrushFrames
        ElseIf TypeOf DrawingTool Is DrawingTools.TextureBrush Then
            ' Thrown before the undo step and the graphics exist, so MouseDown's handler has
            ' nothing to undo.
            If CurTextureBrushImage Is Nothing Then Throw New PaintErrorException(New PaintErrorEventArgs(NPSPaintError.NoTexture, ""))
            DirectCast(DrawingTool, DrawingTools.TextureBrush).CurTextureBrush = CurTextureBrush
            DirectCast(DrawingTool, DrawingTools.TextureBrush).CurTextureBrushImage = CurTextureBrushImage
        End If
        ' Full hands over the layer bitmap itself. ReadOnlyCopy gives a separate bitmap that keeps
        ' the pixels as they were at the start of the stroke while the tool draws on the layer.
        Select Case DrawingTool.RequestedFullImageAccess()
            Case NPSObjectAccess.Full
                DrawingTool.FullImage = ActiveLayer.ImageData
            Case NPSObjectAccess.ReadOnlyCopy
                DrawingTool.FullImage = New Bitmap(ActiveLayer.ImageData)
            Case Else
                DrawingTool.FullImage = Nothing
        End Select
        ' Taken after setup and before the first pixel is drawn, so the step holds the layer as it
        ' was before the stroke.
        SetUndoStep(GetToolUndoName())
        ToolGraphics = Graphics.FromImage(ActiveLayer.ImageData)
        ' The canvas setting is cast straight to the GDI+ CompositingMode.
        ToolGraphics.CompositingMode = CType(ColorCompositingMode, CompositingMode)
        ToolGraphics.SmoothingMode = If(SmoothDrawing AndAlso Not ToolIndexed, SmoothingMode.AntiAlias, SmoothingMode.None)
        ' Nearest-neighbour keeps drawn images from being blended between pixels on indexed
        ' layers.
        If ToolIndexed Then ToolGraphics.InterpolationMode = InterpolationMode.NearestNeighbor
        SetToolSourceImage(lp)
        IsDrawing = True
        DrawingTool.BeginDraw(ToolGraphics, lp.X, lp.Y)
        ToolPrev = lp
        ' The first stamp is painted at once, before any move.
        InvalidateLayerRect(DrawingTool.InvalidatedRectangle)
    End Sub

    ''' <summary>
    ''' The part of the layer around the cursor that the tool asks for. Its rectangle holds the
    ''' left, top, right and bottom offsets from the cursor (right and bottom exclusive).
    ''' </summary>
    Private Sub SetToolSourceImage(lp As Point)
        If DrawingTool Is Nothing Then Return
        ' An all-zero rectangle means the tool asks for no tile: the tile is dropped and the clip
        ' removed.
        Dim r As Rectangle = DrawingTool.RequestedSourceImageBounds()
        If r.X = 0 AndAlso r.Y = 0 AndAlso r.Width = 0 AndAlso r.Height = 0 Then
            DrawingTool.SourceImage = Nothing
            If ToolGraphics IsNot Nothing Then ToolGraphics.ResetClip()
            Return
        End If
        ' The offsets are read as left, top, right and bottom. Offsets (-4,-4,5,5) at lp (10,10)
        ' give the 9x9 area from (6,6) to (15,15).
        Dim src As Rectangle = Rectangle.FromLTRB(lp.X + r.X, lp.Y + r.Y, lp.X + r.Width, lp.Y + r.Height)
        ' Each side is at least LineWidth, grown from the left and top edge: a width of 2 with
        ' LineWidth 5 becomes 5.
        If src.Width < DrawingTool.LineWidth Then src.Width = DrawingTool.LineWidth
        If src.Height < DrawingTool.LineWidth Then src.Height = DrawingTool.LineWidth
        DrawingTool.SourceImage = ClipImage(ActiveLayer.ImageData, src)
        ' A tool that works on a tile draws only within it. The clip also keeps libgdiplus from
        ' clearing the rest of the layer when the tile is drawn back in SourceCopy mode. A custom
        ' brush stamps its whole image (of any size) over the layer, so it is not clipped.
        If ToolGraphics IsNot Nothing AndAlso Not TypeOf DrawingTool Is DrawingTools.CustomBrush Then ToolGraphics.SetClip(src)
    End Sub

    ''' <summary>
    ''' Frees the stroke's graphics and the tool's preview image, and drops its references to the
    ''' layer and tile images between strokes.
    ''' </summary>
    Private Sub EndToolGraphics()
        IsDrawing = False
        If ToolGraphics IsNot Nothing Then ToolGraphics.Dispose()
        ToolGraphics = Nothing
        If DrawingTool IsNot Nothing Then
            If DrawingTool.PreviewImage IsNot Nothing Then DrawingTool.PreviewImage.Dispose()
            DrawingTool.PreviewImage = Nothing
            DrawingTool.FullImage = Nothing
            DrawingTool.SourceImage = Nothing
        End If
    End Sub

    ''' <summary>Indexed layers keep alpha 255 everywhere; tools may have blended it.</summary>
    Private Sub RestoreIndexedAlpha()
        ' ImgFmt.ALPHA is the alpha offset within each 4-byte pixel, so stepping by 4 writes only
        ' alpha bytes.
        Dim px() As Byte = ActiveLayer.ImageDataPixels
        For i = ImgFmt.ALPHA To px.Length - 1 Step 4
            px(i) = 255
        Next
    End Sub

#End Region

#Region "Canvas tools"

    ''' <summary>
    ''' Eyedropper: the colour under the cursor from the scope (active layer, all layers or the
    ''' screen). Preview only reports it; otherwise it becomes the foreground (or background) colour.
    ''' </summary>
    Private Sub PickColor(p As Point, Background As Boolean, Preview As Boolean)
        ' Stays Color.Empty only if the scope's branch sets nothing, which the early returns avoid
        ' by leaving without a result.
        Dim c As Color = Color.Empty
        Select Case EyedropperScope
            Case NPSEyedropperScope.Screen
                ' Samples the screen at Cursor.Position rather than p, so it reads whatever is
                ' shown there, even outside the image.
                Using b As New Bitmap(1, 1)
                    Using g As Graphics = Graphics.FromImage(b)
                        g.CopyFromScreen(Cursor.Position, Point.Empty, New Size(1, 1))
                    End Using
                    c = b.GetPixel(0, 0)
                End Using
            Case NPSEyedropperScope.AllLayers
                ' Outside the document there is nothing to flatten, and no colour is set.
                If Not New Rectangle(Point.Empty, CurrentDocument.Size).Contains(p) Then Return
                ' Only the single pixel is flattened.
                Using b As Bitmap = CurrentDocument.GetFlattenedImage(New Rectangle(p, New Size(1, 1)))
                    c = b.GetPixel(0, 0)
                End Using
            Case Else
                Dim lp As Point = ToLayerPoint(p)
                If lp.X < 0 OrElse lp.Y < 0 OrElse lp.X >= ActiveLayer.Size.Width OrElse lp.Y >= ActiveLayer.Size.Height Then Return
                c = ActiveLayer.ImageDataFast.GetPixel(lp.X, lp.Y)
                ' On indexed layers the blue byte is read as a palette index. It is used only when
                ' it lies within the palette, which is taken from the current quantizer before the
                ' layer's own.
                If ActiveLayer.ColorMode = NPSLayerColorMode.Indexed Then
                    Dim pal = If(GetCurrentPaletteQuantizer() IsNot Nothing, GetCurrentPaletteQuantizer().Palette, ActiveLayer.Palette)
                    If pal IsNot Nothing AndAlso c.B < pal.Count Then c = pal(c.B)
                End If
        End Select
        If Preview Then
            RaiseEvent PaintColorPreview(Me, New ColorChangeEventArgs(c, Background, True))
        Else
            SetPaintColor(c, Background)
        End If
    End Sub

    ''' <summary>Bucket fill at a document point with the fill options of the canvas; one undo step.</summary>
    Private Sub FillAt(p As Point, Background As Boolean)
        ' A refused edit ends the fill silently; a point outside the layer is reported.
        If Not PromptCanEditLayer(ActiveLayer) Then Return
        Dim lp As Point = ToLayerPoint(p)
        If lp.X < 0 OrElse lp.Y < 0 OrElse lp.X >= ActiveLayer.Size.Width OrElse lp.Y >= ActiveLayer.Size.Height Then
            RaiseEvent PaintError(Me, New PaintErrorEventArgs(NPSPaintError.OutsideLayerBounds, ""))
            Return
        End If
        Dim fb As FastBitmap = ActiveLayer.ImageDataFast
        ' The fill compares and writes the buffer's own bytes (premultiplied on Mono).
        Dim oldColor As Color = FastBitmap.GetPixelFromArrayIndex(fb.Pixels, FastBitmap.GetPixelIndex(lp.X, lp.Y, fb))
        Dim newColor As Color = GetCurrentDrawingColorForPixels(If(Background, PaintBackgroundColor, PaintForegroundColor))
        ' The new colour is premultiplied as well, so it matches the bytes the fill compares and
        ' writes.
        If fb.IsPremultiplied Then newColor = FastBitmap.Premultiply(newColor)
        ' One undo step before any pixel changes.
        SetUndoStep("Fill")
        BucketFill(fb, Nothing, lp.X, lp.Y, oldColor, newColor, BucketFillMode, CByte(BucketFillDirections), BucketFillTolerance, Color.Empty, BucketFillTransparencyAware)
        RefreshPaintArea()
        IsImageModified = True
        RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(ActiveLayer))
    End Sub

    ''' <summary>
    ''' Magic wand: the pixels the fill would reach (same mode, directions and tolerance options)
    ''' become a selection with that shape.
    ''' </summary>
    Private Sub MagicWandSelect(p As Point)
        Dim lp As Point = ToLayerPoint(p)
        If lp.X < 0 OrElse lp.Y < 0 OrElse lp.X >= ActiveLayer.Size.Width OrElse lp.Y >= ActiveLayer.Size.Height Then
            RaiseEvent PaintError(Me, New PaintErrorEventArgs(NPSPaintError.OutsideLayerBounds, ""))
            Return
        End If
        ' The mask is in layer pixels and uses the magic wand's own mode, directions, tolerance
        ' and transparency options.
        Dim mask As FastBitmap = GetFillMask(ActiveLayer.ImageDataFast, lp, MagicWandFillMode, MagicWandFillDirections, MagicWandTolerance, MagicWandTransparencyAware)
        ' GetContentBounds against Color.Black gives the area passed on; zero width or height is
        ' reported as too few pixels.
        Dim bounds As Rectangle = GetContentBounds(mask.ImageData, Color.Black)
        If bounds.Width = 0 OrElse bounds.Height = 0 Then
            RaiseEvent PaintError(Me, New PaintErrorEventArgs(NPSPaintError.NotEnoughPixelsSelected, ""))
            Return
        End If
        ' The mask is cut to the bounds so it lines up with the selection rectangle.
        Dim selMask As New FastBitmap(ClipImage(mask.ImageData, bounds))
        SelectionPoints.Clear()
        ' The layer offset moves the bounds into document pixels: bounds at (3,4) on a layer at
        ' (10,10) select from (13,14).
        MakeSelection(bounds.X + ActiveLayer.Location.X, bounds.Y + ActiveLayer.Location.Y, bounds.Width, bounds.Height, Nothing, False, False, selMask)
    End Sub

    ''' <summary>
    ''' White where a fill from Start would reach, black elsewhere. Two fills with different
    ''' marker colours tell filled pixels from pixels that already had the marker colour.
    ''' </summary>
    Private Function GetFillMask(Source As FastBitmap, Start As Point, Mode As NPSFillMode, Directions As Integer, Tolerance As Integer, AlphaAware As Boolean) As FastBitmap
        Dim oldColor As Color = FastBitmap.GetPixelFromArrayIndex(Source.Pixels, FastBitmap.GetPixelIndex(Start.X, Start.Y, Source))
        ' A pixel already equal to one marker before the fill keeps it only in that copy. Only a
        ' reached pixel holds m1 in the first copy and m2 in the second.
        Dim m1 As Color = Color.FromArgb(1, 2, 3, 4), m2 As Color = Color.FromArgb(5, 6, 7, 8)
        ' Both fills run on copies, so the layer is not changed.
        Dim a As New FastBitmap(New Bitmap(Source.ImageData))
        Dim b As New FastBitmap(New Bitmap(Source.ImageData))
        BucketFill(a, Nothing, Start.X, Start.Y, oldColor, m1, Mode, CByte(Directions), Tolerance, Color.Empty, AlphaAware)
        BucketFill(b, Nothing, Start.X, Start.Y, oldColor, m2, Mode, CByte(Directions), Tolerance, Color.Empty, AlphaAware)
        Dim mask As New FastBitmap(Source.Width, Source.Height)
        ' Each 4-byte pixel is read as one Int32 and compared with the marker's ToArgb value.
        Dim k1 As Integer = m1.ToArgb(), k2 As Integer = m2.ToArgb()
        ' The mask has the source's size, so index i is the same pixel in all three buffers.
        For i = 0 To mask.Pixels.Length - 4 Step 4
            Dim hit As Boolean = BitConverter.ToInt32(a.Pixels, i) = k1 AndAlso BitConverter.ToInt32(b.Pixels, i) = k2
            Dim v As Byte = If(hit, CByte(255), CByte(0))
            mask.Pixels(i + ImgFmt.BLUE) = v : mask.Pixels(i + ImgFmt.GREEN) = v : mask.Pixels(i + ImgFmt.RED) = v
            ' The mask is opaque everywhere; only the colour bytes carry the shape.
            mask.Pixels(i + ImgFmt.ALPHA) = 255
        Next
        Return mask
    End Function

    ''' <summary>A selection shaped by the polygon through Points (document pixels).</summary>
    Private Sub MakeFreeformSelection(Points As List(Of Point))
        ' Fewer than three points enclose no area. The repaint removes the outline drawn during
        ' the drag.
        If Points.Count < 3 Then
            RaiseEvent PaintError(Me, New PaintErrorEventArgs(NPSPaintError.NotEnoughPixelsSelected, ""))
            RefreshPaintArea()
            Return
        End If
        Dim minX = Points.Min(Function(q) q.X), minY = Points.Min(Function(q) q.Y)
        Dim maxX = Points.Max(Function(q) q.X), maxY = Points.Max(Function(q) q.Y)
        ' The +1 makes the rightmost and lowest points part of the bounds: x from 2 to 5 gives
        ' width 4.
        Dim bounds As Rectangle = ClampToDocument(Rectangle.FromLTRB(minX, minY, maxX + 1, maxY + 1))
        If bounds.Width < 1 OrElse bounds.Height < 1 Then
            RaiseEvent PaintError(Me, New PaintErrorEventArgs(NPSPaintError.NotEnoughPixelsSelected, ""))
            RefreshPaintArea()
            Return
        End If
        ' The points are moved to be relative to the bounds, to match the mask's origin.
        Dim rel As Point() = Points.Select(Function(q) New Point(q.X - bounds.X, q.Y - bounds.Y)).ToArray()
        Dim mask As New FastBitmap(bounds.Width, bounds.Height)
        Using g As Graphics = Graphics.FromImage(mask.ImageData)
            g.Clear(Color.Black)
            g.FillPolygon(Brushes.White, rel)
            ' The outline is drawn as well as the fill, so pixels on the edge belong to the
            ' selection.
            g.DrawPolygon(Pens.White, rel)
        End Using
        MakeSelection(bounds.X, bounds.Y, bounds.Width, bounds.Height, Nothing, False, False, mask)
        SelectionPoints.Clear()
        ' The relative outline replaces whatever SelectionPoints held after MakeSelection.
        SelectionPoints.AddRange(rel)
        picSelection.Refresh()
    End Sub

#End Region

#Region "Resize grips"

    Private Sub presize_MouseDown(sender As Object, e As MouseEventArgs) Handles presizeE.MouseDown, presizeS.MouseDown, presizeSE.MouseDown
        ' Only the left button starts a resize, and only when the document may be edited.
        If CurrentDocument Is Nothing OrElse e.Button <> MouseButtons.Left Then Return
        If Not PromptCanEditDocument() Then Return
        IsResizing = True
        ResizeStartSize = CurrentDocument.Size
        ResizeNewSize = ResizeStartSize
        ' Screen coordinates, because the grips move with the canvas as it is resized.
        ResizeStartMouse = Cursor.Position
    End Sub

    Private Sub presize_MouseMove(sender As Object, e As MouseEventArgs) Handles presizeE.MouseMove, presizeS.MouseMove, presizeSE.MouseMove
        If Not IsResizing Then Return
        Dim c As Point = Cursor.Position
        Dim w As Integer = ResizeStartSize.Width, h As Integer = ResizeStartSize.Height
        ' The E grip changes width, S changes height and SE changes both. The screen drag is
        ' divided by the zoom and kept at least 1: 200 wide, dragged 50 pixels at zoom 2, gives
        ' 225.
        If sender Is presizeE OrElse sender Is presizeSE Then w = Math.Max(1, ResizeStartSize.Width + CInt((c.X - ResizeStartMouse.X) / ZoomLevel))
        If sender Is presizeS OrElse sender Is presizeSE Then h = Math.Max(1, ResizeStartSize.Height + CInt((c.Y - ResizeStartMouse.Y) / ZoomLevel))
        ' Moves that fall within the same document pixel change nothing.
        If w = ResizeNewSize.Width AndAlso h = ResizeNewSize.Height Then Return
        ResizeNewSize = New Size(w, h)
        ' Only the canvas is fitted to the new size while dragging; the document is resized at
        ' release.
        FitCanvasToDocument(ResizeNewSize, False)
        RaiseEvent ObjectMovedResized(Me, New ObjectMovedResizedEventArgs("Canvas", Point.Empty, ResizeNewSize))
    End Sub

    Private Sub presize_MouseUp(sender As Object, e As MouseEventArgs) Handles presizeE.MouseUp, presizeS.MouseUp, presizeSE.MouseUp
        If Not IsResizing Then Return
        IsResizing = False
        ' An unchanged size only fits the canvas back to the document.
        If ResizeNewSize = ResizeStartSize Then
            FitCanvasToDocument(Nothing, False)
            Return
        End If
        ' The new area is transparent, white in Visible mode and the background colour in Keyed
        ' mode, as with the arrow keys.
        Dim fill As Color = Color.Transparent
        Select Case TransparencyEditingMode
            ' Opaque mode also fills with white.
            Case NPSTransparencyEditingMode.Visible, NPSTransparencyEditingMode.Opaque
                fill = Color.White
            Case NPSTransparencyEditingMode.Keyed
                fill = PaintBackgroundColor
        End Select
        ' Anchored top-left, so existing pixels keep their positions and new area is added right
        ' and below.
        ResizeCanvas(ResizeNewSize.Width, ResizeNewSize.Height, NPSImageUnits.Pixels, ContentAlignment.TopLeft, fill, False)
    End Sub

#End Region

End Class
