' Paints the canvas for one clip rectangle given in zoomed screen pixels. RenderPaintArea snaps
' the clip outward to whole document pixels and fills a transparency backing. It copies the active
' layer's pixels for that region into a buffer and draws any moving selection, text, tBitmap or
' tool preview onto that buffer. It then has the document flatten the region with this buffer in
' place of the active layer, and stretches the result onto the screen. Screen-space overlays
' follow: grid, selection marquee, layer outlines, ellipse marquee, Bezier handle lines and the
' brush cursor outline. Errors are reported through ShowError, and the method returns early after
' releasing the buffers it has made.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Class NPSCanvas
    Inherits System.Windows.Forms.UserControl



    ''' <summary>
    ''' ClipRectangle is in screen pixels at the current ZoomLevel. Nothing is drawn when there is
    ''' no current document.
    ''' </summary>
    Private Sub RenderPaintArea(ByVal Graphics As Graphics, ByVal ClipRectangle As Rectangle, Optional Offset As Point = Nothing)

        If Not CurrentDocument Is Nothing Then
            ' Half pixel offset puts pixel centres at half-integer positions, so nearest-neighbour
            ' scaling lines document pixel edges up with zoom block edges.
            Graphics.PixelOffsetMode = PixelOffsetMode.Half

            Dim ClipRectangleF As RectangleF = Nothing
            Dim PaddedClipRectangle As RectangleF = Nothing

            ClipRectangleF = ClipRectangle
            PaddedClipRectangle = ClipRectangle

            ' Snap the clip outward to whole document pixels so each document pixel fills a full
            ' zoom block. At ZoomLevel 4, a clip of X=8, Width=6 gives document X=2,
            ' Width=ceiling(14/4)-2=2, and ClipRectangleF becomes X=8, Width=8.
            PaddedClipRectangle.X = Math.Floor(PaddedClipRectangle.X / ZoomLevel)
            PaddedClipRectangle.Y = Math.Floor(PaddedClipRectangle.Y / ZoomLevel)
            PaddedClipRectangle.Width = Math.Ceiling((ClipRectangleF.X + ClipRectangleF.Width) / ZoomLevel) - PaddedClipRectangle.X
            PaddedClipRectangle.Height = Math.Ceiling((ClipRectangleF.Y + ClipRectangleF.Height) / ZoomLevel) - PaddedClipRectangle.Y
            ' Converting the snapped region back to screen units gives the rectangle the flattened
            ' image is later stretched into, so it can be larger than the clip that was asked for.
            ClipRectangleF.X = PaddedClipRectangle.X * ZoomLevel
            ClipRectangleF.Y = PaddedClipRectangle.Y * ZoomLevel
            ClipRectangleF.Width = PaddedClipRectangle.Width * ZoomLevel
            ClipRectangleF.Height = PaddedClipRectangle.Height * ZoomLevel
            ' An empty clip gives a zero-sized region and a zero-sized buffer below, so the paint
            ' stops before anything is drawn.
            If PaddedClipRectangle.Width = 0 OrElse PaddedClipRectangle.Height = 0 Then Exit Sub
            ' Built from the panel's scroll offset minus presizeNW's size, clamped at zero, with
            ' the panel's client size as width and height.
            Dim presizeClipRect As New Rectangle(Math.Max(0 - PaintAreaPanel.AutoScrollPosition.X - presizeNW.Width, 0), Math.Max(0 - PaintAreaPanel.AutoScrollPosition.Y - presizeNW.Height, 0), PaintAreaPanel.ClientRectangle.Width, PaintAreaPanel.ClientRectangle.Height)

            ' Below zoom 1 the flattened image is shrunk with bicubic smoothing. At 1 or more,
            ' nearest neighbour keeps each document pixel a hard-edged square.
            Graphics.InterpolationMode = CType(IIf(ZoomLevel < 1, InterpolationMode.HighQualityBicubic, InterpolationMode.NearestNeighbor), InterpolationMode)

            Dim backtexture As Bitmap
            ' Only the White mode creates a new bitmap here, so the Finally disposes the tile only
            ' in that mode and leaves the resource bitmaps alone. Unknown modes fall back to the
            ' light checker.
            Select Case TransBackMode
                Case mdlGraphics.NPSTransparencyBackgroundMode.White
                    backtexture = New Bitmap(1, 1)
                    backtexture.SetPixel(0, 0, Color.White)
                Case mdlGraphics.NPSTransparencyBackgroundMode.LightChecker
                    backtexture = My.Resources.transparency_back
                Case mdlGraphics.NPSTransparencyBackgroundMode.DarkChecker
                    backtexture = My.Resources.transparency_back_dark
                Case Else
                    backtexture = My.Resources.transparency_back
            End Select
            Try
                ' Any transparency in TransparentBackgroundColor selects the tiled backing. Only a
                ' fully opaque colour is painted as a solid fill.
                If TransparentBackgroundColor.A <> 255 Then
                    Using texBrush As New TextureBrush(backtexture)
                        Graphics.FillRectangle(texBrush, ClipRectangleF.X, ClipRectangleF.Y, ClipRectangleF.Width, ClipRectangleF.Height)
                    End Using
                Else
                    Using backBrush As New SolidBrush(TransparentBackgroundColor)
                        Graphics.FillRectangle(backBrush, ClipRectangleF.X, ClipRectangleF.Y, ClipRectangleF.Width, ClipRectangleF.Height)
                    End Using
                End If

                ' While resizing, strips right of and below the document are painted over.
                ' Transparent editing mode paints them white and Keyed mode uses
                ' PaintBackgroundColor; any other mode leaves them as they are.
                If IsResizing Then
                    If TransparencyEditingMode = mdlGraphics.NPSTransparencyEditingMode.Transparent Then
                        Graphics.FillRectangle(Brushes.White, CurrentDocument.Size.Width, 0, CurrentDocument.Size.Width + (picPaintArea.ClientSize.Width / ZoomLevel), picPaintArea.ClientSize.Height / ZoomLevel)
                        Graphics.FillRectangle(Brushes.White, 0, CurrentDocument.Size.Height, picPaintArea.ClientSize.Width / ZoomLevel, CurrentDocument.Size.Height + (picPaintArea.ClientSize.Height / ZoomLevel))
                    ElseIf TransparencyEditingMode = mdlGraphics.NPSTransparencyEditingMode.Keyed Then
                        Using m_SolidBrush As New SolidBrush(PaintBackgroundColor)
                            Graphics.FillRectangle(m_SolidBrush, CurrentDocument.Size.Width, 0, CurrentDocument.Size.Width + (picPaintArea.ClientSize.Width / ZoomLevel), picPaintArea.ClientSize.Height / ZoomLevel)
                            Graphics.FillRectangle(m_SolidBrush, 0, CurrentDocument.Size.Height, picPaintArea.ClientSize.Width / ZoomLevel, CurrentDocument.Size.Height + (picPaintArea.ClientSize.Height / ZoomLevel))
                        End Using
                    End If
                End If
            Catch ex As Exception
                ' A failure while painting the backing ends the whole paint. The Finally still
                ' runs first and releases the white tile.
                ShowError("picPaintArea_Paint", ex, "NPSCanvas", "Draw transparency backing", False, False)
                Exit Sub
            Finally
                If TransBackMode = mdlGraphics.NPSTransparencyBackgroundMode.White Then backtexture.Dispose()
            End Try

            ' In frame mode, everything outside the active layer's rectangle is covered with the
            ' workspace colour as four strips: left of the layer, above it, right of it starting
            ' at its top, and below it starting at its left.
            If Not CurrentDocument Is Nothing AndAlso CurrentDocument.FrameMode Then
                Using m_SolidBrush As New SolidBrush(SkinColorTable.ApplicationWorkspace)
                    Graphics.FillRectangle(m_SolidBrush, 0, 0, ActiveLayer.Location.X, CurrentDocument.Size.Height + (picPaintArea.ClientSize.Height / ZoomLevel))
                    Graphics.FillRectangle(m_SolidBrush, 0, 0, picPaintArea.ClientSize.Width / ZoomLevel, ActiveLayer.Location.Y)
                    Graphics.FillRectangle(m_SolidBrush, ActiveLayer.Size.Width + ActiveLayer.Location.X, ActiveLayer.Location.Y, CurrentDocument.Size.Width + (picPaintArea.ClientSize.Width / ZoomLevel), picPaintArea.ClientSize.Height / ZoomLevel)
                    Graphics.FillRectangle(m_SolidBrush, ActiveLayer.Location.X, ActiveLayer.Size.Height + ActiveLayer.Location.Y, picPaintArea.ClientSize.Width / ZoomLevel, CurrentDocument.Size.Height + (picPaintArea.ClientSize.Height / ZoomLevel))
                End Using
            End If

            If DebugShowInvalidatedRegions Then
                Graphics.DrawRectangle(Pens.Aquamarine, CInt(PaddedClipRectangle.X - 1), CInt(PaddedClipRectangle.Y - 1), CInt(PaddedClipRectangle.Width + 1), CInt(PaddedClipRectangle.Height + 1))
            End If

            ' Holds one pixel per document pixel of the padded region. The active layer's pixels
            ' go in first, then the previews, before the buffer is handed to the flattener.
            Dim tImage As New FastBitmap(CInt(PaddedClipRectangle.Width), CInt(PaddedClipRectangle.Height))
            Dim sMask As FastBitmap = Nothing

            If Not ActiveLayer Is Nothing Then
                Dim dData As Byte() = ActiveLayer.ImageDataPixels
                With tImage
                    Dim srcRect As New Rectangle(0, 0, ActiveLayer.Size.Width, ActiveLayer.Size.Height)
                    Dim srcPaddedRect As New Rectangle(0, 0, CInt(PaddedClipRectangle.Width), CInt(PaddedClipRectangle.Height))
                    ' Moves the padded region from document coordinates to the layer's own
                    ' coordinates. Region X=10 with the layer at X=4 starts reading at layer
                    ' column 6.
                    Dim srcClipRect As New Rectangle(CInt(PaddedClipRectangle.X - ActiveLayer.Location.X), CInt(PaddedClipRectangle.Y - ActiveLayer.Location.Y), CInt(PaddedClipRectangle.Width), CInt(PaddedClipRectangle.Height))
                    Dim dstRect As New Rectangle(0, 0, CInt(PaddedClipRectangle.Width), CInt(PaddedClipRectangle.Height))

                    ' Passes the layer's bytes and stride with the buffer's pixels and stride, so
                    ' the layer pixels inside srcClipRect land at the buffer's origin. Both sides
                    ' use Normal mode, opacity 255 and alpha-channel transparency.
                    BlendPixels(dData, .Pixels, srcRect, srcPaddedRect, srcClipRect, dstRect, New Rectangle(), ActiveLayer.ImageDataFast.Stride, .Stride, ActiveLayer.Size.Width, NPSLayerBlendingMode.Normal, 255, NPSLayerColorMode.TrueColor, Nothing, Nothing, NPSLayerTransparencyMode.AlphaChannel, Nothing, Nothing, Nothing, NPSLayerTransparencyMode.AlphaChannel, Nothing)

                    If ActiveLayer.UseMask Then
                        ' The mask is cropped to the same padded region in a buffer sized like
                        ' tImage, so it lines up pixel for pixel with the layer buffer given to
                        ' GetFlattenedImage.
                        sMask = New FastBitmap(.Width, .Height)
                        Using zGraphics As Graphics = Graphics.FromImage(sMask.ImageData)
                            zGraphics.PixelOffsetMode = PixelOffsetMode.Half
                            zGraphics.DrawImage(ActiveLayer.Mask.ImageData, New Rectangle(0, 0, CInt(PaddedClipRectangle.Width), CInt(PaddedClipRectangle.Height)), New Rectangle(CInt(PaddedClipRectangle.X - (ActiveLayer.Location.X)), CInt(PaddedClipRectangle.Y - (ActiveLayer.Location.Y)), CInt(PaddedClipRectangle.Width), CInt(PaddedClipRectangle.Height)), GraphicsUnit.Pixel)
                        End Using
                    End If

                    Using zGraphics As Graphics = Graphics.FromImage(tImage.ImageData)
                        zGraphics.PixelOffsetMode = PixelOffsetMode.Half

                        Try
                            ' Draw gizmo
                            If (SelectionMoving) Or (SelectionSizing) Then
                                Dim Bounds As Rectangle = GetSelectionBounds(True)
                                Dim ObjRect As Rectangle = GetSelectionBounds(True)
                                ObjRect.Intersect(Rectangle.Truncate(PaddedClipRectangle))
                                ObjRect.X -= Bounds.X
                                ObjRect.Y -= Bounds.Y

                                If ObjRect.Width > 0 AndAlso ObjRect.Height > 0 Then
                                    Dim Selection As Bitmap = ComposeSelection(ObjRect, SelectionSizing)
                                    With Selection
                                        ' If the selection starts inside the region, the composed
                                        ' piece is shifted by that gap. Otherwise it starts at
                                        ' buffer 0, because ObjRect already skipped the part left
                                        ' or above the region.
                                        Dim Offs As New Rectangle(CInt(Math.Max(Bounds.X - PaddedClipRectangle.X, 0)), CInt(Math.Max(Bounds.Y - PaddedClipRectangle.Y, 0)), CInt(PaddedClipRectangle.Width), CInt(PaddedClipRectangle.Height))

                                        ' Overwrite mode first clears the target area to
                                        ' transparent with SourceCopy. The selection then replaces
                                        ' the layer's pixels, transparent ones included, instead
                                        ' of blending over them.
                                        If SelectionCompositingMode = mdlGraphics.NPSCompositingMode.Overwrite Then
                                            zGraphics.CompositingMode = System.Drawing.Drawing2D.CompositingMode.SourceCopy
                                            Dim tRect As New Rectangle(Offs.X, Offs.Y, .Width, .Height)
                                            Using clearBrush As New SolidBrush(Color.Transparent)
                                                zGraphics.FillRectangle(clearBrush, tRect)
                                            End Using
                                            zGraphics.CompositingMode = CompositingMode.SourceOver
                                        End If
                                        zGraphics.DrawImage(Selection, Offs, New Rectangle(0, 0, CInt(PaddedClipRectangle.Width), CInt(PaddedClipRectangle.Height)), GraphicsUnit.Pixel)
                                        ' Resetting to SourceOver keeps the text, tBitmap and tool
                                        ' previews drawn below blending normally.
                                        zGraphics.CompositingMode = CompositingMode.SourceOver

                                        If DebugShowInvalidatedRegions Then
                                            zGraphics.DrawRectangle(Pens.Lime, Offs)
                                        End If
                                    End With
                                End If
                            End If

                            If TextMoving AndAlso Not picText.Image Is Nothing Then
                                Dim Bounds As Rectangle = GetTextToolBounds(True)
                                ' The text bounds are made relative to the padded region. Offsets
                                ' can be negative, and DrawImage simply clips what falls outside
                                ' the buffer.
                                Dim Offs As New Rectangle(CInt(Bounds.X - PaddedClipRectangle.X), CInt(Bounds.Y - PaddedClipRectangle.Y), Bounds.Width, Bounds.Height)
                                Dim ApplyText As Bitmap = CType(picText.Image, Bitmap)
                                ' In indexed colour mode the text is first quantised to the
                                ' current palette, so the preview shows the colours it will really
                                ' get.
                                If GetCurrentColorMode() = NPSLayerColorMode.Indexed Then
                                    ApplyText = ToIndexedInternal(New FastBitmap(CType(picText.Image, Bitmap)), GetCurrentPaletteQuantizer, GetCurrentPaletteIndex, True, True).ImageData
                                End If
                                zGraphics.DrawImage(ApplyText, Offs, New Rectangle(0, 0, Bounds.Width, Bounds.Height), GraphicsUnit.Pixel)
                                If DebugShowInvalidatedRegions Then
                                    zGraphics.DrawRectangle(Pens.Lime, Offs)
                                End If
                            End If
                        Catch ex As Exception
                            ShowError("picPaintArea_Paint", ex, "NPSCanvas", "Draw selection preview", False, False)
                            ' Exit Sub skips the disposals further down, so the buffers made so
                            ' far are released here before returning.
                            zGraphics.Dispose()
                            tImage.Dispose()
                            If sMask IsNot Nothing Then sMask.Dispose()
                            Exit Sub
                        End Try

                        If Not tBitmap Is Nothing Then
                            ' tBitmapX/Y are in layer coordinates. Adding the layer location and
                            ' subtracting the region origin gives buffer coordinates: layer X=4,
                            ' tBitmapX=10 and region X=12 give buffer X=2.
                            zGraphics.DrawImage(tBitmap, New Rectangle(CInt(tBitmapX + ActiveLayer.Location.X - PaddedClipRectangle.X), CInt(tBitmapY + ActiveLayer.Location.Y - PaddedClipRectangle.Y), tBitmap.Width, tBitmap.Height), 0, 0, tBitmap.Width, tBitmap.Height, GraphicsUnit.Pixel)
                        End If
                        If Not DrawingTool Is Nothing Then
                            If Not DrawingTool.PreviewImage Is Nothing Then
                                ' The tool preview position is mapped from layer coordinates to
                                ' buffer coordinates in the same way as tBitmap.
                                zGraphics.DrawImage(DrawingTool.PreviewImage, New Rectangle(CInt(DrawingTool.PreviewPosition.X + ActiveLayer.Location.X - PaddedClipRectangle.X), CInt(DrawingTool.PreviewPosition.Y + ActiveLayer.Location.Y - PaddedClipRectangle.Y), DrawingTool.PreviewImage.Width, DrawingTool.PreviewImage.Height), 0, 0, DrawingTool.PreviewImage.Width, DrawingTool.PreviewImage.Height, GraphicsUnit.Pixel)
                            End If
                        End If
                        If DebugShowInvalidatedRegions Then
                            zGraphics.DrawRectangle(Pens.Magenta, New Rectangle(0, 0, CInt(PaddedClipRectangle.Width - 1), CInt(PaddedClipRectangle.Height - 1)))
                        End If

                    End Using

                    Try
                        If PaddedClipRectangle.Width >= 1 AndAlso PaddedClipRectangle.Height >= 1 Then
                            ' Flattens all layers for the padded region. tImage, with its
                            ' previews, and sMask stand in for the active layer's own pixels and
                            ' mask, over PaintBackgroundColor. The result has one pixel per
                            ' document pixel and is stretched into ClipRectangleF with the
                            ' interpolation chosen above.
                            Dim layerImage As Bitmap = CurrentDocument.GetFlattenedImage(Rectangle.Truncate(PaddedClipRectangle), NPSDocument.NPSLayerRange.All, ActiveLayer, tImage, PaintBackgroundColor, sMask, False, Nothing)
                            Graphics.DrawImage(layerImage, ClipRectangleF, New Rectangle(0, 0, CInt(PaddedClipRectangle.Width), CInt(PaddedClipRectangle.Height)), GraphicsUnit.Pixel)
                            layerImage.Dispose()
                            layerImage = Nothing
                        End If
                    Catch ex As Exception
                        ShowError("picPaintArea_Paint", ex, "NPSCanvas", "Draw layers", False, False)
                        ' As in the preview failure path, the buffers are released here because
                        ' Exit Sub skips the cleanup that follows.
                        tImage.Dispose()
                        If sMask IsNot Nothing Then sMask.Dispose()
                        Exit Sub
                    End Try

                End With

                ' The flattened image is already on screen, so the layer buffer and mask crop are
                ' no longer needed.
                tImage.Dispose()
                tImage = Nothing

                If sMask IsNot Nothing Then
                    sMask.Dispose()
                    sMask = Nothing
                End If

                ' From here on, overlays are drawn in screen coordinates against the original,
                ' unpadded clip.
                If ShowGrid Then
                    DrawZoomGrid(ClipRectangle, Graphics)
                End If

                ' The selection marquee shows only while no selection is moving or resizing and
                ' the Ellipse tool is not active; that tool draws its own marquee further down.
                ' Polygon points take priority, then a mask bitmap, then a plain rectangle.
                If Not SelectionMoving And Not SelectionSizing Then
                    If Not CurrentTool = NPSDrawingTool.Ellipse Then
                        If Not SelectionPoints Is Nothing AndAlso SelectionPoints.Count > 0 Then
                            If Not picSelection.Visible Then
                                ' The first point is appended for a moment so the array forms a
                                ' closed loop for DrawLines. It is then removed, leaving
                                ' SelectionPoints unchanged.
                                SelectionPoints.Add(New Point(SelectionPoints(0).X, SelectionPoints(0).Y))
                                Dim sPoints As Point() = SelectionPoints.ToArray
                                SelectionPoints.RemoveAt(SelectionPoints.Count - 1)
                                Dim sTypes As Byte() = New Byte(sPoints.Length - 1) {}
                                For i As Integer = 0 To sPoints.Length - 1
                                    ' Each point is offset by StartX/StartY, kept within 1 and the
                                    ' document size by ToBounds, and then scaled to screen pixels
                                    ' by ZoomLevel.
                                    sPoints(i) = New Point(ToBounds(StartX + sPoints(i).X, 1, CurrentDocument.Size.Width) * ZoomLevel, ToBounds(StartY + sPoints(i).Y, 1, CurrentDocument.Size.Height) * ZoomLevel)
                                    sTypes(i) = 1
                                Next
                                sTypes(0) = 0
                                Using pBrush As New Pen(SelectionOutlineColor)
                                    Graphics.DrawLines(pBrush, sPoints)
                                End Using
                                Using pBrush As New SolidBrush(SelectionFillColor)
                                    Graphics.FillPolygon(pBrush, sPoints)
                                End Using
                            End If
                        ElseIf Not SelectionMask Is Nothing Then
                            If Not picSelection.Visible Then
                                ' The part of SelectionMask under the clip is scaled up with
                                ' nearest neighbour into a buffer the size of the clip.
                                ' DrawComplexOutline then traces its edge at the clip position
                                ' plus picSelection's offset.
                                Dim cx As FastBitmap = New FastBitmap(ClipRectangle.Width, ClipRectangle.Height)
                                Using xGraphics As Graphics = Graphics.FromImage(cx.ImageData)
                                    xGraphics.PixelOffsetMode = PixelOffsetMode.Half
                                    xGraphics.InterpolationMode = InterpolationMode.NearestNeighbor
                                    xGraphics.DrawImage(SelectionMask, New Rectangle(0, 0, ClipRectangle.Width, ClipRectangle.Height), New Rectangle(CInt((ClipRectangle.X / ZoomLevel)), CInt((ClipRectangle.Y / ZoomLevel)), CInt(ClipRectangle.Width / ZoomLevel), CInt(ClipRectangle.Height / ZoomLevel)), GraphicsUnit.Pixel)
                                End Using

                                DrawComplexOutline(Graphics, cx, New Point(CInt(ClipRectangle.Location.X + (picSelection.Location.X)), CInt((ClipRectangle.Location.Y + (picSelection.Location.Y)))), True, ClipRectangle)
                                cx.Dispose()
                            End If
                        ElseIf (Not DrawSelectionRect.Width = 0) And (Not DrawSelectionRect.Height = 0) And Not picText.Visible And Not picSelection.Visible And Not SelectionSizing Then
                            Using p As New Pen(SelectionOutlineColor)
                                Graphics.DrawRectangle(p, DrawSelectionRect.X, DrawSelectionRect.Y, DrawSelectionRect.Width - 1, DrawSelectionRect.Height - 1)
                            End Using
                            Using BrushXY As New SolidBrush(SelectionFillColor)
                                Graphics.FillRectangle(BrushXY, DrawSelectionRect.X, DrawSelectionRect.Y, DrawSelectionRect.Width - 1, DrawSelectionRect.Height - 1)
                            End Using
                        End If
                    End If
                End If

                ' Layers flagged with Outline always get one. Under the Move tool the active layer
                ' also gets one, unless it is already flagged, so it is never outlined twice.
                For Each lay As NPSLayer In CurrentDocument.Layers
                    If (lay.Outline) Then DrawLayerOutline(lay, Graphics, ClipRectangle)
                Next
                If CurrentTool = NPSDrawingTool.Move And Not ActiveLayer.Outline Then
                    DrawLayerOutline(ActiveLayer, Graphics, ClipRectangle)
                End If

                If CurrentTool = NPSDrawingTool.Ellipse Then
                    ' Width and Height serve as conditions, so any non-zero value, negative
                    ' included, counts as true. The marquee is drawn white and then dotted black
                    ' on top, so it stays visible on both light and dark pixels.
                    If DrawSelectionRect.Width Then
                        If DrawSelectionRect.Height Then
                            Using m_Pen As New Pen(Color.White)
                                Graphics.DrawRectangle(m_Pen, DrawSelectionRect.X, DrawSelectionRect.Y, DrawSelectionRect.Width - 1, DrawSelectionRect.Height - 1)
                                m_Pen.DashStyle = Drawing2D.DashStyle.Dot
                                m_Pen.Color = Color.Black
                                Graphics.DrawRectangle(m_Pen, DrawSelectionRect.X, DrawSelectionRect.Y, DrawSelectionRect.Width - 1, DrawSelectionRect.Height - 1)
                            End Using
                        End If
                    End If
                End If

                If BezierPlaced Then
                    ' off moves from a handle control's top-left corner to its centre: a
                    ' 9-pixel-wide handle gives 4+1=5. The lines from handle 1 to 2 and from 3 to
                    ' 4 are drawn solid white, then overdrawn black with a 4-on, 4-off dash.
                    Dim off As Single = (pBezier1.Width \ 2) + 1
                    Dim lp As New Pen(Color.Black)
                    lp.Color = Color.White
                    Graphics.DrawLine(lp, New Point(CInt(pBezier1.Left + off), CInt(pBezier1.Top + off)), New Point(CInt(pBezier2.Left + off), CInt(pBezier2.Top + off)))
                    Graphics.DrawLine(lp, New Point(CInt(pBezier3.Left + off), CInt(pBezier3.Top + off)), New Point(CInt(pBezier4.Left + off), CInt(pBezier4.Top + off)))
                    lp.Color = Color.Black
                    lp.DashPattern = New Single() {4, 4}
                    Graphics.DrawLine(lp, New Point(CInt(pBezier1.Left + off), CInt(pBezier1.Top + off)), New Point(CInt(pBezier2.Left + off), CInt(pBezier2.Top + off)))
                    Graphics.DrawLine(lp, New Point(CInt(pBezier3.Left + off), CInt(pBezier3.Top + off)), New Point(CInt(pBezier4.Left + off), CInt(pBezier4.Top + off)))
                    lp.Dispose()
                End If

                If DoCursor AndAlso ShowCursorOutline Then
                    ' The outline is centred on the cursor, and its corner is snapped by
                    ' mdlMath.SnapF with ZoomLevel as the step. With LineWidth 3 at zoom 4 it
                    ' spans 12 screen pixels, drawn as an 11-pixel shape one pixel in from the
                    ' snapped corner.
                    Dim tX As Integer = mdlMath.SnapF(CursorX - (LineWidth * ZoomLevel / 2), ZoomLevel)
                    Dim tY As Integer = mdlMath.SnapF(CursorY - (LineWidth * ZoomLevel / 2), ZoomLevel)
                    Dim rc As New Rectangle(tX + 1, tY + 1, CInt((LineWidth * ZoomLevel) - 1), CInt((LineWidth * ZoomLevel) - 1))

                    ' For the custom brush, the first frame's width and height replace LineWidth,
                    ' so the outline can be non-square.
                    If CurrentTool = NPSDrawingTool.CustomBrush And CurBrushFrames.Count > 0 Then
                        tX = mdlMath.SnapF(CursorX - (CurBrushFrames(0).Width * ZoomLevel / 2), ZoomLevel)
                        tY = mdlMath.SnapF(CursorY - (CurBrushFrames(0).Height * ZoomLevel / 2), ZoomLevel)
                        rc = New Rectangle(tX + 1, tY + 1, CInt((CurBrushFrames(0).Width * ZoomLevel) - 1), CInt((CurBrushFrames(0).Height * ZoomLevel) - 1))
                    End If

                    ' Outlines 1 pixel or smaller are skipped. A white shape is drawn with a black
                    ' one 1 pixel inside it for contrast; shapes other than Round and Square draw
                    ' nothing.
                    If rc.Width > 1 And rc.Height > 1 Then
                        Dim od As mdlPaintForm.NPSBrushOutlineShape = GetCurrentBrushOutlineShape()
                        Dim tp As New Pen(Color.White)

                        If od = mdlPaintForm.NPSBrushOutlineShape.Round Then
                            Graphics.DrawEllipse(tp, rc)
                            rc.Inflate(-1, -1)
                            tp.Color = Color.Black
                            Graphics.DrawEllipse(tp, rc)
                        ElseIf od = mdlPaintForm.NPSBrushOutlineShape.Square Then
                            Graphics.DrawRectangle(tp, rc)
                            rc.Inflate(-1, -1)
                            tp.Color = Color.Black
                            Graphics.DrawRectangle(tp, rc)
                        End If
                        tp.Dispose()
                    End If
                End If

                If DebugShowInvalidatedRegions Then
                    If Not tBitmap Is Nothing Then Graphics.DrawRectangle(Pens.Blue, tBitmapX + 1, tBitmapY + 1, tBitmap.Width - 1, tBitmap.Height - 1)
                    Graphics.DrawRectangle(rPen, ClipRectangle.X + 1, ClipRectangle.Y + 1, ClipRectangle.Width - 2, ClipRectangle.Height - 2)
                End If

                If CurrentTool = NPSDrawingTool.Zoom Then
                    If DebugShowInvalidatedRegions Then
                        Graphics.DrawRectangle(Pens.Lime, newZoom)
                        Graphics.DrawRectangle(Pens.Fuchsia, curZoom)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Without a mask, the layer's image bounds are scaled to screen and outlined white, then
    ''' dotted black, one pixel inside. With a mask, the mask's edge is traced inside the clip
    ''' instead.
    ''' </summary>
    Private Sub DrawLayerOutline(ByVal Layer As NPSLayer, ByVal Graphics As Graphics, ByVal ClipRectangle As Rectangle)
        If Not Layer.UseMask Then
            Using m_Pen As New Pen(Color.White)
                Dim cRect As New Rectangle(CInt(((Layer.Location.X * ZoomLevel)) + 1), CInt((Layer.Location.Y * ZoomLevel) + 1), CInt(((Layer.ImageData.Width * ZoomLevel) - 1)), CInt(((Layer.ImageData.Height * ZoomLevel) - 1)))
                Graphics.DrawRectangle(m_Pen, cRect)
                m_Pen.DashStyle = Drawing2D.DashStyle.Dot
                m_Pen.Color = Color.Black
                Graphics.DrawRectangle(m_Pen, cRect)
            End Using
        Else
            ' ClipRectangle is passed ByVal, so growing it by 2 pixels on each side here does not
            ' affect the caller. The margin gives the tracer mask pixels just beyond the clip, so
            ' edges lying on the border are found.
            ClipRectangle.Inflate(2, 2)
            Dim cx As FastBitmap = New FastBitmap(ClipRectangle.Width, ClipRectangle.Height)
            Using xGraphics As Graphics = Graphics.FromImage(cx.ImageData)
                xGraphics.PixelOffsetMode = PixelOffsetMode.Half
                xGraphics.InterpolationMode = InterpolationMode.NearestNeighbor
                ' Screen coordinates are divided by ZoomLevel and then offset by the layer
                ' location to read from the mask. At zoom 2, an inflated clip X of 98 with the
                ' layer at X=10 reads from mask column 39.
                xGraphics.DrawImage(Layer.Mask.ImageData, New Rectangle(0, 0, ClipRectangle.Width, ClipRectangle.Height), New Rectangle(CInt((ClipRectangle.X / ZoomLevel) - Layer.Location.X), CInt((ClipRectangle.Y / ZoomLevel) - Layer.Location.Y), CInt(ClipRectangle.Width / ZoomLevel), CInt(ClipRectangle.Height / ZoomLevel)), GraphicsUnit.Pixel)
            End Using

            ' False here, where the selection outline passes True, and the inflated clip is passed
            ' as the area to trace.
            DrawComplexOutline(Graphics, cx, New Point(ClipRectangle.X, ClipRectangle.Y), False, ClipRectangle)
            cx.Dispose()
        End If
    End Sub

End Class
