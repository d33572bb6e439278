' Paints the canvas's floating selection and its main paint area. picSelection_Paint turns the
' clip rectangle into image pixels and draws the active layer's pixels into a buffer, with the
' selection image composed on top. It has the document flatten every layer around that buffer,
' scales the result back up by ZoomLevel, then overlays the grid and the selection outline. The
' outline is a closed polygon from SelectionPoints, an edge trace of SelectionMask through
' DrawComplexOutline, or a dashed rectangle. picPaintArea_Paint hands its clip area to
' RenderPaintArea.
Imports System.Buffers
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Net.Sockets
Imports KGySoft.Drawing
Imports KGySoft.Drawing.Imaging


Partial Public Class NPSCanvas
    Inherits System.Windows.Forms.UserControl

#Region "Canvas Properties"
#End Region

    Private Sub picSelection_Paint(sender As Object, e As PaintEventArgs) Handles picSelection.Paint
        'DRAWS THE SELECTION OUTLINE
#Disable Warning BC42016 ' Conversão de "Double" para "Integer".
        e.Graphics.PixelOffsetMode = PixelOffsetMode.Half

        Dim SRect As Rectangle = e.ClipRectangle

        Dim sr As Rectangle = e.ClipRectangle

        ' Ratio of the displayed size, in image pixels, to the selection image's own size, so 1.0
        ' when the image is shown unscaled or absent; SRect2 and TargetValForSelMsk divide by it
        ' to reach the selection image's coordinates.
        Dim Scale_H As Double = If(picSelection.Image Is Nothing, 1.0, picSelection.Width / ZoomLevel / picSelection.Image.Width)
        Dim Scale_V As Double = If(picSelection.Image Is Nothing, 1.0, picSelection.Height / ZoomLevel / picSelection.Image.Height)

        ' Converts the clip to image pixels and pads it by ZoomLevel image pixels on every side;
        ' e.g. ZoomLevel 4, clip X 10 and width 20 gives sr.X = 2 - 4 = -2 and sr.Width = 5 + 8 =
        ' 13, so SRect becomes X -8, width 52 in screen pixels.
        sr.X = Math.Floor(sr.X / ZoomLevel) - ZoomLevel
        sr.Y = Math.Floor(sr.Y / ZoomLevel) - ZoomLevel

        sr.Width = Math.Ceiling(sr.Width / ZoomLevel) + ZoomLevel * 2
        sr.Height = Math.Ceiling(sr.Height / ZoomLevel) + ZoomLevel * 2

        DebMsg("sr = " & sr.ToString, NPSDebugMessageType.PlainText)

        SRect.X = sr.X * ZoomLevel
        SRect.Y = sr.Y * ZoomLevel
        SRect.Width = sr.Width * ZoomLevel
        SRect.Height = sr.Height * ZoomLevel

        ' Nothing to paint for an empty area; this return happens before bc is created, so nothing
        ' is left undisposed.
        If sr.Width = 0 OrElse sr.Height = 0 Then Exit Sub

        Dim bc As Bitmap

        ' Picks the tile for transparent areas; White builds a 1x1 white bitmap, and unknown modes
        ' fall back to the light checker.
        Select Case TransBackMode
            Case NPSTransparencyBackgroundMode.White
                bc = New Bitmap(1, 1)
                bc.SetPixel(0, 0, Color.White)
            Case NPSTransparencyBackgroundMode.LightChecker
                bc = My.Resources.transparency_back
            Case NPSTransparencyBackgroundMode.DarkChecker
                bc = My.Resources.transparency_back_dark
            Case Else
                bc = My.Resources.transparency_back
        End Select

        e.Graphics.InterpolationMode = InterpolationMode.NearestNeighbor

        If picSelection.Image Is Nothing = False Then
            Dim backbrush As New TextureBrush(bc)

            ' Shifts the tile origin by the gap between the control's position and SnapF of it, so
            ' the pattern is placed relative to that snapped position rather than to the control's
            ' own corner.
            backbrush.TranslateTransform(SnapF(picSelection.Left, bc.Width) - picSelection.Left, SnapF(picSelection.Top, bc.Height) - picSelection.Top)
            ' An opaque TransparentBackgroundColor replaces the checker tile with a solid fill.
            If TransparentBackgroundColor.A <> 255 Then
                e.Graphics.FillRectangle(backbrush, SRect.X, SRect.Y, SRect.Width, SRect.Height)
            Else
                Using solidBack As New SolidBrush(TransparentBackgroundColor)
                    e.Graphics.FillRectangle(solidBack, SRect.X, SRect.Y, SRect.Width, SRect.Height)
                End Using
            End If
            backbrush.Dispose()

            Dim SelBounds = GetSelectionBounds(False)

            ' Buffer in image pixels covering sr; it receives the active layer's pixels and then
            ' the selection.
            Dim sFB As New FastBitmap(sr.Width, sr.Height)

            Using sFBGraphics As Graphics = Graphics.FromImage(sFB.ImageData)
                With sFBGraphics
                    .PixelOffsetMode = Drawing2D.PixelOffsetMode.Half

                    Dim DestZoomLevRValue = New Rectangle(SRect.X, SRect.Y, SRect.Width, SRect.Height)

                    Dim TargetValForSelMsk As New Rectangle(0, 0, (sr.Width / Scale_H), (sr.Height / Scale_V))
                    Dim SRect2 As New Rectangle((sr.X / Scale_H), (sr.Y / Scale_V), (sr.Width / Scale_H), (sr.Height / Scale_V))


                    ' The source rectangle maps sr, which is relative to the selection, into layer
                    ' coordinates by adding the selection bounds and subtracting the layer's
                    ' location.
                    .DrawImage(ActiveLayer.ImageData, New Rectangle(0, 0, sr.Width, sr.Height), New Rectangle(sr.X - ActiveLayer.Location.X + SelBounds.X, sr.Y - ActiveLayer.Location.Y + SelBounds.Y, sr.Width, sr.Height), GraphicsUnit.Pixel) 'drawing the active layer's image

                    Dim SLRect As New Rectangle(0, 0, sr.Width, sr.Height)


                    ' The integer conversions can round a dimension to zero, so composing is
                    ' skipped unless every rectangle has area.
                    If SRect2.Width > 0 AndAlso SRect2.Height > 0 AndAlso DestZoomLevRValue.Width > 0 AndAlso DestZoomLevRValue.Height > 0 AndAlso TargetValForSelMsk.Width > 0 AndAlso TargetValForSelMsk.Height > 0 Then
                        'if any zero then error
                        Dim SelBit = ComposeSelection(SRect2, False)

                        ' In Overwrite mode the selection pixels, alpha included, replace the
                        ' layer pixels instead of blending; the mode is reset to SourceOver right
                        ' after.
                        If SelectionCompositingMode = NPSCompositingMode.Overwrite Then .CompositingMode = Drawing2D.CompositingMode.SourceCopy
                        If SelBit Is Nothing = False Then .DrawImage(SelBit, New Rectangle(0, 0, SLRect.Width, SLRect.Height), SLRect, GraphicsUnit.Pixel) : SelBit.Dispose() 'put the selection in its place
                        .CompositingMode = Drawing2D.CompositingMode.SourceOver

                    End If

                End With
            End Using

            Dim dRect As New Rectangle(sr.X + SelBounds.X, sr.Y + SelBounds.Y, sr.Width, sr.Height)
            ' dRect is sr moved into document coordinates; sFB is passed along with ActiveLayer
            ' and the flattened bitmap comes back at sr's size.
            Dim bmd As Bitmap = CurrentDocument.GetFlattenedImage(dRect, NPSDocument.NPSLayerRange.All, ActiveLayer, sFB, PaintBackgroundColor, Nothing, False, Nothing)

            sFB.Dispose()
            sFB = Nothing

            ' Stretches the sr-sized bitmap by ZoomLevel into SRect; nearest-neighbour
            ' interpolation keeps each image pixel a sharp block.
            e.Graphics.DrawImage(bmd, New RectangleF(SRect.X, SRect.Y, SRect.Width, SRect.Height), New Rectangle(0, 0, sr.Width, sr.Height), GraphicsUnit.Pixel)
            bmd.Dispose()

        End If
        bc.Dispose()

        If ShowGrid = True Then
            DrawZoomGrid(e.ClipRectangle, e.Graphics)
        End If


        'Draw Marching Ants
        If SelectionSizing = False And HideSelectionOutline = False Then
            If SelectionPoints.Count > 0 Then
                ' Temporarily appends the first point so DrawLines closes the polygon, then
                ' removes it so SelectionPoints is left as it was.
                SelectionPoints.Add(New Point(SelectionPoints(0).X, SelectionPoints(0).Y))
                Dim pts() As Point
                pts = SelectionPoints.ToArray
                SelectionPoints.RemoveAt(SelectionPoints.Count - 1)
                pts = TranslatePointsToOrigin(pts)

                For i As Integer = 0 To pts.Length - 1
                    ' Clamps each point into 1 to the control's width or height before scaling it
                    ' to screen pixels by ZoomLevel.
                    pts(i) = New Point(ToBounds(pts(i).X, 1, picSelection.Width) * ZoomLevel, ToBounds(pts(i).Y, 1, picSelection.Height) * ZoomLevel)
                Next

                ' A solid white line with a black 4-on, 4-off dash drawn over it gives alternating
                ' black and white ants.
                Dim p As New Pen(Color.Black)
                p.Color = Color.White
                e.Graphics.DrawLines(p, pts)
                p.Color = Color.Black
                p.DashPattern = {4, 4}
