' Tool handlers for the polygon, text, Bézier and clone tools, plus placement of the selection
' outline and its handles. Each Draw_ method takes the same arguments. It is called once with
' BeginDraw set, then with neither flag set while dragging, then once with EndDraw set, and it
' branches on those flags. Polygon and Bézier previews are drawn into the shared tBitmap, whose
' layer position is stored in tBitmapX and tBitmapY, and the affected part of picPaintArea is
' invalidated. Text and Bézier results stay pending on screen until PlaceText or PlaceBezier
' records an undo step and draws them onto ActiveLayer.ImageData.
Imports System.Drawing.Drawing2D
Imports KGySoft.Drawing

Partial Public Class NPSCanvas
    Inherits UserControl

#Region "Paint Drawing"
    ''' <summary>
    ''' Polygon vertices are stored as offsets from the layer-relative start point (sX, sY), and the
    ''' first vertex is always the origin (0,0). Each drag call adds one vertex, grows a bounding
    ''' box and redraws the whole closed shape into a preview bitmap of that box's size. The final
    ''' shape is drawn onto pGraphics only on EndDraw.
    ''' </summary>
    Private Sub Draw_Polygon(ByVal drawX As Integer, ByVal drawY As Integer, Optional ByVal OprevX As Integer = -1, Optional ByVal OprevY As Integer = -1,
                               Optional ByVal BeginDraw As Boolean = False, Optional ByVal EndDraw As Boolean = False,
                               Optional ByVal e As MouseEventArgs = Nothing)
        ' Static locals keep the vertex list and bounding box between calls on this control, so
        ' one polygon spans the whole press, drag and release sequence.
        Static pts As New List(Of Point)
        Static PolygonBoundingBox As Rectangle
        Dim sX As Integer, sY As Integer
        Dim fillBrush As Brush
        sX = StartX - ActiveLayer.Location.X
        sY = StartY - ActiveLayer.Location.Y
        ' The fill uses the background colour. A hatched fill uses the foreground colour as its
        ' second colour only with TwoColorBorderFill; otherwise the hatch gaps stay transparent.
        ' The brush is rebuilt on every call and disposed at the end of the method.
        If PaintHatchStyle = mdlPaintForm.NPSPaintHatchStyle.None Then
            fillBrush = New SolidBrush(GetCurrentDrawingColorForPixels(PaintBackgroundColor))
        Else
            fillBrush = New HatchBrush(PaintHatchStyle, GetCurrentDrawingColorForPixels(PaintBackgroundColor), IIf(TwoColorBorderFill, GetCurrentDrawingColorForPixels(PaintForegroundColor), Color.Transparent))
        End If
        ' Starts a new polygon: only the origin vertex, and a zero-size box at the start point.
        If BeginDraw Then
            pts.Clear()
            pts.Add(New Point(0, 0))
            PolygonBoundingBox.X = sX
            PolygonBoundingBox.Y = sY
            PolygonBoundingBox.Width = 0
            PolygonBoundingBox.Height = 0
            LastInvalidatedRect = New Rectangle(0, 0, 0, 0)
        End If
        If BeginDraw = False And EndDraw = False Then
            ' The origin is appended only to close the preview, then removed after the snapshot,
            ' so the stored list keeps the real vertices only. For example, stored
            ' [(0,0),(10,0),(20,5)] gives the preview [(0,0),(10,0),(20,5),(0,0)].
            pts.Add(New Point(drawX - sX, drawY - sY))
            pts.Add(New Point(0, 0))
            Dim rpts() As Point
            rpts = pts.ToArray()
            pts.RemoveAt(pts.Count - 1)
            ' The box grows to include the point padded by half the line width. With X=100,
            ' Width=0, LineWidth 4 and drawX 90: 90-2=88 is less than 100, so Width becomes 12 and
            ' X becomes 88, leaving the right edge at 100.
            If drawX - LineWidth / 2 < PolygonBoundingBox.X Then
                PolygonBoundingBox.Width += Math.Abs(drawX - LineWidth / 2 - PolygonBoundingBox.X)
                PolygonBoundingBox.X = drawX - LineWidth / 2
            End If
            If drawY - LineWidth / 2 < PolygonBoundingBox.Y Then
                PolygonBoundingBox.Height += Math.Abs(drawY - LineWidth / 2 - PolygonBoundingBox.Y)
                PolygonBoundingBox.Y = drawY - LineWidth / 2
            End If
            ' Continuing that example, drawX 110 gives 112, which exceeds the right edge of 100,
            ' so Width grows by 12 to 24.
            If drawX + LineWidth / 2 > PolygonBoundingBox.Right Then
                PolygonBoundingBox.Width += Math.Abs(PolygonBoundingBox.Right - (drawX + LineWidth / 2))
            End If
            If drawY + LineWidth / 2 > PolygonBoundingBox.Bottom Then
                PolygonBoundingBox.Height += Math.Abs(PolygonBoundingBox.Bottom - (drawY + LineWidth / 2))
            End If
            ' Adding (sX - box.X) moves the start-relative points into preview-bitmap coordinates.
            ' Type 0 marks the path start and 1 marks a line segment.
            Dim ptypes2(0 To rpts.Length - 1) As Byte
            For i As Integer = 0 To rpts.Length - 1
                rpts(i) = New Point(rpts(i).X + (sX - PolygonBoundingBox.X), rpts(i).Y + (sY - PolygonBoundingBox.Y))
                ptypes2(i) = 1
            Next
            ptypes2(0) = 0
            ' A zero-width or zero-height box is skipped, because the Bitmap constructor rejects a
            ' size of 0.
            If Not (PolygonBoundingBox.Width < 1 Or PolygonBoundingBox.Height < 1) Then
                ' The preview bitmap is recreated on every move because the box size can change
                ' each time.
                If tGraphics IsNot Nothing Then tGraphics.Dispose()
                If tBitmap IsNot Nothing Then tBitmap.Dispose()
                tBitmap = New Bitmap(PolygonBoundingBox.Width, PolygonBoundingBox.Height)
                tGraphics = Graphics.FromImage(tBitmap)
                tGraphics.CompositingMode = ColorCompositingMode
                tBitmapX = PolygonBoundingBox.X
                tBitmapY = PolygonBoundingBox.Y
                tGraphics.Clear(Color.Transparent)
                If FillStyle = mdlPaintForm.NPSFillStyle.FillOnly Or FillStyle = mdlPaintForm.NPSFillStyle.BorderFill Then
                    Using gp As New GraphicsPath(rpts, ptypes2)
                        tGraphics.FillPath(fillBrush, gp)
                    End Using
                End If
                If FillStyle = mdlPaintForm.NPSFillStyle.BorderOnly Or FillStyle = mdlPaintForm.NPSFillStyle.BorderFill Then
                    ' The border is a wide background-colour stroke with pPen drawn on top of it.
                    Using bp As New Pen(PaintBackgroundColor, LineWidth)
                        tGraphics.DrawLines(bp, rpts)
                    End Using
                    tGraphics.DrawLines(pPen, rpts)
                End If
                If DebugDisableHighPerformanceRedraw Then
                    RefreshPaintArea()
                Else
                    ' The box is converted from layer coordinates to canvas pixels by adding the
                    ' layer location and multiplying by ZoomLevel.
                    picPaintArea.Invalidate(New Rectangle((PolygonBoundingBox.Left + ActiveLayer.Location.X) * ZoomLevel, (PolygonBoundingBox.Top + ActiveLayer.Location.Y) * ZoomLevel, PolygonBoundingBox.Width * ZoomLevel, PolygonBoundingBox.Height * ZoomLevel))
                    picPaintArea.Invalidate(PolygonBoundingBox)
                    picPaintArea.Update()
                    LastInvalidatedRect = PolygonBoundingBox
                End If
                RaiseEvent ObjectMovedResized(Me, New ObjectMovedResizedEventArgs("Polygon", PolygonBoundingBox))
            End If
        End If
        ' On release the origin is appended again to close the outline. The offsets are converted
        ' back to layer coordinates by adding (sX, sY), and the shape is drawn directly with
        ' pGraphics. After that the preview bitmap is disposed and cleared so nothing stale is
        ' shown.
        If EndDraw Then
            pts.Add(New Point(0, 0))
            Dim ptypes(0 To pts.Count - 1) As Byte
            Dim rpts() As Point
            ptypes(0) = 0
            For i As Integer = 1 To pts.Count - 1
                ptypes(i) = 1
            Next
            rpts = pts.ToArray()
            For i As Integer = 0 To rpts.Length - 1
                rpts(i) = New Point(rpts(i).X + sX, rpts(i).Y + sY)
            Next
            If FillStyle = mdlPaintForm.NPSFillStyle.FillOnly Or FillStyle = mdlPaintForm.NPSFillStyle.BorderFill Then
                Using gp As New GraphicsPath(rpts, ptypes)
                    pGraphics.FillPath(fillBrush, gp)
                End Using
            End If
            If FillStyle = mdlPaintForm.NPSFillStyle.BorderOnly Or FillStyle = mdlPaintForm.NPSFillStyle.BorderFill Then
                Using bp As New Pen(PaintBackgroundColor, LineWidth)
                    pGraphics.DrawLines(bp, rpts)
                End Using
                pGraphics.DrawLines(pPen, rpts)
            End If
            If tBitmap IsNot Nothing Then tBitmap.Dispose()
            If tGraphics IsNot Nothing Then tGraphics.Dispose()
            tBitmap = Nothing : tGraphics = Nothing
            picPaintArea.Invalidate()
        End If
        fillBrush.Dispose()
    End Sub
