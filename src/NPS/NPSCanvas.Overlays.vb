' Drives the two floating overlays on the canvas, the selection box picSelection and the editable
' text box picText, plus clipboard copy and cut. A left-button drag on either box hides it,
' records where it was grabbed, and on each mouse move shifts the box by the pointer's travel,
' snaps it against ZoomLevel and repaints the area it left and the area it entered. Releasing the
' button shows the box again and redraws its outline and handles. Text stays live in picText:
' PromptEditText and the alignment and hint setters change TextArgs and call UpdateTextTool, and
' RasterizeText turns the rendered text into an ordinary selection.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Menu
Imports KGySoft.Drawing
Imports KGySoft.CoreLibraries
Imports NPSShared

''' <summary>
''' NPS canvas control.<br />
''' This section of the control handles overlay-specific operations.
''' </summary>
Partial Public Class NPSCanvas
    Inherits UserControl

    ' Lasso selection

    ' Text Tool

    Private Sub picSelection_MouseDown(sender As Object, e As MouseEventArgs) Handles picSelection.MouseDown
        ' Only the left button starts a drag; MouseUp still ends any drag for every button.
        If e.Button = MouseButtons.Left Then
            SelectionMoving = True
            ' The box stays hidden until MouseUp; while it is hidden, MouseMove and MouseUp take
            ' the pointer position from the cursor instead of from the event.
            picSelection.Visible = False
            starte = New MouseEventArgs(MouseButtons.Left, 1, picSelection.Left, picSelection.Top, 0)
            ' Zero-size calls clear the outline and handles so they do not trail behind the moving
            ' box.
            DrawSelectionRectangle(0, 0, 0, 0)
            DrawSelectionPoints(0, 0, 0, 0, False, False)
            ' The rectangle reaches one pixel past each edge so the outline around the box is
            ' repainted too; Update paints it at once, before the first move.
            picPaintArea.Invalidate(New Rectangle(picSelection.Left - 1, picSelection.Top - 1, picSelection.Width + 2, picSelection.Height + 2))
            picPaintArea.Update()
            ' The grab offset inside the box; MouseMove measures every later pointer position
            ' against it.
            SelectionRelX = e.X
            SelectionRelY = e.Y
        End If
    End Sub

    Private Sub picSelection_MouseMove(sender As Object, e As MouseEventArgs) Handles picSelection.MouseMove
        ' Mono reports a hidden box's mouse position in its parent's coordinates; the cursor gives
        ' the box's own.
        If Not picSelection.Visible Then
            Dim cp As Point = picSelection.PointToClient(Control.MousePosition)
            e = New MouseEventArgs(e.Button, e.Clicks, cp.X, cp.Y, e.Delta)
        End If
        If SelectionMoving Then
            ' The old area is invalidated before the box moves and the new area after it, so only
            ' those two strips are repainted.
            picPaintArea.Invalidate(New Rectangle(picSelection.Left - 1, picSelection.Top - 1, picSelection.Width + 1, picSelection.Height + 1))
            ' Example: Left 40, grabbed at X 10, pointer now at X 25 gives 40 + 25 - 10 = 55
            ' before Snap. Since the box follows the pointer, e.X keeps returning near the grab
            ' offset, so the sum tracks the pointer without building up drift.
            picSelection.Left = Snap(picSelection.Left + e.X - SelectionRelX, ZoomLevel)
            picSelection.Top = Snap(picSelection.Top + e.Y - SelectionRelY, ZoomLevel)
            StartX = picSelection.Left
            StartY = picSelection.Top

            ' With DebugDisableHighPerformanceRedraw set, the partial redraw is skipped and the
            ' whole paint area is refreshed after SelectionMoved is set.
            If Not DebugDisableHighPerformanceRedraw Then
                picPaintArea.Invalidate(New Rectangle(picSelection.Left - 1, picSelection.Top - 1, picSelection.Width + 1, picSelection.Height + 1))
                picPaintArea.Update()
            End If

            SelectionMoved = True

            If DebugDisableHighPerformanceRedraw Then
                RefreshPaintArea()
            End If

            ' Listeners are told the selection's position as returned by GetSelectionBounds(True).
            RaiseEvent CursorMoved(Me, New CursorMovedEventArgs(GetSelectionBounds(True).Location))
        End If
    End Sub

    Private Sub picSelection_MouseUp(sender As Object, e As MouseEventArgs) Handles picSelection.MouseUp
        ' Mono reports a hidden box's mouse position in its parent's coordinates; the cursor gives
        ' the box's own.
        If Not picSelection.Visible Then
            Dim cp As Point = picSelection.PointToClient(Control.MousePosition)
            e = New MouseEventArgs(e.Button, e.Clicks, cp.X, cp.Y, e.Delta)
        End If
        SelectionMoving = False
        picSelection.Visible = True
        ' Outline and handles are drawn again at the final position, and the area is repainted one
        ' pixel wider so they appear straight away.
        DrawSelectionRectangle(picSelection.Left, picSelection.Top, picSelection.Width, picSelection.Height)
        DrawSelectionPoints(picSelection.Left, picSelection.Top, picSelection.Width, picSelection.Height, True, True)
        picPaintArea.Invalidate(New Rectangle(picSelection.Left - 1, picSelection.Top - 1, picSelection.Width + 2, picSelection.Height + 2))
        picPaintArea.Update()

        ' Raised on every mouse up over the selection, even when the box did not move.
        RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(ActiveLayer))
    End Sub

    Private Sub picSelection_VisibleChanged(sender As Object, e As EventArgs) Handles picSelection.VisibleChanged
        Dim _SelectionMoving = SelectionMoving
    End Sub

    ''' <summary>
    ''' Each call restarts tmrSelection; the handles are hidden on the first call and come back only
    ''' once the calls stop for a whole timer interval.
    ''' </summary>
    Private Sub DelaySelectionOutline()
        If HideSelectionOutline Then
            tmrSelection.Stop()
            tmrSelection.Start()
        Else
            SetSelectionPointVisibility(False)
            HideSelectionOutline = True
            tmrSelection.Start()
        End If
    End Sub

    Private Sub tmrSelection_Tick(sender As Object, e As EventArgs) Handles tmrSelection.Tick
        ' Stopping first makes the timer fire once per DelaySelectionOutline burst.
        tmrSelection.Stop()
        HideSelectionOutline = False
        ' Handles are shown again only while the selection holds an image.
        If picSelection.Image IsNot Nothing Then
            SetSelectionPointVisibility(True)
            picSelection.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Starts a drag in the same way as the selection box, using the same SelectionRelX and
    ''' SelectionRelY offsets; a right-click opens the text editor instead.
    ''' </summary>
    Private Sub picText_MouseDown(sender As Object, e As MouseEventArgs) Handles picText.MouseDown
        If e.Button = MouseButtons.Left Then
            TextMoving = True
            picText.Visible = False
            starte = New MouseEventArgs(MouseButtons.Left, 1, picText.Left, picText.Top, 0)
            DrawSelectionRectangle(0, 0, 0, 0)
            DrawSelectionPoints(0, 0, 0, 0, False, False)
            picPaintArea.Invalidate(New Rectangle(picText.Left - 1, picText.Top - 1, picText.Width + 2, picText.Height + 2))
            picPaintArea.Update()
            SelectionRelX = e.X
            SelectionRelY = e.Y

            UpdateStatus("Right-click or press F2 to edit text. Press Enter to accept.")
        ElseIf e.Button = MouseButtons.Right Then
            PromptEditText()
        End If
    End Sub

    ''' <summary>
    ''' Opens frmTextTool so that its client area lies exactly over picText, with the control panel
    ''' added below, and commits the result only on OK.
    ''' </summary>
    Public Sub PromptEditText()
        Dim ets As New frmTextTool
        ets.EditText = CurText
        ets.TextArgs = TextArgs
        ets.MaximumSize = Size
        ' The client height is the text box height plus pnlControls, so the editing area matches
        ' the box on screen.
        ets.ClientSize = New Size(picText.Width, picText.Height + ets.pnlControls.Height)
        ets.PerformLayout()
        ets.Location = picText.PointToScreen(New Point(0, 0))
        ' The window is shifted up and left by the difference between its outer size and its
        ' client size. Example: Width 316 and ClientSize.Width 300 move it 16 pixels left.
        ets.Location = New Point(ets.Location.X - (ets.Width - ets.ClientSize.Width), ets.Location.Y - (ets.Height - ets.ClientSize.Height))
        Dim CustomOwner As Control = FindForm()
        ' Keeps the dialog inside the owning form; overflow on the right or bottom moves it to the
        ' form's left or top edge rather than shifting it by the overflow.
        If ets.Left < CustomOwner.Left Then
            ets.Left = CustomOwner.Left
        End If
        If ets.Top < CustomOwner.Top Then
            ets.Top = CustomOwner.Top
        End If
        If ets.Left + ets.Width > CustomOwner.Left + CustomOwner.Width Then
            ets.Left = CustomOwner.Left
        End If
        If ets.Top + ets.Height > CustomOwner.Top + CustomOwner.Height Then
            ets.Top = CustomOwner.Top
        End If
        ' Cancel leaves CurText and TextArgs as they were. The dialog is disposed by hand because
        ' a form shown with ShowDialog is not disposed when it closes.
        If ets.ShowDialog() = DialogResult.OK Then
            CurText = ets.EditText
            TextArgs = ets.TextArgs
            UpdateTextTool()
        End If
        ets.Dispose()
    End Sub

    Private Sub picText_MouseMove(sender As Object, e As MouseEventArgs) Handles picText.MouseMove
        ' Mono reports a hidden box's mouse position in its parent's coordinates; the cursor gives
        ' the box's own.
        If Not picText.Visible Then
            Dim cp As Point = picText.PointToClient(Control.MousePosition)
            e = New MouseEventArgs(e.Button, e.Clicks, cp.X, cp.Y, e.Delta)
        End If
        If TextMoving Then
            picPaintArea.Invalidate(New Rectangle(picText.Left - 1, picText.Top - 1, picText.Width + 1, picText.Height + 1))
            picText.Left = Snap(picText.Left + e.X - SelectionRelX, ZoomLevel)
            picText.Top = Snap(picText.Top + e.Y - SelectionRelY, ZoomLevel)
            StartX = picText.Left
            StartY = picText.Top

            ' These two backgrounds depend on the pixels under the text, so the text is rendered
            ' again at every move step.
            If TextBackground = NPSTextBackground.Blur OrElse TextBackground = NPSTextBackground.AverageColor Then
                UpdateTextTool()
            End If

            picPaintArea.Invalidate(New Rectangle(picText.Left - 1, picText.Top - 1, picText.Width + 1, picText.Height + 1))
            picPaintArea.Update()
            SelectionMoved = True
            RaiseEvent CursorMoved(Me, New CursorMovedEventArgs(GetTextToolBounds(True).Location))
        End If
    End Sub

    Private Sub picText_MouseUp(sender As Object, e As MouseEventArgs) Handles picText.MouseUp
        ' Mono reports a hidden box's mouse position in its parent's coordinates; the cursor gives
        ' the box's own.
        If Not picText.Visible Then
            Dim cp As Point = picText.PointToClient(Control.MousePosition)
            e = New MouseEventArgs(e.Button, e.Clicks, cp.X, cp.Y, e.Delta)
        End If
        TextMoving = False
        picText.Visible = True
        DrawSelectionRectangle(picText.Left, picText.Top, picText.Width, picText.Height)
        DrawSelectionPoints(picText.Left, picText.Top, picText.Width, picText.Height, True, True)
        picPaintArea.Invalidate(New Rectangle(picText.Left - 1, picText.Top - 1, picText.Width + 2, picText.Height + 2))
        picPaintArea.Update()
    End Sub

    ''' <summary>
    ''' Converts the dirty area from zoomed screen pixels to image pixels, builds the active layer
    ''' with the text drawn over it at 1:1, flattens that with the other layers and scales the
    ''' result back up to the screen.
    ''' </summary>
    Private Sub picText_Paint(sender As Object, e As PaintEventArgs) Handles picText.Paint
        e.Graphics.PixelOffsetMode = PixelOffsetMode.Half
        ' Ratio between the box's size in image pixels and the bitmap's size; it is 1.0 when there
        ' is no image.
        Dim xZoom As Double = If(picText.Image Is Nothing, 1.0, picText.Width / ZoomLevel / picText.Image.Width)
        Dim yZoom As Double = If(picText.Image Is Nothing, 1.0, picText.Height / ZoomLevel / picText.Image.Height)
        Dim ZoomedClipRect = e.ClipRectangle
        Dim ClipRect = e.ClipRectangle
        ' Floor for the start and ceiling for the end widen the area to whole image pixels.
        ' Example: zoom 4, clip X 6 to Right 14 gives X 1 and Width 3, which maps back to screen X
        ' 4 and Width 12, covering 4 to 16.
        ClipRect.X = Math.Floor((ClipRect.X / ZoomLevel))
        ClipRect.Y = Math.Floor((ClipRect.Y / ZoomLevel))
        ClipRect.Width = Math.Ceiling(e.ClipRectangle.Right / ZoomLevel) - ClipRect.X
        ClipRect.Height = Math.Ceiling(e.ClipRectangle.Bottom / ZoomLevel) - ClipRect.Y

        ZoomedClipRect.X = Math.Round(ClipRect.X * ZoomLevel)
        ZoomedClipRect.Y = Math.Round(ClipRect.Y * ZoomLevel)
        ZoomedClipRect.Width = Math.Round(ClipRect.Width * ZoomLevel)
        ZoomedClipRect.Height = Math.Round(ClipRect.Height * ZoomLevel)

        ' A clip area that collapses to zero image pixels draws nothing, not even the outline.
        If Not (ClipRect.Width = 0 OrElse ClipRect.Height = 0) Then
            Dim TransBack As Bitmap
            ' The fill behind transparent pixels follows TransBackMode; White uses a single white
            ' pixel as the tile.
            Select Case TransBackMode
                Case NPSTransparencyBackgroundMode.White
                    TransBack = New Bitmap(1, 1)
                    TransBack.SetPixel(0, 0, Color.White)
                Case NPSTransparencyBackgroundMode.LightChecker
                    TransBack = My.Resources.transparency_back
                Case NPSTransparencyBackgroundMode.DarkChecker
                    TransBack = My.Resources.transparency_back_dark
                Case Else
                    TransBack = My.Resources.transparency_back
            End Select
            e.Graphics.InterpolationMode = InterpolationMode.NearestNeighbor
            If picText.Image IsNot Nothing Then
                Dim TransBackBrush As New TextureBrush(TransBack)
                ' Offsets the tile pattern by what SnapF gives for the box position and tile size,
                ' so the tiling depends on where the box sits on the canvas rather than starting
                ' at the box corner.
                TransBackBrush.TranslateTransform(SnapF(picText.Left, TransBack.Width) - picText.Left, SnapF(picText.Top, TransBack.Height) - picText.Top)
                ' An opaque TransparentBackgroundColor replaces the pattern with a solid fill.
                If TransparentBackgroundColor.A <> 255 Then
                    e.Graphics.FillRectangle(TransBackBrush, ZoomedClipRect.X, ZoomedClipRect.Y, ZoomedClipRect.Width, ZoomedClipRect.Height)
                Else
                    Using BackBrush As New SolidBrush(TransparentBackgroundColor)
                        e.Graphics.FillRectangle(BackBrush, ZoomedClipRect.X, ZoomedClipRect.Y, ZoomedClipRect.Width, ZoomedClipRect.Height)
                    End Using
                End If
                TransBackBrush.Dispose()

                Dim tba = GetTextToolBounds(False)
                ' One image pixel per clip pixel: first the active layer under the clip, then the
                ' text over it.
                Dim TextRender As New FastBitmap(ClipRect.Width, ClipRect.Height)
                Using g = Graphics.FromImage(TextRender.ImageData)
                    g.PixelOffsetMode = PixelOffsetMode.Half
                    Dim ZoomedClipRect2 As New Rectangle((ClipRect.X * ZoomLevel), (ClipRect.Y * ZoomLevel), (ClipRect.Width * ZoomLevel), (ClipRect.Height * ZoomLevel))
                    Dim RelativeClipRect As New Rectangle(New Point(0, 0), New Size(ClipRect.Width / xZoom, ClipRect.Height / yZoom))
                    Dim RelativeZoomedClipRect As New Rectangle(ClipRect.X / xZoom, ClipRect.Y / yZoom, ClipRect.Width / xZoom, ClipRect.Height / yZoom)
                    ' The source rectangle moves the clip from box-relative to layer-relative
                    ' coordinates by adding the text bounds and subtracting the layer location.
                    g.DrawImage(ActiveLayer.ImageData, New Rectangle(0, 0, ClipRect.Width, ClipRect.Height), New Rectangle(ClipRect.X - ActiveLayer.Location.X + tba.X, ClipRect.Y - ActiveLayer.Location.Y + tba.Y, ClipRect.Width, ClipRect.Height), GraphicsUnit.Pixel)
                    ' Every derived rectangle must have a positive size, otherwise the text is not
                    ' drawn onto TextRender.
                    If RelativeZoomedClipRect.Width > 0 AndAlso RelativeZoomedClipRect.Height > 0 AndAlso ZoomedClipRect2.Width > 0 AndAlso ZoomedClipRect2.Height > 0 AndAlso RelativeClipRect.Width > 0 AndAlso RelativeClipRect.Height > 0 Then
                        ' To fix subpixel disparity between picText and picPaintArea's MaketoolScreenshot rendering (which is responsible for the text
                        ' outline), render our screenshot at 1:1 resolution, using ClipRect instead of ZoomedClipRect as picText is physically an inch
                        ' different from picPaintArea's equivalent section
                        Dim curtextbmp As Bitmap = picText.Image
                        If curtextbmp IsNot Nothing Then
                            ' In indexed mode the text is quantized to the current palette first,
                            ' so the preview shows only colours the layer can hold.
                            If GetCurrentColorMode() = NPSLayerColorMode.Indexed Then
                                g.DrawImage(ToIndexedInternal(New FastBitmap(curtextbmp), GetCurrentPaletteQuantizer(), GetCurrentPaletteIndex(), True, True).ImageData, New Rectangle(0, 0, ClipRect.Width, ClipRect.Height), New Rectangle(ClipRect.X, ClipRect.Y, ClipRect.Width, ClipRect.Height), GraphicsUnit.Pixel)
                            Else
                                g.DrawImage(curtextbmp, New Rectangle(0, 0, ClipRect.Width, ClipRect.Height), New Rectangle(ClipRect.X, ClipRect.Y, ClipRect.Width, ClipRect.Height), GraphicsUnit.Pixel)
                            End If
                        End If
                    End If
                End Using
                ' The clip area in canvas coordinates, used as the region to flatten.
                Dim TextBounds As New Rectangle(ClipRect.X + tba.X, ClipRect.Y + tba.Y, ClipRect.Width, ClipRect.Height)
                Dim TextBitmap As Bitmap = CurrentDocument.GetFlattenedImage(TextBounds, NPSDocument.NPSLayerRange.All, ActiveLayer, TextRender, PaintBackgroundColor, Nothing, False, Nothing)
                ' Scaled back up to the zoomed clip rectangle using the nearest-neighbour mode set
                ' above, so image pixels stay square.
                e.Graphics.DrawImage(TextBitmap, New RectangleF(ZoomedClipRect.X, ZoomedClipRect.Y, ZoomedClipRect.Width, ZoomedClipRect.Height), New Rectangle(New Point(0, 0), ClipRect.Size), GraphicsUnit.Pixel)
                TextBitmap.Dispose()
                TextRender.Dispose()
            End If
            TransBack.Dispose()

            If ShowGrid Then
                ' Draw gridlines
                DrawZoomGrid(e.ClipRectangle, e.Graphics)
            End If

            ' The outline is drawn twice, first solid white and then black dashed four on and four
            ' off on top, so it shows on both light and dark pixels.
            Dim SelectionPen As New Pen(Color.Black) With {
                .Color = Color.White
            }
            e.Graphics.DrawRectangle(SelectionPen, 1, 1, picText.ClientRectangle.Width - 1, picText.ClientRectangle.Height - 1)
            SelectionPen.Color = Color.Black
            SelectionPen.DashPattern = {4, 4}
            e.Graphics.DrawRectangle(SelectionPen, 1, 1, picText.ClientRectangle.Width - 1, picText.ClientRectangle.Height - 1)
            SelectionPen.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Paints the whole text box in one pass, with no conversion of the clip rectangle, using the
    ''' box position divided by ZoomLevel as the source area.
    ''' </summary>
    Private Sub picText0_Paint(sender As Object, e As PaintEventArgs)
        e.Graphics.PixelOffsetMode = PixelOffsetMode.Half
        e.Graphics.InterpolationMode = InterpolationMode.NearestNeighbor
        e.Graphics.CompositingMode = CompositingMode.SourceOver
        Dim TransBack As Bitmap
        Select Case TransBackMode
            Case NPSTransparencyBackgroundMode.White
                TransBack = New Bitmap(1, 1)
                TransBack.SetPixel(0, 0, Color.White)
            Case NPSTransparencyBackgroundMode.LightChecker
                TransBack = My.Resources.transparency_back
            Case NPSTransparencyBackgroundMode.DarkChecker
                TransBack = My.Resources.transparency_back_dark
            Case Else
                TransBack = My.Resources.transparency_back
        End Select
        Dim TransBackBrush As New TextureBrush(TransBack)
        TransBackBrush.TranslateTransform(SnapF(picText.Left, TransBack.Width) - picText.Left, SnapF(picText.Top, TransBack.Height) - picText.Top)
        If TransparentBackgroundColor.A <> 255 Then
            e.Graphics.FillRectangle(TransBackBrush, e.ClipRectangle)
        Else
            Using b As New SolidBrush(TransparentBackgroundColor)
                e.Graphics.FillRectangle(b, e.ClipRectangle)
            End Using
        End If

        ' Position and size are floored to whole image pixels before the active layer is copied.
        e.Graphics.DrawImage(ActiveLayer.ImageData, New Rectangle(0, 0, picText.Width, picText.Height), New Rectangle(Math.Floor(picText.Left / ZoomLevel) - ActiveLayer.Location.X, Math.Floor(picText.Top / ZoomLevel) - ActiveLayer.Location.Y, Math.Floor(picText.Width / ZoomLevel), Math.Floor(picText.Height / ZoomLevel)), GraphicsUnit.Pixel)
        Dim tba = GetTextToolBounds(False)
        Dim TextRender As New FastBitmap(picText.Image.Width, picText.Image.Height)
        Using g = Graphics.FromImage(TextRender.ImageData)
            g.PixelOffsetMode = PixelOffsetMode.Half
            ' TextRender is sized to the text bitmap and starts from the layer pixels under the
            ' text bounds.
            g.DrawImage(ActiveLayer.ImageData, New Rectangle(0, 0, TextRender.Width, TextRender.Height), New Rectangle(tba.X - ActiveLayer.Location.X, tba.Y - ActiveLayer.Location.Y, picText.Image.Width, picText.Image.Height), GraphicsUnit.Pixel)
            If picText.Image IsNot Nothing Then
                g.DrawImage(picText.Image, New Rectangle(0, 0, picText.Width, picText.Height), New Rectangle(0, 0, picText.Image.Width, picText.Image.Height), GraphicsUnit.Pixel)
            End If
        End Using
        ' The flattened result is drawn at the text bounds and sized to TextRender.
        Dim TextBitmap As Bitmap = CurrentDocument.GetFlattenedImage(tba, NPSDocument.NPSLayerRange.All, ActiveLayer, TextRender, PaintBackgroundColor, Nothing, False, Nothing)
        e.Graphics.DrawImage(TextBitmap, tba, New Rectangle(Point.Empty, TextRender.Size), GraphicsUnit.Pixel)

        If ShowGrid Then
            ' Draw gridlines
            DrawZoomGrid(e.ClipRectangle, e.Graphics)
        End If

        Dim SelectionPen As New Pen(Color.Black) With {
            .Color = Color.White
        }
        e.Graphics.DrawRectangle(SelectionPen, 1, 1, picText.ClientRectangle.Width - 1, picText.ClientRectangle.Height - 1)
        SelectionPen.Color = Color.Black
        SelectionPen.DashPattern = {4, 4}
        e.Graphics.DrawRectangle(SelectionPen, 1, 1, picText.ClientRectangle.Width - 1, picText.ClientRectangle.Height - 1)
    End Sub

    ''' <summary>
    ''' Does nothing while CurText is empty. Otherwise it converts the box to image pixels, copies
    ''' the current paint settings into TextArgs and renders the text into picText.
    ''' </summary>
    Public Sub UpdateTextTool()
        If CurText <> "" Then
            ' The previous rendering is disposed before it is replaced.
            If picText.Image IsNot Nothing Then picText.Image.Dispose()
            ' Integer assignment rounds to the nearest value, with halves going to the even
            ' number. Example: Left 42 at zoom 4 gives 10.5, which becomes 10.
            Dim x As Integer = picText.Left / ZoomLevel
            Dim y As Integer = picText.Top / ZoomLevel
            Dim w As Integer = picText.Width / ZoomLevel
            Dim h As Integer = picText.Height / ZoomLevel
            ' Only the part of the text box that overlaps the active layer can supply background
            ' pixels.
            Dim VisRect = Rectangle.Intersect(New Rectangle(x, y, w, h), New Rectangle(ActiveLayer.Location, ActiveLayer.Size))

            TextArgs.Bounds = New Size(w, h)
            TextArgs.Color = PaintForegroundColor
            TextArgs.SecondaryColor = PaintBackgroundColor
            TextArgs.Effect = TextEffect
            TextArgs.Background = TextBackground
            TextArgs.BackgroundColor = PaintBackgroundColor
            TextArgs.DashStyle = PaintDashStyle
            TextArgs.DashCustomPattern = _PaintDashCustomPattern
            TextArgs.HatchStyle = PaintHatchStyle
            TextArgs.TwoColorBorderFill = TwoColorBorderFill
            Dim TextBgBitmap As Bitmap = Nothing
            If TextBackground = NPSTextBackground.AverageColor OrElse TextBackground = NPSTextBackground.Blur Then
                ' With no overlap, the text is rendered with no background bitmap.
                If VisRect.Width = 0 OrElse VisRect.Height = 0 Then
                    TextBgBitmap = Nothing
                Else
                    TextBgBitmap = CurrentDocument.GetFlattenedImage(VisRect, NPSDocument.NPSLayerRange.All, Nothing, Nothing, Nothing, Nothing, False, Nothing)
                    ' ClipRegion places the visible part relative to the text box. Example: box x
                    ' -5 over a layer at 0 gives VisRect.X 0 and ClipRegion X 5.
                    TextArgs.ClipRegion = New Rectangle(New Point(VisRect.X - x, VisRect.Y - y), TextBgBitmap.Size)
                End If
            End If
            picText.Image = RenderText(CurText, TextArgs, TextBgBitmap)
            picText.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Each of these setters changes one TextArgs field and renders the text again.
    ''' </summary>
    Private Sub SetTextToolHAlignment(Alignment As StringAlignment)
        TextArgs.Alignment = Alignment
        UpdateTextTool()
    End Sub

    Private Sub SetTextToolVAlignment(Alignment As StringAlignment)
        TextArgs.LineAlignment = Alignment
        UpdateTextTool()
    End Sub

    Private Sub SetTextToolRenderingHint(RenderingHint As Drawing.Text.TextRenderingHint)
        TextArgs.RenderingHint = RenderingHint
        UpdateTextTool()
    End Sub

    ''' <summary>
    ''' Ends text editing by handing the rendered bitmap to MakeSelection at the box position. The
    ''' current compositing mode is saved in ResetSelectionCompositingMode before the selection is
    ''' switched to Blend.
    ''' </summary>
    Public Sub RasterizeText()
        Dim bmp = picText.Image
        ' The bitmap is taken off picText before PlaceText runs, so it survives to become the
        ' selection image.
        picText.Image = Nothing
        PlaceText()
        ResetSelectionCompositingMode = SelectionCompositingMode
        SetSelectionCompositingMode(NPSCompositingMode.Blend)
        MakeSelection(picText.Left, picText.Top, picText.Width, picText.Height, bmp, True, False, Nothing)
    End Sub

    ''' <summary>
    ''' Returns True when no text box is showing or the user chooses to rasterize, and False when
    ''' the user cancels, so the caller can abandon the operation.
    ''' </summary>
    Public Function PromptRasterizeText() As Boolean
        If picText.Visible = False Then Return True
        Select Case MsgBoxEx("RasterizeTextWarning", "Text must be rasterized before you can apply this operation to it.", "Once text has been rasterized, it can no longer be edited." & vbCrLf & vbCrLf & "Would you like to rasterize the text now?", "", NPSDialogButtonFlags.OKCancel, NPSDialogButtonFlags.OK, NPSDialogIcon.Question, Nothing, True, False, "", "Always rasterize text without asking me", "", "", "", "&Rasterize", "", "", "", "", ParentForm)
            Case DialogResult.OK
                RasterizeText()
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Acts only while a selection is shown. With a mask, the clipboard entry also carries
    ''' SelectionMask and SelectionPoints so the selection's shape travels with it.
    ''' </summary>
    Public Sub Cut()
        If picSelection.Visible Then
            If SelectionMask IsNot Nothing Then
                NPSClipboard.SetImage(New NPSClipboardSelection(picSelection.Image, SelectionMask, SelectionPoints))
            Else
                NPSClipboard.SetImage(picSelection.Image)
            End If
            ' The bounds are read before ClearSelection so the area the selection covered can
            ' still be repainted.
            Dim SelectedRegion = New Rectangle(picSelection.Left, picSelection.Top, picSelection.Width, picSelection.Height)
            ClearSelection()
            picPaintArea.Invalidate(SelectedRegion)
        End If
    End Sub

    Public Sub Copy()
        If picSelection.Visible Then
            If SelectionMask IsNot Nothing Then
                ' The image is converted with ToNativeIndexedAuto for the current colour mode; the
                ' palette is Nothing when no quantizer is set.
                NPSClipboard.SetImage(New NPSClipboardSelection(ToNativeIndexedAuto(New FastBitmap(picSelection.Image), GetCurrentColorMode(), GetCurrentPaletteQuantizer()?.Palette), SelectionMask, SelectionPoints))
            Else
                NPSClipboard.SetImage(ToNativeIndexedAuto(New FastBitmap(picSelection.Image), GetCurrentColorMode(), GetCurrentPaletteQuantizer()?.Palette))
            End If
        End If
    End Sub

    Public Sub CopyActiveLayerToClipboard()
        ' Copies the whole active layer, converted the same way as Copy.
        NPSClipboard.SetImage(ToNativeIndexedAuto(ActiveLayer.ImageDataFast, GetCurrentColorMode(), GetCurrentPaletteQuantizer()?.Palette))
    End Sub

    ''' <summary>
    ''' Copies what is seen under the selection, or under the text box when no selection is shown:
    ''' the layers below, then the overlay image, then the layers above, all flattened.
    ''' </summary>
    Public Sub CopyMerged()
        Dim Source As PictureBox
        If picSelection.Visible Then
            Source = picSelection
        ElseIf picText.Visible Then
            Source = picText
        Else
            Exit Sub
        End If
        ' The box size is converted to image pixels. Example: 64 by 32 at zoom 4 gives a 16 by 8
        ' bitmap.
        Dim img As New Bitmap(CInt(Source.Width / ZoomLevel), CInt(Source.Height / ZoomLevel))
        Dim ScreenBounds = New Rectangle(Source.Location, Source.Size)
        ' Example: a box at 80,40 of size 64 by 32 at zoom 4 becomes bounds 20,10,16,8.
        ScreenBounds = New Rectangle(ScreenBounds.X / ZoomLevel, ScreenBounds.Y / ZoomLevel, ScreenBounds.Width / ZoomLevel, ScreenBounds.Height / ZoomLevel)
        Using g = Graphics.FromImage(img)
            Using Below = CurrentDocument.GetFlattenedImage(ScreenBounds, NPSDocument.NPSLayerRange.BelowTargetLayer, ActiveLayer, Nothing, PaintBackgroundColor, Nothing, False, Nothing)
                g.DrawImageUnscaled(Below, New Point(0, 0))
            End Using
            ' The overlay image goes between the two flattened layer ranges, taking the active
            ' layer's place in the stack.
            g.DrawImageUnscaled(Source.Image, New Point(0, 0))
            Using Above = CurrentDocument.GetFlattenedImage(ScreenBounds, NPSDocument.NPSLayerRange.AboveTargetLayer, ActiveLayer, Nothing, PaintBackgroundColor, Nothing, False, Nothing)
                g.DrawImageUnscaled(Above, New Point(0, 0))
            End Using
        End Using
        If SelectionMask IsNot Nothing Then
            NPSClipboard.SetImage(New NPSClipboardSelection(img, SelectionMask, SelectionPoints))
        Else
            NPSClipboard.SetImage(img)
        End If
    End Sub

End Class