#Enable Warning BC42016 ' Conversão de "Double" para "Integer".
                e.Graphics.DrawLines(p, pts)
                p.Dispose()
            Else
                If SelectionMask Is Nothing = False Then
                    ' Builds a screen-sized copy of the clipped part of the mask, enlarged by
                    ' ZoomLevel with nearest neighbour, so the edge trace works in screen pixels.
                    Dim msk As New FastBitmap(e.ClipRectangle.Width, e.ClipRectangle.Height)

                    Using mskGraphics As Graphics = Graphics.FromImage(msk.ImageData)
                        With mskGraphics
                            .PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
                            .InterpolationMode = InterpolationMode.NearestNeighbor
                            .DrawImage(SelectionMask, New Rectangle(0, 0, e.ClipRectangle.Width, e.ClipRectangle.Height), New Rectangle(e.ClipRectangle.X / ZoomLevel, e.ClipRectangle.Y / ZoomLevel, e.ClipRectangle.Width / ZoomLevel, e.ClipRectangle.Height / ZoomLevel), GraphicsUnit.Pixel)
                        End With
                    End Using
                    DrawComplexOutline(e.Graphics, msk, e.ClipRectangle.Location, True, New Rectangle(0, 0, SelectionMask.Width, SelectionMask.Height))
                    msk.Dispose()
                Else
                    Dim p As New Pen(Color.Black)
                    p.Color = Color.White
                    ' Insets the rectangle by one pixel on each side so both strokes stay inside
                    ' the control.
                    e.Graphics.DrawRectangle(p, 1, 1, picSelection.Width - 3, picSelection.Height - 3)
                    p.Color = Color.Black
                    p.DashPattern = {4, 4}

                    e.Graphics.DrawRectangle(p, 1, 1, picSelection.Width - 3, picSelection.Height - 3)
                    p.Dispose()
                End If