#End Region

#Region "Text Drawing"
    ''' <summary>
    ''' e is read before anything else, so a MouseEventArgs must be passed, and only left-button
    ''' drags do anything. The rectangle between the start and current points is clamped to the
    ''' document size, so a drag outside the canvas is cut to its edge.
    ''' </summary>
    Private Sub Draw_Text(ByVal drawX As Integer, ByVal drawY As Integer, Optional ByVal OprevX As Integer = -1, Optional ByVal OprevY As Integer = -1,
                               Optional ByVal BeginDraw As Boolean = False, Optional ByVal EndDraw As Boolean = False,
                               Optional ByVal e As MouseEventArgs = Nothing)
        If e.Button <> MouseButtons.Left Then Exit Sub
        Dim r As Rectangle = CreateRect(StartX, StartY, drawX, drawY)
        Dim rX1 = ToBounds(r.X, 0, CurrentDocument.Size.Width)
        Dim rY1 = ToBounds(r.Y, 0, CurrentDocument.Size.Height)
        Dim rX2 = ToBounds(r.X + r.Width, 0, CurrentDocument.Size.Width)
        Dim rY2 = ToBounds(r.Y + r.Height, 0, CurrentDocument.Size.Height)
        ' Any text that is still pending is committed before a new box is started.
        If BeginDraw Then
            PlaceText()
            If SelectionPoints IsNot Nothing Then SelectionPoints.Clear()
        End If
        If BeginDraw = False And EndDraw = False Then
            ' While dragging, only the outline is shown, scaled to screen pixels. Handles are
            ' positioned but kept hidden, and the previous text image is hidden.
            DrawSelectionRectangle(rX1 * ZoomLevel, rY1 * ZoomLevel, (rX2 - rX1) * ZoomLevel, (rY2 - rY1) * ZoomLevel)
            DrawSelectionPoints(rX1 * ZoomLevel, rY1 * ZoomLevel, (rX2 - rX1) * ZoomLevel, (rY2 - rY1) * ZoomLevel, False)
            picText.Visible = False
            PaintAreaPanel.Refresh()
            RaiseEvent ObjectMovedResized(Me, New ObjectMovedResizedEventArgs("Text", New Point(rX1, rY1), New Size(rX2 - rX1, rY2 - rY1)))
        End If
        If EndDraw Then
            Dim textWidth As Integer = rX2 - rX1, textHeight As Integer = rY2 - rY1
            'Exit if text box is less than 1px wide or tall
            If textWidth <= 0 Or textHeight <= 0 Then SetSelectionPointVisibility(False) : Exit Sub
            SetSelectionPointVisibility(True)
            ' picText is sized in screen pixels, so document size times ZoomLevel.
            picText.Left = rX1 * ZoomLevel
            picText.Top = rY1 * ZoomLevel
            picText.Width = textWidth * ZoomLevel
            picText.Height = textHeight * ZoomLevel
            picText.Image = tBitmap
            PromptEditText()
            'Dispose of the textbox if dialog is cancelled
            If CurText = "" Then
                DrawSelectionRectangle(0, 0, 0, 0)
                SetSelectionPointVisibility(False)
                picText.Visible = False
                RefreshPaintArea()
                Exit Sub
            End If
            'Draw text on bitmap if dialog is completed
            UpdateTextTool()
            picText.Visible = True
            picText.Refresh()
            picPaintArea.Invalidate()
            RaiseEvent ObjectCreated(Me, New ObjectMovedResizedEventArgs("Text", picText.Location, picText.Size))
        End If
    End Sub

    ''' <summary>
    ''' Commits the pending text image onto the active layer. It does nothing unless text is active
    ''' and the layer can be edited. The image position is converted back from screen pixels to
    ''' layer coordinates by dividing by ZoomLevel and subtracting the layer location.
    ''' </summary>
    Public Sub PlaceText()
        If IsTextActive = False Then Exit Sub
        If PromptCanEditLayer(ActiveLayer) = False Then Exit Sub
        If picText.Image IsNot Nothing Then
            ' The undo label keeps at most 30 characters: a 40-character text gives its first 30
            ' characters followed by "...".
            SetUndoStep("Place Text """ & Strings.Left(CurText, 30) & IIf(CurText.Length > 30, "...", "") & """")
            Using g As Graphics = Graphics.FromImage(ActiveLayer.ImageData)
                g.CompositingMode = CompositingMode.SourceOver
                Dim d As Bitmap
                ' In indexed colour mode the image is quantized to the current palette before
                ' drawing, so the layer only receives palette colours.
                If GetCurrentColorMode() = NPSLayerColorMode.Indexed Then
                    d = ToIndexedInternal(New FastBitmap(picText.Image), GetCurrentPaletteQuantizer(), GetCurrentPaletteIndex, True, True).ImageData
                Else
                    d = picText.Image
                End If
                g.DrawImage(d, picText.Left / ZoomLevel - ActiveLayer.Location.X, picText.Top / ZoomLevel - ActiveLayer.Location.Y)
            End Using
            picText.Image = Nothing
        End If
        ' The text state and selection UI are reset even when there was no image to place.
        CurText = ""
        DrawSelectionRectangle(0, 0, 0, 0)
        SetSelectionPointVisibility(False)
        picText.Visible = False
        RaiseEvent ObjectPlaced(Me, New ObjectMovedResizedEventArgs("Text", picText.Location, picText.Size))
    End Sub
#End Region

#Region "Bézier Drawing"
    ''' <summary>
    ''' Draws the pending curve onto the active layer using the points pt1 to pt4, which are in
    ''' layer coordinates. With TwoColorBorderFill, a background-colour stroke goes underneath the
    ''' foreground stroke. The foreground stroke copies pPen's start and end caps. Afterwards the
    ''' preview, the flags and the four handles are reset.
    ''' </summary>
    Public Sub PlaceBezier()
        If IsBezierActive = False Then Exit Sub
        If PromptCanEditLayer(ActiveLayer) = False Then Exit Sub
        If BezierPlaced Then
            SetUndoStep("Draw Bezier")
            Using g As Graphics = Graphics.FromImage(ActiveLayer.ImageData)
                If TwoColorBorderFill Then
                    Using bp As New Pen(GetCurrentDrawingColorForPixels(PaintBackgroundColor), LineWidth)
                        g.DrawBezier(bp, pt1, pt2, pt3, pt4)
                    End Using
                End If
                Using p As New Pen(GetCurrentDrawingColorForPixels(PaintForegroundColor), LineWidth)
                    p.StartCap = pPen.StartCap
                    p.EndCap = pPen.EndCap
                    g.DrawBezier(p, pt1, pt2, pt3, pt4)
                End Using
            End Using
            If tBitmap IsNot Nothing Then tBitmap.Dispose()
            tBitmap = Nothing
            BezierDrawing = False
            BezierPlaced = False
            pBezier1.Visible = False
            pBezier2.Visible = False
            pBezier3.Visible = False
            pBezier4.Visible = False
            RefreshPaintArea()
        End If
    End Sub

    ''' <summary>
    ''' Discards a placed curve without drawing it. It uses the same reset as PlaceBezier.
    ''' </summary>
    Public Sub ClearBezier()
        If BezierPlaced Then
            If tBitmap IsNot Nothing Then tBitmap.Dispose()
            tBitmap = Nothing
            BezierDrawing = False
            BezierPlaced = False
            pBezier1.Visible = False
            pBezier2.Visible = False
            pBezier3.Visible = False
            pBezier4.Visible = False
            RefreshPaintArea()
        End If
    End Sub

    ''' <summary>
    ''' A curve takes two gestures. The first drag (BezierPlaced False) sets the end points and
    ''' previews the curve, and its release shows the four handles and sets BezierPlaced. In the
    ''' placed state, begin and drag calls do nothing, and the next release commits the curve
    ''' through PlaceBezier.
    ''' </summary>
    Private Sub Draw_Bezier(ByVal drawX As Integer, ByVal drawY As Integer, Optional ByVal OprevX As Integer = -1, Optional ByVal OprevY As Integer = -1,
                               Optional ByVal BeginDraw As Boolean = False, Optional ByVal EndDraw As Boolean = False,
                               Optional ByVal e As MouseEventArgs = Nothing)
        Static bezierStart As Point
        Dim sX As Integer, sY As Integer, bezierX As Integer, bezierY As Integer, bezierW As Integer, bezierH As Integer
        sX = StartX - ActiveLayer.Location.X
        sY = StartY - ActiveLayer.Location.Y
        If BezierPlaced Then 'If placed (need to drag into place), end
            If EndDraw Then
                If tBitmap IsNot Nothing Then tBitmap.Dispose()
                tBitmap = Nothing : PlaceBezier() : Exit Sub
            End If
        Else
            If BeginDraw Then 'If first drag, set up
                BezierDrawing = True
                BezierPlaced = False
                pBezier1.Visible = False
                pBezier2.Visible = False
                pBezier3.Visible = False
                pBezier4.Visible = False
                pt1 = New Point(sX, sY)
                ' These initial control points are replaced on the first drag call.
                pt2 = New Point(sX, sY - 80)
                pt3 = pt1
                pt4 = pt2
                bezierStart.X = sX : bezierStart.Y = sY
                UpdateStatus("Drag to expand the curve.")
            End If
            If BeginDraw = False And EndDraw = False Then
                pt4 = New Point(drawX, drawY)
                ' Each control point is its end point moved by half of the chord vector rotated a
                ' quarter turn. For pt1=(0,0) and pt4=(100,0): pt2=(0,-50) and pt3=(100,-50), so
                ' the curve bows by half the chord length.
                pt2 = New Point(sX - (pt1.Y - pt4.Y) / 2, sY + (pt1.X - pt4.X) / 2)
                pt3 = New Point(drawX - (pt1.Y - pt4.Y) / 2, drawY + (pt1.X - pt4.X) / 2)
                ' bezierW and bezierH hold padded right and bottom edges, not sizes. For x values
                ' from 0 to 100 with LineWidth 4: bezierX=-4, bezierW=108, and the rectangle width
                ' is 112+4=116.
                bezierX = Min({pt1.X, pt2.X, pt3.X, pt4.X}) - LineWidth
                bezierY = Min({pt1.Y, pt2.Y, pt3.Y, pt4.Y}) - LineWidth
                bezierW = Max({pt1.X, pt2.X, pt3.X, pt4.X}) + LineWidth * 2
                bezierH = Max({pt1.Y, pt2.Y, pt3.Y, pt4.Y}) + LineWidth * 2
                ' The rectangle's left and top edges move back by half the line width, passed
                ' through ConditionalRound with a flag for the drag direction on that axis.
                Dim r As New Rectangle(bezierX - ConditionalRound(LineWidth / 2, sX < drawX),
                                       bezierY - ConditionalRound(LineWidth / 2, sY < drawY),
                                       Math.Abs(bezierW - bezierX) + LineWidth, Math.Abs(bezierH - bezierY) + LineWidth)
                tBitmapX = bezierX
                tBitmapY = bezierY
                If tBitmap IsNot Nothing Then tBitmap.Dispose()
                ' Width and height pass through ToBounds with a lower bound of 1 before the
                ' preview bitmap is created.
                tBitmap = New Bitmap(ToBounds(r.Width, 1, Integer.MaxValue), ToBounds(r.Height, 1, Integer.MaxValue))
                Using g As Graphics = Graphics.FromImage(tBitmap)
                    g.Clear(Color.Transparent)
                    If TwoColorBorderFill Then
                        Using p As New Pen(GetCurrentDrawingColorForPixels(PaintForegroundColor), LineWidth)
                            ' Subtracting (bezierX, bezierY) moves the curve into preview-bitmap
                            ' coordinates, matching tBitmapX and tBitmapY.
                            g.DrawBezier(p, pt1 - New Size(bezierX, bezierY), pt2 - New Size(bezierX, bezierY), pt3 - New Size(bezierX, bezierY), pt4 - New Size(bezierX, bezierY))
                        End Using
                    End If
                    Using p As New Pen(GetCurrentDrawingColorForPixels(PaintForegroundColor), LineWidth)
                        p.StartCap = pPen.StartCap
                        p.EndCap = pPen.EndCap
                        g.DrawBezier(p, pt1 - New Size(bezierX, bezierY), pt2 - New Size(bezierX, bezierY), pt3 - New Size(bezierX, bezierY), pt4 - New Size(bezierX, bezierY))
                    End Using
                End Using
                If DebugDisableHighPerformanceRedraw Then
                    RefreshPaintArea()
                Else
                    picPaintArea.Invalidate(New Rectangle((r.X + ActiveLayer.Location.X) * ZoomLevel, (r.Y + ActiveLayer.Location.Y) * ZoomLevel, r.Width * ZoomLevel, r.Height * ZoomLevel))
                    picPaintArea.Update()
                End If
            End If
            If EndDraw Then
                ' Each handle is moved back by about half its width plus one, then shifted by the
                ' layer location and scaled by ZoomLevel. For an 8-pixel handle the offset is 5
                ' document pixels before scaling.
                Dim pt1x As Integer = ((pBezier1.Width \ 2 + 1) - ActiveLayer.Location.X)
                Dim pt1y As Integer = ((pBezier1.Width \ 2 + 1) - ActiveLayer.Location.Y)
                pBezier1.Location = New Point((pt1.X - pt1x) * ZoomLevel, (pt1.Y - pt1y) * ZoomLevel)
                pBezier2.Location = New Point((pt2.X - pt1x) * ZoomLevel, (pt2.Y - pt1y) * ZoomLevel)
                pBezier3.Location = New Point((pt3.X - pt1x) * ZoomLevel, (pt3.Y - pt1y) * ZoomLevel)
                pBezier4.Location = New Point((pt4.X - pt1x) * ZoomLevel, (pt4.Y - pt1y) * ZoomLevel)

                pBezier1.Visible = True
                pBezier2.Visible = True
                pBezier3.Visible = True
                pBezier4.Visible = True
                BezierDrawing = False
                BezierPlaced = True
                UpdateStatus("Ready")
                RefreshPaintArea()
            End If
        End If
    End Sub
#End Region


#Region "Clone Tool"
    ''' <summary>
    ''' Copies pixels from a snapshot of the layer at the fixed offset (CloneSource - CloneStart).
    ''' For example, with source (10,10) and start (50,50), painting at (52,50) copies the pixel at
    ''' (12,10). Because the copy reads from the snapshot, pixels already written during the stroke
    ''' are not copied again.
    ''' </summary>
    Private Sub Draw_Clone(ByVal drawX As Integer, ByVal drawY As Integer, Optional ByVal OprevX As Integer = -1, Optional ByVal OprevY As Integer = -1,
                               Optional ByVal BeginDraw As Boolean = False, Optional ByVal EndDraw As Boolean = False,
                               Optional ByVal e As MouseEventArgs = Nothing)
        Dim sX As Integer, sY As Integer
        sX = drawX - ActiveLayer.Location.X
        sY = drawY - ActiveLayer.Location.Y
        If BeginDraw Then
            ' Pressing without a source, and without defining one, raises NoCloneSource. The
            ' stroke still continues, but nothing is copied because CloneStarted stays false.
            If Not CloneSourceDefined And Not CloneSourceDefining Then RaiseEvent PaintError(Me, New PaintErrorEventArgs(NPSPaintError.NoCloneSource, ""))
            ' The start point is fixed on the first stroke after a source is set. Later strokes
            ' keep the same offset until a new source is defined.
            If CloneSourceDefined And CloneStarted = False Then
                CloneStart = New Point(sX, sY)
                CloneStarted = True
            End If
            ' When in source-defining mode, this press sets the source and clears CloneStarted, so
            ' the next stroke sets a new start point.
            If CloneSourceDefining Then
                CloneSource = New Point(sX, sY)
                CloneSourceDefined = True : CloneSourceDefining = False : CloneStarted = False
                PaintCursor = NPSPaintCursor.Cross
                RaiseEvent CloneSourceChanged(Me, New CloneToolEventArgs(True, CloneSource))
            End If
            ' The snapshot is taken at every press and disposed on release.
            qBitmap = New Bitmap(ActiveLayer.ImageData)
        End If
        If CloneSourceDefined And CloneStarted Then
            ' The brush covers a LineWidth square around the point. For LineWidth 5 that is
            ' offsets -2 to 2. For a round shape, pixels at a squared distance below 6.25 are
            ' kept, so the corner offset (2,2), with a squared distance of 8, is skipped.
            For x As Integer = sX - LineWidth \ 2 To sX + LineWidth \ 2
                For y As Integer = sY - LineWidth \ 2 To sY + LineWidth \ 2
                    If x >= 0 AndAlso y >= 0 AndAlso x < ActiveLayer.ImageData.Width AndAlso y < ActiveLayer.ImageData.Height Then
                        Dim qx As Integer, qy As Integer
                        qx = CloneSource.X + x - CloneStart.X
                        qy = CloneSource.Y + y - CloneStart.Y
                        ' Source pixels must fall inside the layer with the outermost row and
                        ' column excluded, so strokes whose offset points outside are left
                        ' unchanged.
                        If qx > 0 And qy > 0 And qx < ActiveLayer.ImageData.Width - 1 And qy < ActiveLayer.ImageData.Height - 1 Then
                            If DrawShape = NPSDrawingShape.Square OrElse (x - sX) ^ 2 + (y - sY) ^ 2 < (LineWidth / 2) ^ 2 Then
                                ActiveLayer.ImageData.SetPixel(x, y, qBitmap.GetPixel(qx, qy))
                            End If
                        End If
                    End If
                Next
            Next
            If DebugDisableHighPerformanceRedraw Then
                picPaintArea.Invalidate()
            Else
                ' LineWidth 5 invalidates 6 px and LineWidth 4 invalidates 5 px, scaled by
                ' ZoomLevel.
                picPaintArea.Invalidate(New Rectangle((drawX - LineWidth \ 2) * ZoomLevel, (drawY - LineWidth \ 2) * ZoomLevel, (LineWidth \ 1 + 1) * ZoomLevel, (LineWidth \ 1 + 1) * ZoomLevel))
            End If
        End If
        ' The snapshot is released when the stroke ends.
        If EndDraw Then qBitmap.Dispose()
    End Sub
#End Region


#Region "Selection-Related Stuff"
    ''' <summary>
    ''' Redraws the outline around the current bounds of picSelection.
    ''' </summary>
    Private Sub DrawSelectionRectangle()
        DrawSelectionRectangle(picSelection.Left, picSelection.Top, picSelection.Width, picSelection.Height)
    End Sub

    ''' <summary>
    ''' The stored rectangle is shifted by one pixel. The invalidated area is one pixel larger on
    ''' every side, so both the old and new outline edges repaint. Update paints straight away
    ''' instead of waiting for the message queue.
    ''' </summary>
    Private Sub DrawSelectionRectangle(ByVal X As Integer, ByVal Y As Integer, ByVal Width As Integer, ByVal Height As Integer)
        DrawSelectionRect = New Rectangle(X + 1, Y + 1, Width, Height)
        picPaintArea.Invalidate(New Rectangle(X - 1, Y - 1, Width + 2, Height + 2))
        picPaintArea.Update()
    End Sub

    Private Sub DrawSelectionPoints()
        DrawSelectionPoints(picSelection.Left, picSelection.Top, picSelection.Width, picSelection.Height)
    End Sub

    ''' <summary>
    ''' Corner handles are centred on the rectangle's corners. Each edge handle is placed midway
    ''' between the two corner handles on that side. With Move False, only visibility changes.
    ''' Handles are never shown while HideSelectionOutline is set.
    ''' </summary>
    Private Sub DrawSelectionPoints(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, Optional Visible As Boolean = True, Optional Move As Boolean = True)
        If Move Then
            pselectionNW.Left = x - pselectionNW.Width \ 2
            pselectionNW.Top = y - pselectionNW.Height \ 2
            pselectionNE.Left = x + width - pselectionNE.Width \ 2
            pselectionNE.Top = y - pselectionNE.Height \ 2
            pselectionSW.Left = x - pselectionSW.Width \ 2
            pselectionSW.Top = y + height - pselectionSW.Height \ 2
            pselectionSE.Left = x + width - pselectionSE.Width \ 2
            pselectionSE.Top = y + height - pselectionSE.Height \ 2

            pselectionN.Left = (pselectionNW.Left + pselectionNE.Left) \ 2
            pselectionN.Top = pselectionNW.Top
            pselectionE.Left = pselectionNE.Left
            pselectionE.Top = (pselectionNE.Top + pselectionSE.Top) \ 2
            pselectionS.Left = (pselectionSW.Left + pselectionSE.Left) \ 2
            pselectionS.Top = pselectionSW.Top
            pselectionW.Left = pselectionNW.Left
            pselectionW.Top = (pselectionNW.Top + pselectionSW.Top) \ 2
        End If
        If HideSelectionOutline = False Then SetSelectionPointVisibility(Visible)
    End Sub
#End Region
End Class
