' Manages the canvas's rectangular selection: it lifts pixels from the active layer into the
' picSelection control, clears what it lifted from the layer, and moves, resizes and removes that
' selection. Image coordinates are turned into screen coordinates by multiplying by ZoomLevel, and
' GetSelectionBounds turns them back by dividing. The whole-layer and refine commands first place
' any current selection with PlaceSelection and then call MakeSelection again with a new
' rectangle. The moving commands go through MoveSelection(Point) for both the selection and the
' text tool. They then call the matching UpdateAfterMove method, which sets SelectionMoved and
' redraws the outline and the handles.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports Zentavia.NPS.mdlAppInfo

Partial Public Class NPSCanvas
    Inherits System.Windows.Forms.UserControl

    'Attributes

    'Tool support
    ''' <summary>Shows or hides the selection handles around the selection outline</summary>
    Private Sub SetSelectionPointVisibility(Visible As Boolean)
        ' Sets the visibility of all eight compass-point handle controls together, so a resize
        ' handle is never left showing on its own.
        pselectionE.Visible = Visible
        pselectionN.Visible = Visible
        pselectionNE.Visible = Visible
        pselectionNW.Visible = Visible
        pselectionS.Visible = Visible
        pselectionSE.Visible = Visible
        pselectionSW.Visible = Visible
        pselectionW.Visible = Visible
        If Visible = True Then
            ' The handles are brought to the front only when they are being shown, so they are
            ' drawn above picSelection and the layer surface instead of being hidden behind them.
            pselectionE.BringToFront()
            pselectionN.BringToFront()
            pselectionNE.BringToFront()
            pselectionNW.BringToFront()
            pselectionS.BringToFront()
            pselectionSW.BringToFront()
            pselectionW.BringToFront()
            pselectionSE.BringToFront()
        End If
        ' Refresh repaints each handle right away, so a change in visibility shows on screen
        ' without waiting for the next paint of the canvas.
        pselectionE.Refresh()
        pselectionN.Refresh()
        pselectionNE.Refresh()
        pselectionNW.Refresh()
        pselectionS.Refresh()
        pselectionSW.Refresh()
        pselectionW.Refresh()
        pselectionSE.Refresh()
    End Sub
    ''' <summary>Creates a selection at the specified location, width, and height, with or without an image</summary>
    ''' <param name="x">The horizontal position, in image-space pixels</param>
    ''' <param name="y">The vertical position, in image-space pixels</param>
    ''' <param name="Width">The width, in image-space pixels</param>
    ''' <param name="Height">The height, in image-space pixels</param>
    ''' <param name="Image">An image to display as the selection, or null to use the content of the canvas</param>
    ''' <param name="PreserveBelow">When false, erases the selected region from the canvas</param>
    ''' <param name="KeepFind">If true, preserves the current find operation</param>
    ''' <param name="Mask">An image to conditionally select pixels based on blue value</param>
    Public Sub MakeSelection(x As Integer, y As Integer, Width As Integer, Height As Integer,
                             Optional Image As Bitmap = Nothing, Optional PreserveBelow As Boolean = False,
                             Optional KeepFind As Boolean = False, Optional Mask As FastBitmap = Nothing)
        ' x, y, Width and Height are in canvas image pixels. The control's screen rectangle is
        ' each of them multiplied by ZoomLevel, so at zoom 3 a selection at (10,4) sized 5x2 sits
        ' at (30,12) and is 15x6.
        DebMsg("Made selection: " & CStr(x) & "," & CStr(y) & "," & CStr(Width) & "," & CStr(Height), NPSDebugMessageType.Information)
        'Set the location and fit picSelection to the screen space of it
        picSelection.Left = x * ZoomLevel
        picSelection.Top = y * ZoomLevel
        picSelection.Width = Width * ZoomLevel
        picSelection.Height = Height * ZoomLevel
        ' A zero or negative size only resizes the control and does nothing more, so no bitmap is
        ' created, nothing is erased and no events are raised.
        If Width <= 0 OrElse Height <= 0 Then 'WORLD'S STUPIDEST WORKAROUND FOR CHECKING FOR VALID WIDTH
        Else
            'Take the Source image, if it is not the current selection and it is from the layer
            'If the selection source is the active layer clip and save the image to the selection
            'If the selection source is desktop or clipboard put the displayed image in the selection
            If Image Is Nothing Then
                ' The caller gave no image, so the selected pixels are copied out of the active
                ' layer into a new bitmap of exactly Width by Height.
                Dim b As Bitmap
                b = New Bitmap(Width, Height)
                Dim SelGraphics As Graphics = Graphics.FromImage(b)
                SelGraphics.InterpolationMode = InterpolationMode.NearestNeighbor
                ' The source rectangle is moved into the layer's own coordinates by subtracting
                ' the layer's location. With x = 10 and the layer at X = 4, the copy starts at
                ' layer column 6. Nearest-neighbour interpolation keeps the copied pixels
                ' unblended.
                SelGraphics.DrawImage(ActiveLayer.ImageData, New RectangleF(0, 0, Width, Height), New RectangleF(x - ActiveLayer.Location.X, y - ActiveLayer.Location.Y, Width, Height), GraphicsUnit.Pixel)
                SelGraphics.Dispose()
                picSelection.Image = b
            Else
                picSelection.Image = Image
            End If
            If Mask IsNot Nothing Then
                ' A mask is kept as a separate bitmap copy in SelectionMask. RefineSelection later
                ' refuses to work on any selection that has one.
                SelectionMask = New Bitmap(Mask.ImageData)
            End If

            ' When the layer cannot be edited, the pixels under the selection are never erased,
            ' whatever the caller asked for.
            If IsActiveLayerEditable() = False Then
                PreserveBelow = True
            End If
            ' SelectionArea is the same rectangle given in layer coordinates. It is the region
            ' that gets cleared below.
            Dim SelectionArea As Rectangle = New Rectangle(x - ActiveLayer.Location.X, y - ActiveLayer.Location.Y, Width, Height)
            'Don't delete the area onscreen if told not to
            'Erase the area or fill with the background colori if it is background
            Using FSelection As Graphics = Graphics.FromImage(ActiveLayer.ImageData)
                If PreserveBelow = False Then
                    ' A copy of the whole layer is taken before anything is erased, so the layer
                    ' as it was before the selection is still available in
                    ' ActiveLayerPreSelectionData.
                    ActiveLayerPreSelectionData = New Bitmap(ActiveLayer.ImageData)
                    If Mask Is Nothing Then
                        ' On the background layer the cleared area takes a visible colour instead
                        ' of transparency: white when transparency is shown as white, and
                        ' PaintBackgroundColor in keyed mode.
                        If ActiveLayer Is CurrentDocument.BackgroundLayer AndAlso TransparencyEditingMode = NPSTransparencyEditingMode.DisplayWhite Then
                            'Fill with white if the layer is the Background
                            Using b2 As SolidBrush = New SolidBrush(GetCurrentDrawingColorForPixels(Color.White))
                                FSelection.FillRectangle(b2, SelectionArea)
                            End Using
                        ElseIf ActiveLayer Is CurrentDocument.BackgroundLayer AndAlso TransparencyEditingMode = NPSTransparencyEditingMode.Keyed Then
                            'Fill with PaintBackgroundColor if the layer is the Background
                            Using b2 As SolidBrush = New SolidBrush(GetCurrentDrawingColorForPixels(PaintBackgroundColor))
                                FSelection.FillRectangle(b2, SelectionArea)
                            End Using
                        Else
                            ' SourceCopy makes FillRectangle write the brush colour straight into
                            ' the pixels, including alpha, instead of blending it. Filling with
                            ' Transparent therefore really clears the area. The previous mode is
                            ' put back afterwards.
                            Dim AMode2 As CompositingMode = FSelection.CompositingMode
                            FSelection.CompositingMode = CompositingMode.SourceCopy
                            Using b2 As SolidBrush = New SolidBrush(Color.Transparent)
                                ' Layers with no transparency, and indexed palettes that have no
                                ' transparent entry, cannot hold transparent pixels. In indexed
                                ' mode those get the palette's match for PaintBackgroundColor
                                ' instead. Otherwise the brush stays fully transparent.
                                If ActiveLayer.TransparencyMode = NPSLayerTransparencyMode.None OrElse
                                      (ActiveLayer.TransparencyMode = NPSLayerTransparencyMode.TransparentColor AndAlso GetCurrentColorMode() = NPSLayerColorMode.Indexed AndAlso GetCurrentPaletteQuantizer().HasTransparentColor = False) Then
                                    If GetCurrentColorMode() = NPSLayerColorMode.Indexed Then b2.Color = GetCurrentDrawingColorForPixels(PaintBackgroundColor)
                                ElseIf ActiveLayer.TransparencyMode = NPSLayerTransparencyMode.TransparentColor AndAlso GetCurrentColorMode() = NPSLayerColorMode.Indexed AndAlso
                                          GetCurrentPaletteQuantizer().HasTransparentColor = True Then
                                    ' An indexed palette that does have a transparent entry gets
                                    ' that entry's drawing colour, so the cleared pixels map onto
                                    ' it.
                                    b2.Color = GetCurrentDrawingColorForPixels(Color.Transparent)
                                End If
                                FSelection.FillRectangle(b2, SelectionArea)
                            End Using
                            FSelection.CompositingMode = AMode2
                        End If
                    Else
                        'Conditionally delete only part of the area based on the mask
                        Dim TR, Background As Color
                        ' The mask path picks its fill colour by the same rules as the rectangular
                        ' path above. It then writes the bytes directly, so only the pixels picked
                        ' by the mask are changed.
                        If ActiveLayer Is CurrentDocument.BackgroundLayer AndAlso TransparencyEditingMode = NPSTransparencyEditingMode.DisplayWhite Then
                            Background = GetCurrentDrawingColorForPixels(Color.White)
                        ElseIf ActiveLayer Is CurrentDocument.BackgroundLayer AndAlso TransparencyEditingMode = NPSTransparencyEditingMode.Keyed Then
                            Background = GetCurrentDrawingColorForPixels(PaintBackgroundColor)
                        Else
                            Background = Color.Transparent
                        End If
                        If ActiveLayer.TransparencyMode = NPSLayerTransparencyMode.None OrElse
                                      (ActiveLayer.TransparencyMode = NPSLayerTransparencyMode.TransparentColor AndAlso GetCurrentColorMode() = NPSLayerColorMode.Indexed AndAlso GetCurrentPaletteQuantizer().HasTransparentColor = False) Then
                            If GetCurrentColorMode() = NPSLayerColorMode.Indexed Then Background = GetCurrentDrawingColorForPixels(PaintBackgroundColor)
                        End If
                        TR = Background
                        Dim tR2 As Integer = TR.R
                        Dim tG2 As Integer = TR.G
                        Dim tB2 As Integer = TR.B
                        Dim tA As Integer = TR.A
                        ' Pixels are addressed as 4 bytes each, with rows that are stride bytes
                        ' long. The byte for a pixel is at py * stride + px * 4 + the channel
                        ' offset, so with stride 400 the pixel (3,2) starts at byte 812.
                        Dim stride As Integer = ActiveLayer.ImageDataStride
                        Dim mstride As Integer = Mask.Stride
                        Dim OffsetX As Integer = x - ActiveLayer.Location.X
                        Dim OffsetY As Integer = y - ActiveLayer.Location.Y
                        ' The loops cover the mask's own width and height, starting at the
                        ' selection's position inside the layer. Each mask coordinate is the layer
                        ' coordinate minus that offset.
                        For px As Integer = OffsetX To OffsetX + Mask.Width - 1
                            For py As Integer = OffsetY To OffsetY + Mask.Height - 1
                                Try
                                    ' A mask pixel whose byte at the ImgFmt.RED offset is above
                                    ' 128 marks the matching layer pixel for clearing. Values of
                                    ' 128 or below leave that layer pixel as it is.
                                    If Mask.Pixels((py - OffsetY) * mstride + (px - OffsetX) * 4 + ImgFmt.RED) > 128 Then
                                        ActiveLayer.ImageDataPixels(py * stride + px * 4 + ImgFmt.ALPHA) = tA
                                        ActiveLayer.ImageDataPixels(py * stride + px * 4 + ImgFmt.RED) = tR2
                                        ActiveLayer.ImageDataPixels(py * stride + px * 4 + ImgFmt.GREEN) = tG2
                                        ActiveLayer.ImageDataPixels(py * stride + px * 4 + ImgFmt.BLUE) = tB2
                                    End If
                                Catch ex As Exception
                                    ' When an index falls outside either buffer, a message box
                                    ' shows the pixel, the layer size and the mask position, and
                                    ' the loop then moves on to the next pixel.
                                    MsgBox("Borked at " & px & "," & py & vbNewLine &
                                           "Active tt " & ActiveLayer.ImageData.Width & "," & ActiveLayer.ImageData.Height & vbNewLine &
                                           "mask point " & px - OffsetX & "," & py - OffsetY & vbNewLine &
                                           "mask total " & Mask.Width & "x" & Mask.Height)
                                End Try
                            Next
                        Next
                    End If
                End If
            End Using
            ' In a single-line If, both statements joined by the colon belong to the Then clause.
            ' Without KeepFind, the find state (PixelsToFind and LastFound) is cleared together.
            If KeepFind = False Then PixelsToFind = Nothing : LastFound = Nothing
            HideSelectionOutline = False
            picSelection.Visible = True
            ' The outline and the handles are drawn from the same screen rectangle that was given
            ' to picSelection above.
            DrawSelectionRectangle(x * ZoomLevel, y * ZoomLevel, Width * ZoomLevel, Height * ZoomLevel)
            DrawSelectionPoints(x * ZoomLevel, y * ZoomLevel, Width * ZoomLevel, Height * ZoomLevel, True, True)
            picSelection.Refresh()
            ' A new selection starts out as not moved. It counts as external when the caller
            ' supplied an image instead of lifting pixels from the layer.
            SelectionMoved = False
            SelectionStartedExternally = Image IsNot Nothing
            ' Listeners are told that a selection object was created at its screen location and
            ' size, and that the layer's pixels have changed.
            RaiseEvent ObjectCreated(Me, New ObjectMovedResizedEventArgs("Selection", picSelection.Location, picSelection.Size))
            RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(ActiveLayer))
        End If
    End Sub
    ''' <summary>Creates a selection at the entire layer's location, width, and height, cropped to the canvas</summary>
    Public Sub SelectAll()
        ' Any current selection is placed back first, so its pixels are returned to the layer
        ' before the new selection lifts them again.
        If IsSelectionActive() = True Then
            PlaceSelection(False)
        End If
        ' The layer's rectangle is clipped to the canvas, using the background layer's size as the
        ' canvas size. A layer at (-10,5) sized 100x100 on a 50x50 canvas gives the selection
        ' (0,5,50,45).
        Dim ContentArea As Rectangle = New Rectangle(ActiveLayer.Location, ActiveLayer.ImageData.Size)
        ContentArea.Intersect(New Rectangle(New Point(0, 0), CurrentDocument.BackgroundLayer.ImageData.Size))
        MakeSelection(ContentArea.X, ContentArea.Y, ContentArea.Width, ContentArea.Height, KeepFind:=False)
    End Sub
    ''' <summary>Creates a selection at the non-transparent area's location and size</summary>
    Public Sub SelectAllContent()
        If IsSelectionActive() = True Then
            PlaceSelection(False)
        End If
        ' In keyed mode the background colour counts as empty, so content bounds skip it.
        ' Otherwise Nothing is passed and only transparency counts as empty.
        Dim ContentArea As Rectangle = GetContentBounds(ActiveLayer.ImageData, If(TransparencyEditingMode = NPSTransparencyEditingMode.Keyed, PaintBackgroundColor, Nothing))
        ' An empty or out-of-image bounds result shows a message instead of making a zero-sized
        ' selection.
        If ContentArea.Width <= 0 Or ContentArea.Height <= 0 Or ContentArea.Left > ActiveLayer.ImageData.Width Or ContentArea.Top > ActiveLayer.ImageData.Height Then
            MsgBoxEx("", "No content to select", "There are no non-transparent pixels available to select.", "", Enums.NPSDialogButtonFlags.vbOKOnly, Nothing,
                     Enums.NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", ParentForm)
        Else
            MakeSelection(ContentArea.Left, ContentArea.Top, ContentArea.Width, ContentArea.Height, KeepFind:=False)
        End If
    End Sub
    ''' <summary>Grows or shrinks the selection region within its constraints</summary>
    Public Sub RefineSelection(RefineType As mdlPaintForm.NPSSelectionRefineType)
        ' Refining needs the selection still to match the layer pixels it was taken from. Moved or
        ' externally supplied selections are rejected before any bounds are read.
        If SelectionModifiesImage Then
            MsgBoxEx("", "Cannot refine a selection that has been moved or came from an external source", "Please undo this operation, make a new selection, and try refining again.", "Refine Selection", Enums.NPSDialogButtonFlags.vbOKOnly, Nothing, Enums.NPSDialogIcon.vbWarning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", ParentForm)
            Exit Sub
        End If
        If SelectionMask IsNot Nothing Then
            MsgBoxEx("", "Cannot refine a selection that has a mask", "Please undo this operation, make a new rectangular selection, and try refining again.", "Refine Selection", Enums.NPSDialogButtonFlags.vbOKOnly, Nothing, Enums.NPSDialogIcon.vbWarning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", ParentForm)
            Exit Sub
        End If
        ' NewBounds stays an empty rectangle when RefineType matches no case, and the zero-size
        ' check below then rejects it.
        Dim SelectionBounds As Rectangle = GetSelectionBounds(False)
        Dim NewBounds As Rectangle
        Select Case RefineType
            Case mdlPaintForm.NPSSelectionRefineType.FillWidth
                NewBounds = New Rectangle(0, SelectionBounds.Y, ActiveLayer.ImageData.Width, SelectionBounds.Height)
            Case mdlPaintForm.NPSSelectionRefineType.FillHeight
                NewBounds = New Rectangle(SelectionBounds.X, 0, SelectionBounds.Width, ActiveLayer.ImageData.Height)
            Case mdlPaintForm.NPSSelectionRefineType.FillLeft
                ' Filling left keeps the right edge where it is by adding X to the width. X = 30
                ' with Width = 20 gives the rectangle 0 to 50. FillUp does the same on the
                ' vertical axis.
                NewBounds = New Rectangle(0, SelectionBounds.Y, SelectionBounds.Width + SelectionBounds.X, SelectionBounds.Height)
            Case mdlPaintForm.NPSSelectionRefineType.FillRight
                ' Filling right or down stretches the selection to the layer's far edge. A layer
                ' 200 wide with X = 30 gives a width of 170.
                NewBounds = New Rectangle(SelectionBounds.X, SelectionBounds.Y, ActiveLayer.ImageData.Width - SelectionBounds.X, SelectionBounds.Height)
            Case mdlPaintForm.NPSSelectionRefineType.FillUp
                NewBounds = New Rectangle(SelectionBounds.X, 0, SelectionBounds.Width, SelectionBounds.Height + SelectionBounds.Y)
            Case mdlPaintForm.NPSSelectionRefineType.FillDown
                NewBounds = New Rectangle(SelectionBounds.X, SelectionBounds.Y, SelectionBounds.Width, ActiveLayer.ImageData.Height - SelectionBounds.Y)
            Case mdlPaintForm.NPSSelectionRefineType.Expand
                ' Expand and Shrink move every side by LineWidth. Width 20 with LineWidth 3
                ' becomes 26 when expanded and 14 when shrunk. Shrinking a width of 6 gives 0,
                ' which is rejected below.
                NewBounds = New Rectangle(SelectionBounds.X - LineWidth, SelectionBounds.Y - LineWidth, SelectionBounds.Width + LineWidth * 2, SelectionBounds.Height + LineWidth * 2)
            Case mdlPaintForm.NPSSelectionRefineType.Shrink
                NewBounds = New Rectangle(SelectionBounds.X + LineWidth, SelectionBounds.Y + LineWidth, SelectionBounds.Width - LineWidth * 2, SelectionBounds.Height - LineWidth * 2)
        End Select
        If NewBounds.Width <= 0 Or NewBounds.Height <= 0 Then
            MsgBoxEx("", "Cannot refine selection", "The resulting selection will contain 0 pixels.", "Refine Selection", Enums.NPSDialogButtonFlags.vbOKOnly, Nothing, Enums.NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", ParentForm)
        Else
            ' The old selection is placed first so its pixels are back in the layer, and then the
            ' new rectangle lifts them again.
            PlaceSelection(False)
            MakeSelection(NewBounds.X, NewBounds.Y, NewBounds.Width, NewBounds.Height, KeepFind:=False)
        End If

    End Sub
    ''' <summary>Centers the selection within the layer or canvas in one or both dimensions</summary>
    Public Sub MoveSelection(MoveType As mdlPaintForm.NPSObjectMoveType)
        ' An exception is thrown when neither a selection nor the text tool is active, because
        ' there is then nothing to position.
        If IsSelectionActive() = False AndAlso IsTextActive() = False Then Throw New Exception("Unplaced object is required")
        Dim SelectionBounds As Rectangle = GetSelectionBounds(False)
        ' When the text tool is active its control's bounds are used, so the same alignment cases
        ' work on text.
        If IsTextActive() = True Then SelectionBounds = GetTextToolBounds(False)
        Select Case MoveType
            Case mdlPaintForm.NPSObjectMoveType.Left
                MoveSelection(New Point((ActiveLayer.Location.X), (SelectionBounds.Y)))
            Case mdlPaintForm.NPSObjectMoveType.Right
                ' The far-edge alignments subtract the object's size from the layer's far edge. A
                ' layer at 0, 300 wide, with an 80-wide selection, puts X at 220.
                MoveSelection(New Point((ActiveLayer.Location.X + ActiveLayer.ImageData.Width) - SelectionBounds.Width, (SelectionBounds.Y)))
            Case mdlPaintForm.NPSObjectMoveType.Top
                MoveSelection(New Point((SelectionBounds.X), (ActiveLayer.Location.Y)))
            Case mdlPaintForm.NPSObjectMoveType.Bottom
                MoveSelection(New Point((SelectionBounds.X), (ActiveLayer.Location.Y + ActiveLayer.ImageData.Height) - SelectionBounds.Height))
            Case mdlPaintForm.NPSObjectMoveType.Center
                ' Integer division centres on the layer's middle. With the layer at 0,
                ' width 101 and a 10-wide selection, X is 50 - 5 = 45.
                MoveSelection(New Point(ActiveLayer.Location.X + ActiveLayer.ImageData.Width \ 2 - (SelectionBounds.Width \ 2), ActiveLayer.Location.Y + ActiveLayer.ImageData.Height \ 2 - (SelectionBounds.Height \ 2)))
            Case mdlPaintForm.NPSObjectMoveType.CenterHorizontal
                MoveSelection(New Point(ActiveLayer.Location.X + ActiveLayer.ImageData.Width \ 2 - (SelectionBounds.Width \ 2), (SelectionBounds.Y)))
            Case mdlPaintForm.NPSObjectMoveType.CenterVertical
                MoveSelection(New Point((SelectionBounds.X), ActiveLayer.Location.Y + ActiveLayer.ImageData.Height \ 2 - (SelectionBounds.Height \ 2)))
            Case mdlPaintForm.NPSObjectMoveType.OriginCanvas
                MoveSelection(New Point(0, 0))
            Case mdlPaintForm.NPSObjectMoveType.OriginLayer
                MoveSelection(New Point(ActiveLayer.Location.X, ActiveLayer.Location.Y))
            Case mdlPaintForm.NPSObjectMoveType.OriginViewport
                ' The viewport origin comes from the panel's scroll offset less the size of the
                ' resize handle panels, clamped at zero and scaled by ZoomLevel. The result is a
                ' screen position, so it is assigned directly instead of going through
                ' MoveSelection(Point), which would multiply by the zoom again.
                Dim LeftTop As Point = New Point(ToBounds(0 - PaintAreaPanel.AutoScrollPosition.X - presizeW.Width, 0, Integer.MaxValue) * ZoomLevel, ToBounds(0 - PaintAreaPanel.AutoScrollPosition.Y - presizeN.Height, 0, Integer.MaxValue) * ZoomLevel)
                If IsSelectionActive() = True Then
                    picSelection.Location = LeftTop
                    UpdateSelectionAfterMove()
                ElseIf IsTextActive() = True Then
                    picText.Location = LeftTop
                    UpdateTextToolAfterMove()
                End If
        End Select
    End Sub
    ''' <summary>Moves the selection to the desired location and updates the UI</summary>
    Public Sub MoveSelection(p As Point)
        ' p is in image pixels and is multiplied by ZoomLevel into screen pixels. At zoom 2 the
        ' point (15,7) places the control at (30,14). The selection takes priority over the text
        ' tool.
        If IsSelectionActive() = True Then
            picSelection.Location = New Point(p.X * ZoomLevel, p.Y * ZoomLevel)
            UpdateSelectionAfterMove()
        ElseIf IsTextActive() = True Then
            picText.Location = New Point(p.X * ZoomLevel, p.Y * ZoomLevel)
            UpdateTextToolAfterMove()
        End If
    End Sub
    Public Sub UpdateSelectionAfterMove()
        ' The parameterless draw calls rebuild the outline and the handles from picSelection's
        ' current position, so they follow the move.
        SelectionMoved = True
        DrawSelectionRectangle()
        DrawSelectionPoints()
    End Sub
    Public Sub UpdateTextToolAfterMove()
        ' The text tool shares the SelectionMoved flag, and its outline and handles are drawn
        ' around picText.
        SelectionMoved = True
        DrawSelectionRectangle(picText.Left, picText.Top, picText.Width, picText.Height)
        DrawSelectionPoints(picText.Left, picText.Top, picText.Width, picText.Height, True, True)
    End Sub
    Public Function CanRippleDeleteSelection() As Boolean
        If IsSelectionActive() = False Then Return False
        If SelectionModifiesImage Then Return False
        Dim bounds As Rectangle = GetSelectionBounds()
        ' Ripple delete needs a strip spanning the whole width (removing rows) or the whole height
        ' (removing columns). A selection covering the whole layer is excluded, because removing
        ' it would leave nothing.
        If bounds.X = 0 AndAlso bounds.Y = 0 AndAlso bounds.Width = ActiveLayer.ImageData.Width AndAlso bounds.Height = ActiveLayer.ImageData.Height Then
            Return False
        ElseIf bounds.X = 0 AndAlso bounds.Width = ActiveLayer.ImageData.Width Then
            Return True
        ElseIf bounds.Y = 0 AndAlso bounds.Height = ActiveLayer.ImageData.Height Then
            Return True
        End If
        Return False
    End Function
    Public Sub RippleDeleteSelection()
        ' The check is made before the undo step opens, so a refusal leaves no empty undo entry
        ' behind.
        If CanRippleDeleteSelection() = False Then
            MsgBoxEx("", "A selection with full width or height is required to ripple delete", "Please make a selection that covers the full width or height of the image, such as by refining it to fill width, and try again.", "", Enums.NPSDialogButtonFlags.vbOKOnly, Nothing, Enums.NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", ParentForm)
            Exit Sub
        End If
        ' The placing, the layer replacement and the closing of the step are grouped, so a single
        ' undo reverses the whole ripple delete.
        BeginMultiUndoStep("Ripple Delete Selection")
        ' The bounds are read before PlaceSelection runs, so the rectangle used below is the
        ' selection as it was shown.
        Dim bounds As Rectangle = GetSelectionBounds()
        PlaceSelection(False)
        If bounds.X = 0 AndAlso bounds.Width = ActiveLayer.ImageData.Width Then
            ' For a row strip, the new layer is shorter by the strip's height. On a layer 100 tall
            ' with Y = 30 and height 20, rows 0 to 29 are kept and rows 50 to 99 are drawn at 30
            ' to 79, which gives 80 rows.
            Dim NData As New Bitmap(ActiveLayer.ImageData.Width, ActiveLayer.ImageData.Height - bounds.Height)
            Using f As Graphics = Graphics.FromImage(NData)
                ' Half pixel offset makes pixel-unit copies line up with whole pixels, so the
                ' joined parts meet without a half-pixel shift.
                f.PixelOffsetMode = PixelOffsetMode.Half
                f.DrawImageUnscaledAndClipped(ActiveLayer.ImageData, New Rectangle(0, 0, NData.Width, bounds.Top))
                f.DrawImage(ActiveLayer.ImageData, New Rectangle(0, bounds.Top, NData.Width, NData.Height - bounds.Top), New Rectangle(0, bounds.Bottom, NData.Width, NData.Height - bounds.Top), GraphicsUnit.Pixel)
            End Using
            ReplaceActiveLayer(NData, "_RippleDelete.Replace")
        ElseIf bounds.Y = 0 AndAlso bounds.Height = ActiveLayer.ImageData.Height Then
            ' For a column strip the same copy runs sideways. On a layer 100 wide with X = 30 and
            ' width 20, columns 50 to 99 are shifted left to 30 to 79.
            Dim NData As New Bitmap(ActiveLayer.ImageData.Width - bounds.Width, ActiveLayer.ImageData.Height)
            Using f As Graphics = Graphics.FromImage(NData)
                f.PixelOffsetMode = PixelOffsetMode.Half
                f.DrawImageUnscaledAndClipped(ActiveLayer.ImageData, New Rectangle(0, 0, bounds.Left, NData.Height))
                f.DrawImage(ActiveLayer.ImageData, New Rectangle(bounds.Left, 0, NData.Width - bounds.Left, NData.Height), New Rectangle(bounds.Right, 0, NData.Width - bounds.Left, NData.Height), GraphicsUnit.Pixel)
            End Using
            ReplaceActiveLayer(NData, "_RippleDelete.Replace")
        Else
            ' When neither strip shape matches, the undo step that was opened is closed before the
            ' message, and nothing is replaced.
            TryEndMultiUndoStep()
            MsgBoxEx("", "A selection with full width or height is required to ripple delete", "Please make a selection that covers the full width or height of the image, such as by refining it to fill width, and try again.", "", Enums.NPSDialogButtonFlags.vbOKOnly, Nothing, Enums.NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", ParentForm)
            Exit Sub
        End If
        EndMultiUndoStep()
    End Sub
    ''' <summary>Returns the picSelection control's bounds in image coordinates, relative to the canvas</summary>
    Public Function GetSelectionBounds(Optional Force As Boolean = False) As Rectangle
        ' A hidden selection returns an empty rectangle unless Force is set, so callers can treat
        ' width 0 as no selection.
        If Force = False And picSelection.Visible = False Then Return New Rectangle(0, 0, 0, 0)
        ' Integer / gives a floating value here, and assigning it to an Integer rounds to the
        ' nearest whole number, with ties going to the even one. A Left of 15 at zoom 2 gives 7.5
        ' and becomes 8.
        Dim x As Integer = picSelection.Left / ZoomLevel
        Dim y As Integer = picSelection.Top / ZoomLevel
        Dim width As Integer = picSelection.Width / ZoomLevel
        Dim height As Integer = picSelection.Height / ZoomLevel
        Return New Rectangle(x, y, width, height)
    End Function
    ''' <summary>Returns a rectangle describing the bounds of the text editor control</summary>
    Public Function GetTextToolBounds(Optional Force As Boolean = False) As Rectangle
        ' Works the same way as GetSelectionBounds, but for the text editor control, with the same
        ' hidden-control and rounding rules.
        If Force = False And picText.Visible = False Then Return New Rectangle(0, 0, 0, 0)
        Dim x As Integer = picText.Left / ZoomLevel
        Dim y As Integer = picText.Top / ZoomLevel
        Dim width As Integer = picText.Width / ZoomLevel
        Dim height As Integer = picText.Height / ZoomLevel
        Return New Rectangle(x, y, width, height)
    End Function
End Class