#Disable Warning BC42016 ' Conversão de "Double" para "Integer".
            End If
        End If
    End Sub
#Enable Warning BC42016 ' Conversão de "Double" para "Integer".

    ''' <summary>
    ''' Marks the edge pixels of every region whose red channel is above zero, first row by row,
    ''' then column by column, painting each with a tile from the ants bitmap, or ants2 when Dash is
    ''' False. In a row reading 0,1,1,1,0 it paints index 1 when the run starts and index 3 when the
    ''' scan reaches index 4. Pixels are painted at offset plus their position, while the tile stays
    ''' anchored to g's origin.
    ''' </summary>
    Private Sub DrawComplexOutline(g As Graphics, src As FastBitmap, offset As Point, Dash As Boolean, FullDimensions As Rectangle)
        Dim BrushDash As TextureBrush

        If Dash = True Then
            Using antsBmp As Bitmap = My.Resources.ants
                BrushDash = New TextureBrush(antsBmp)
            End Using
        Else
            Using antsBmp As Bitmap = My.Resources.ants2
                BrushDash = New TextureBrush(antsBmp)
            End Using
        End If

        Dim prevState As Boolean = False
        Dim init As Boolean = False
        Dim state As Boolean

        For j = 0 To src.Height - 1
            state = False
            prevState = False
            For i = 0 To src.Width - 1
                state = src.GetPixel(i, j).R > 0
                If state = True Then
                    ' The last column is also painted, so a run reaching the right border is
                    ' closed there.
                    If state <> prevState Or (i = src.Width - 1) Then
                        g.FillRectangle(BrushDash, New Rectangle(offset.X + i, offset.Y + j, 1, 1))
                    Else
                        'ignore
                    End If
                Else
                    If state <> prevState Then
                        ' Leaving a run paints the previous pixel, which is the run's last set
                        ' pixel; prevState starts False, so index 0 never triggers this.
                        g.FillRectangle(BrushDash, New Rectangle(offset.X + (i - 1), offset.Y + j, 1, 1))
                    Else
                        'ignore
                    End If
                End If
                prevState = state
            Next
        Next
        prevState = False
        init = False

        ' The same trace down each column adds the top and bottom edges that the row pass misses
        ' on horizontal runs.
        For i = 0 To src.Width - 1
            state = False
            prevState = False
            For j = 0 To src.Height - 1
                state = src.GetPixel(i, j).R > 0
                If state = True Then
                    If state <> prevState Or j = src.Height - 1 Then
                        g.FillRectangle(BrushDash, New Rectangle(offset.X + i, offset.Y + j, 1, 1))
                    Else
                        'ignore
                    End If
                Else
                    If state <> prevState Then
                        g.FillRectangle(BrushDash, New Rectangle(offset.X + i, offset.Y + (j - 1), 1, 1))
                    Else
                        'ignore
                    End If
                End If
                prevState = state
            Next
        Next

        BrushDash.Dispose()
    End Sub

    Private Sub picPaintArea_Paint(sender As Object, e As PaintEventArgs) Handles picPaintArea.Paint
        ' The clip rectangle is widened by one pixel in width and height before rendering.
        RenderPaintArea(e.Graphics, New Rectangle(e.ClipRectangle.X, e.ClipRectangle.Y, e.ClipRectangle.Width + 1, e.ClipRectangle.Height + 1), Nothing)
    End Sub



End Class
