' Editing commands and direct manipulation for the canvas control: pasting, deleting, deselecting,
' cropping, pixel search, keyboard nudging and resizing through the eight selection handles. A
' floating selection lives in picSelection and floating text in picText, and most commands first
' check which of these is visible. PlaceSelection commits the floating selection before a new one
' is made or the layer is replaced. Handle drags share IsMouseDown, PrevCursorX/Y, PrevPos and
' SelectionSizing: MouseDown sets them, MouseMove reads them to resize the outline, and MouseUp
' rescales the selection image and clears SelectionSizing.
Partial Public Class NPSCanvas
    Inherits UserControl

    Public Sub Paste()
        Dim cbRet As Object
        Dim sel As NPSClipboardSelection
        If Not IsActiveLayerEditable() Then
            RaiseEvent PaintError(Me, New PaintErrorEventArgs(NPSPaintError.CannotEditLockedLayer, ""))
            Exit Sub
        End If
        ' The clipboard yields either a full selection (image, mask and points) or a plain bitmap;
        ' a bitmap is wrapped so the rest of the method only has to handle the selection form.
        cbRet = NPSClipboard.GetImage(True, False)
        If TypeOf cbRet Is NPSClipboardSelection Then
            sel = CType(cbRet, NPSClipboardSelection)
        Else
            sel = New NPSClipboardSelection(CType(cbRet, Bitmap), Nothing, Nothing)
        End If
        ' Any floating selection is committed before the new one replaces it.
        If picSelection.Visible Then PlaceSelection(False)
        'create a new selection
        Using sel
            If sel.img Is Nothing Then Exit Sub
            ' Returning False here means the user cancelled the resize prompt, which aborts the
            ' paste.
            If Not PromptResizeCanvasOnPaste(sel.img) Then Exit Sub
            Dim img2 As Bitmap
            ' In indexed colour mode the pasted pixels are mapped onto the current palette, so the
            ' floating selection only holds colours the layer can store.
            If GetCurrentColorMode() = NPSLayerColorMode.Indexed Then
                img2 = New Bitmap(mdlGraphics.ToIndexedInternal(New FastBitmap(New Bitmap(sel.img)), GetCurrentPaletteQuantizer(), GetCurrentPaletteIndex(), True, True).ImageData)
            Else
                img2 = New Bitmap(sel.img)
            End If
            ' The paste lands at the top-left of the visible area in image coordinates: the scroll
            ' offset minus the presize panel, bounded below by 0 and divided by the zoom. For
            ' example, a scroll offset of 250 with a 50-pixel panel at zoom 2 gives 200 / 2 = 100.
            MakeSelection(ToBounds(-PaintAreaPanel.AutoScrollPosition.X - presizeW.Width, 0, Integer.MaxValue) / ZoomLevel, ToBounds(-PaintAreaPanel.AutoScrollPosition.Y - presizeN.Height, 0, Integer.MaxValue) / ZoomLevel, sel.img.Width, sel.img.Height, img2, True, False, Nothing)
            'check if clipboard has a selection
            If sel.mask IsNot Nothing Then
                SelectionMask = New Bitmap(sel.mask)
                SelectionPoints = sel.points
                picSelection.Refresh()
            End If
            SelectionStartedExternally = True
        End Using

    End Sub
    Public Function PromptResizeCanvasOnPaste(img As Bitmap) As Boolean
        'if the image is bigger than the current canvas size, prompt the user to resize
        If img.Width > CurrentDocument.Size.Width Or img.Height > CurrentDocument.Size.Height Then
            ' The prompt has three outcomes here: Yes enlarges the canvas, Cancel stops the paste,
            ' and any other result lets the paste go ahead at the current canvas size.
            Dim res As DialogResult = MsgBoxEx("ResizeOnPaste", "The image being inserted is larger than the canvas.", "Would you like to enlarge the canvas to fit the image being inserted?", "Paste", 14, 4, 4, Nothing, True, False, "", "Always enlarge without prompting", "Enlarge canvas", "Keep current size", "", "", "", "", "", "", ParentForm)
            If res = DialogResult.Yes Then
                'resize the canvas
                Dim width As Integer = CurrentDocument.Size.Width
                Dim height As Integer = CurrentDocument.Size.Height
                ' Each dimension grows only if the image exceeds it. For example, a 1024x500 image
                ' on an 800x600 canvas gives 1024x600.
                If img.Width > CurrentDocument.Size.Width Then width = img.Width
                If img.Height > CurrentDocument.Size.Height Then height = img.Height
                FitCanvasToDocument(New Size(width, height), False)
                UpdatePicSize()
            ElseIf res = DialogResult.Cancel Then
                Return False
            End If
        End If
        Return True
    End Function
    Public Sub DeleteText()
        ' The rendered text image is cleared before PlaceText, so PlaceText runs with no text to
        ' put on the layer.
        If IsTextActive Then
            picText.Image = Nothing
            PlaceText()
        Else
            ' Calling this outside text editing is treated as a programming error, not a user
            ' message.
            Throw New Exception("Can't delete text if not in edit mode")
        End If
    End Sub
    Public Sub DeleteSelection(Optional NoUndo As Boolean = False)
        If picSelection.Visible Then
            If Not NoUndo Then
                ' With pre-selection data the undo step restores the layer's image from before the
                ' selection was lifted; without it, only a generic step is recorded and a warning
                ' is logged.
                If ActiveLayerPreSelectionData IsNot Nothing Then
                    SetUndoStep("Delete Selection", -2, NPSUndoAction.ImageData, ActiveLayerPreSelectionData, False)
                Else
                    DebMsg("Cannot undo pre-selection data", NPSDebugMessageType.Warning)
                    SetUndoStep("Delete Selection")
                End If
                IsImageModified = True
            End If
            ClearSelection()
            'hide selection outline
            DrawSelectionRectangle(0, 0, 0, 0)
            DrawSelectionPoints(0, 0, 0, 0, False, False)
            IsImageModified = True
            picPaintArea.Invalidate()
        End If
    End Sub
    Public Sub Deselect()
        If picSelection.Visible Then
            ' The floating selection is committed and the resulting change is undone at once, so
            ' deselecting goes through the normal undo path.
            PlaceSelection(False)
            Undo()
        End If
    End Sub
    Public Sub FindNext()
        Dim LastColumn As Boolean = False
        Dim wraparound As Boolean = False
        Dim FoundMatch As Boolean = False
        ' PixelsToFind persists between calls: the first call takes the pattern from the current
        ' selection and starts at its location, and later calls go on from LastFound.
        If PixelsToFind Is Nothing Then
            If Not IsSelectionActive Then
                MsgBoxEx("", "Please select pixels to find", "Use the Rectangular Select tool", "Find Pixels", 1, 0, 2, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", ParentForm)
                Exit Sub
            End If
            PixelsToFind = CType(picSelection.Image, Bitmap)
            LastFound = GetSelectionBounds(False).Location
        End If
        ' The outer loop runs at most twice: once from LastFound, and once more from the origin
        ' after wrapping.
        Do
            UpdateStatus("Searching from " & LastFound.X & "," & LastFound.Y & "...")
            For ActiveLayerY As Integer = 0 To ActiveLayer.ImageData.Height - PixelsToFind.Height
                For ActiveLayerX As Integer = 0 To ActiveLayer.ImageData.Width - PixelsToFind.Width
                    ' The first position of the scan jumps to LastFound. Because the For loop then
                    ' moves one step forward, comparing starts just past the previous match, so
                    ' the same match is not reported again.
                    If ActiveLayerY = 0 And ActiveLayerX = 0 Then
                        ActiveLayerY = LastFound.Y
                        ActiveLayerX = LastFound.X
                    Else
                        ' LastColumn stays True only while every pattern pixel compared so far
                        ' matches; the first differing pixel ends both inner loops.
                        For PixelsToFindX As Integer = 0 To PixelsToFind.Width - 1
                            For PixelsToFindY As Integer = 0 To PixelsToFind.Height - 1
                                If ActiveLayer.ImageData.GetPixel(ActiveLayerX + PixelsToFindX, ActiveLayerY + PixelsToFindY) = PixelsToFind.GetPixel(PixelsToFindX, PixelsToFindY) Then
                                    LastColumn = True
                                Else
                                    LastColumn = False
                                    Exit For
                                End If
                            Next
                            If Not LastColumn Then
                                Exit For
                            End If
                        Next
                        If LastColumn Then
                            LastFound = New Point(ActiveLayerX, ActiveLayerY)
                            ' The current floating selection is committed before the match is
                            ' selected, so the new selection does not carry pasted pixels.
                            PlaceSelection(False)
                            MakeSelection(ActiveLayerX, ActiveLayerY, PixelsToFind.Width, PixelsToFind.Height, Nothing, False, True, Nothing)
                            FoundMatch = True
                            UpdateStatus("Found at " & ActiveLayerX & "," & ActiveLayerY)
                            Exit For
                        Else
                            ' A progress update and repaint happen only at positions whose linear
                            ' index is a multiple of 1000. For example, on a 500-pixel-wide layer,
                            ' Y=2 and X=0 gives 1000.
                            If (ActiveLayerY * ActiveLayer.ImageData.Width + ActiveLayerX) Mod 1000 = 0 Then
                                UpdateStatus("Searching from " & LastFound.X & "," & LastFound.Y & " at " & ActiveLayerX & "," & ActiveLayerY & "...")
                                picPaintArea.Refresh()
                            End If
                        End If
                    End If
                Next
                If FoundMatch Then
                    Exit For
                End If
            Next
            If FoundMatch Then
                Exit Sub
            End If
            If Not wraparound Then
                LastFound = New Point(0, 0)
                wraparound = True
                UpdateStatus("Reached end of image, restarting from top left corner")
            Else
                Exit Do
            End If
        Loop
        UpdateStatus("Ready")
        MsgBoxEx("", "Selected pixels not found", "Make another selection and try again", "", 1, 0, 3, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", ParentForm)
    End Sub

    Private Sub UserControl_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' The key press is not suppressed, so the matching KeyPress event still fires.
        e.SuppressKeyPress = False
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' While a selection, floating text or the Move tool is active, keys go to the base
        ' handling. Otherwise ProcessCommandKey gets them first, and any key it reports as handled
        ' stops there.
        If CanvasCanProcessKeystrokes() Then
            Return MyBase.ProcessCmdKey(msg, keyData)
        Else
            If ProcessCommandKey(keyData) Then
                Return True
            Else
                Return MyBase.ProcessCmdKey(msg, keyData)
            End If
        End If
    End Function
    Public Function CanvasCanProcessKeystrokes() As Boolean
        ' Or is used, so all three conditions are always evaluated.
        Return picSelection.Visible Or picText.Visible Or CurrentTool = NPSDrawingTool.Move
    End Function
    Public Function ProcessCommandKey(keyData As Keys) As Boolean
        ' Only the arrow keys are handled; every other key returns False and goes on to normal
        ' processing.
        Select Case keyData
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                If picSelection.Visible Then
                    Select Case keyData
                        Case Keys.Up
                            ' The step is the zoom level in screen pixels with a minimum of 1,
                            ' which moves the selection one image pixel. At zoom 3 it moves 3
                            ' screen pixels, and at zoom 0.5 CInt gives 0, which is raised to 1.
                            picSelection.Top -= ToBounds(CInt(ZoomLevel), 1, Integer.MaxValue)
                        Case Keys.Down
                            picSelection.Top += ToBounds(CInt(ZoomLevel), 1, Integer.MaxValue)
                        Case Keys.Left
                            picSelection.Left -= ToBounds(CInt(ZoomLevel), 1, Integer.MaxValue)
                        Case Keys.Right
                            picSelection.Left += ToBounds(CInt(ZoomLevel), 1, Integer.MaxValue)
                    End Select
                    DelaySelectionOutline()
                    DrawSelectionRectangle(picSelection.Left, picSelection.Top, picSelection.Width, picSelection.Height)
                    DrawSelectionPoints(picSelection.Left, picSelection.Top, picSelection.Width, picSelection.Height, True, True)
                    ' The invalidated rectangle extends a few pixels past the selection, so the
                    ' outline and handles drawn around its edge are repainted as well.
                    picPaintArea.Invalidate(New Rectangle(picSelection.Left - 3, picSelection.Top - 3, picSelection.Width + 4, picSelection.Height + 4))
                    picPaintArea.Update()
                    SelectionMoved = True
                    ' Listeners receive the new selection location in image coordinates.
                    RaiseEvent CursorMoved(Me, New CursorMovedEventArgs(GetSelectionBounds(True).Location))
                    Return True
                ElseIf picText.Visible Then
                    Select Case keyData
                        Case Keys.Up
                            picText.Top -= ToBounds(CInt(ZoomLevel), 1, Integer.MaxValue)
                        Case Keys.Down
                            picText.Top += ToBounds(CInt(ZoomLevel), 1, Integer.MaxValue)
                        Case Keys.Left
                            picText.Left -= ToBounds(CInt(ZoomLevel), 1, Integer.MaxValue)
                        Case Keys.Right
                            picText.Left += ToBounds(CInt(ZoomLevel), 1, Integer.MaxValue)
                    End Select
                    DrawSelectionPoints(picText.Left, picText.Top, picText.Width, picText.Height, True, True)
                    RaiseEvent CursorMoved(Me, New CursorMovedEventArgs(GetTextToolBounds(True).Location))
                    Return True
                ElseIf CurrentTool = NPSDrawingTool.Move Then
                    ' With no active layer the arrow key is still reported as handled, so it does
                    ' nothing.
                    If ActiveLayer Is Nothing Then Return True
                    Dim LayerLocation As Point = ActiveLayer.Location
                    Select Case keyData
                        Case Keys.Up
                            ' The Move tool shifts the layer by one image pixel whatever the zoom.
                            LayerLocation.Y -= 1
                        Case Keys.Down
                            LayerLocation.Y += 1
                        Case Keys.Left
                            LayerLocation.X -= 1
                        Case Keys.Right
                            LayerLocation.X += 1
                    End Select
                    SetActiveLayerLocation(LayerLocation)
                    Return True
                Else
                    ' Arrow keys with no selection, text or Move tool are swallowed, so the base
                    ' handling never sees them.
                    Return True
                End If
        End Select
        Return False
    End Function
    Public Sub SetSelectionPosition()

    End Sub
    Public Sub CropActiveLayerToSelection()
        If Not picSelection.Visible Then Exit Sub
        If Not PromptCanEditLayer(ActiveLayer) Then Exit Sub
        ' The bounds are read before the selection is committed and cleared, because they are
        ' still needed for the mask offset and the new layer location.
        Dim selectionBounds As Rectangle = GetSelectionBounds(False)
        ' The commit, the layer replacement and the relocation are grouped into one undo step,
        ' which EndMultiUndoStep closes.
        BeginMultiUndoStep("Crop to Selection")
        ' The selection image is cloned before PlaceSelection and ClearSelection, so the new layer
        ' content survives them.
        Dim img As Bitmap = CType(picSelection.Image.Clone, Bitmap)
        PlaceSelection(True)
        ClearSelection()
        Dim MaskImg As Bitmap = Nothing
        If ActiveLayer.Mask IsNot Nothing Then
            MaskImg = New Bitmap(img.Width, img.Height)
            Using g As Graphics = Graphics.FromImage(MaskImg)
                g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
                g.CompositingMode = Drawing2D.CompositingMode.SourceOver
                g.SmoothingMode = Drawing2D.SmoothingMode.None
                ' Areas the old mask does not cover start white.
                g.Clear(Color.White)
                ' The old mask is drawn offset by the layer position minus the crop origin, which
                ' lines it up with the cropped pixels. For example, a layer at (10,20) cropped at
                ' (30,50) draws the mask at (-20,-30).
                g.DrawImageUnscaledAndClipped(ActiveLayer.Mask.ImageData, New Rectangle(ActiveLayer.Location.X - selectionBounds.X, ActiveLayer.Location.Y - selectionBounds.Y, ActiveLayer.Mask.ImageData.Width, ActiveLayer.Mask.ImageData.Height))
            End Using
        End If
        ReplaceActiveLayer(img, MaskImg, "_Crop to Selection", True)
        ' The background layer keeps its position; any other layer moves to the crop origin so the
        ' cropped pixels stay where they were on screen.
        If Not ActiveLayer Is CurrentDocument.BackgroundLayer Then
            SetActiveLayerLocation(New Point(selectionBounds.X, selectionBounds.Y))
        End If
        EndMultiUndoStep()
    End Sub
    Public Sub RefreshSelection()
        picSelection.Refresh()
    End Sub
    Public Sub RefreshPaintArea()
        ' While BlockVisualUpdates is set, no repaint happens at all, including the floating
        ' selection and text.
        If Not BlockVisualUpdates Then
            picPaintArea.Refresh()
            If picSelection.Visible Then
                picSelection.Refresh()
            End If
            If picText.Visible Then
                picText.Refresh()
            End If
        End If
    End Sub
    Public Sub SetTransparencySelectionMode(strTransparencyMode As String)
        ' Mode names are matched after lowercasing, and each Case also accepts the matching enum
        ' member; any other value throws.
        Select Case strTransparencyMode.ToLower
            Case "alpha", mdlGraphics.NPSTransparencyEditingMode.Alpha
                TransparencyEditingMode = mdlGraphics.NPSTransparencyEditingMode.Alpha
            Case "keyed", mdlGraphics.NPSTransparencyEditingMode.Keyed
                TransparencyEditingMode = mdlGraphics.NPSTransparencyEditingMode.Keyed
            Case "opaque", mdlGraphics.NPSTransparencyEditingMode.Opaque
                TransparencyEditingMode = mdlGraphics.NPSTransparencyEditingMode.Opaque
            Case Else
                Throw New Exception("Invalid transparency selection mode: " & strTransparencyMode)
        End Select
        If picSelection.Visible Then picSelection.Refresh()
    End Sub
    Private Sub SetSelectionCompositingMode(Mode As NPSCompositingMode)
        SelectionCompositingMode = Mode
        If picSelection.Visible Then picSelection.Refresh()
    End Sub
    ''' <summary>
    ''' The eight resize handles share this handler. It records the press point and the object's
    ''' bounds, which the move handler uses as the reference for aspect ratio and anchoring.
    ''' </summary>
    Private Sub pselection_MouseDown(sender As Object, e As MouseEventArgs) Handles pselectionW.MouseDown, pselectionNW.MouseDown, pselectionSW.MouseDown, pselectionN.MouseDown, pselectionS.MouseDown, pselectionNE.MouseDown, pselectionSE.MouseDown, pselectionE.MouseDown
        If picText.Visible Or picSelection.Visible Then
            IsMouseDown = True
            PrevCursorX = e.X
            PrevCursorY = e.Y
            'save object's current position
            If picSelection.Visible Then
                PrevPos.X = picSelection.Left
                PrevPos.Y = picSelection.Top
                PrevPos.Width = picSelection.Width
                PrevPos.Height = picSelection.Height
                'hide round points
                SetSelectionPointVisibility(False)
                ' During a selection resize picSelection stays hidden and only the outline is
                ' redrawn; SelectionSizing marks this state until MouseUp.
                picSelection.Visible = False
                SelectionSizing = True
            ElseIf picText.Visible Then
                PrevPos.X = picText.Left
                PrevPos.Y = picText.Top
                PrevPos.Width = picText.Width
                PrevPos.Height = picText.Height
                'hide round points
                SetSelectionPointVisibility(False)
            End If
        End If
    End Sub

    Private Sub pselection_MouseMove(sender As Object, e As MouseEventArgs) Handles pselectionW.MouseMove, pselectionNW.MouseMove, pselectionSW.MouseMove, pselectionN.MouseMove, pselectionS.MouseMove, pselectionNE.MouseMove, pselectionSE.MouseMove, pselectionE.MouseMove
        Dim delX As Integer
        Dim delY As Integer
        Dim CanvasBounds As Rectangle
        If IsMouseDown Then
            'get canvas bounds in order to constrain selection to it
            CanvasBounds.X = pselectionNW.Left + pselectionNW.Width \ 2
            CanvasBounds.Y = pselectionNW.Top + pselectionNW.Height \ 2
            CanvasBounds.Width = pselectionSE.Left - pselectionNW.Left
            CanvasBounds.Height = pselectionSE.Top - pselectionNW.Top

            'calculate how much pointer moved since last move
            Dim NewPos As Rectangle = CanvasBounds
            ' The mouse coordinates are relative to the handle itself, which DrawSelectionPoints
            ' moves on every move, so the offset from the press point is the movement since the
            ' handle was last placed.
            delX = e.X - PrevCursorX
            delY = e.Y - PrevCursorY
            If sender Is pselectionN Then
                NewPos.Y += delY
                NewPos.Height -= delY
            ElseIf sender Is pselectionNE Then
                NewPos.Width += delX
                NewPos.Y += delY
                NewPos.Height -= delY
            ElseIf sender Is pselectionE Then
                NewPos.Width += delX
            ElseIf sender Is pselectionSE Then
                NewPos.Width += delX
                NewPos.Height += delY
            ElseIf sender Is pselectionS Then
                NewPos.Height += delY
            ElseIf sender Is pselectionSW Then
                NewPos.X += delX
                NewPos.Width -= delX
                NewPos.Height += delY
            ElseIf sender Is pselectionW Then
                NewPos.X += delX
                NewPos.Width -= delX
            ElseIf sender Is pselectionNW Then
                NewPos.X += delX
                NewPos.Y += delY
                NewPos.Width -= delX
                NewPos.Height -= delY
            End If
            ' Corner drags keep the aspect ratio of the bounds at mouse-down, except with the Text
            ' tool; edge drags always resize freely.
            If CurrentTool <> NPSDrawingTool.Text Then
                If sender Is pselectionSE Or sender Is pselectionSW Or sender Is pselectionNW Or sender Is pselectionNE Then
                    'Calculate aspect ratio of the drag object
                    If (NewPos.Height / NewPos.Width) > (PrevPos.Height / PrevPos.Width) Then
                        'object is narrower than it is tall
                        NewPos.Width = CInt(PrevPos.Width / PrevPos.Height * NewPos.Height)
                    Else
                        NewPos.Height = CInt(PrevPos.Height / PrevPos.Width * NewPos.Width)
                    End If
                    ' For left-hand corners, X is moved back by the width change, so the right
                    ' edge stays where it was at mouse-down.
                    If sender Is pselectionNW Or sender Is pselectionSW Then
                        NewPos.X = PrevPos.X - (NewPos.Width - PrevPos.Width)
                    End If
                    ' For top corners, Y is moved up by the height change, so the bottom edge
                    ' stays where it was.
                    If sender Is pselectionNW Or sender Is pselectionNE Then
                        NewPos.Y = PrevPos.Y - (NewPos.Height - PrevPos.Height)
                    End If
                End If
            End If

            'constrain selection object to canvas
            If NewPos.Left > CanvasBounds.Right Then
                NewPos.X = CanvasBounds.Right
            End If
            If NewPos.Width < 0 Then
                NewPos.Width = 0
            End If
            If NewPos.Top > CanvasBounds.Bottom Then
                NewPos.Y = CanvasBounds.Bottom
            End If
            If NewPos.Height < 0 Then
                NewPos.Height = 0
            End If
            ' The handles are placed first, and the object's new rectangle is then read back from
            ' them, so the outline and the object always agree.
            DrawSelectionPoints(NewPos.Left, NewPos.Top, NewPos.Width, NewPos.Height, False, True)
            If SelectionSizing Then
                picSelection.Left = pselectionNW.Left + (pselectionNW.Width \ 2)
                picSelection.Top = pselectionNW.Top + (pselectionNW.Height \ 2)
                picSelection.Width = pselectionSE.Left - pselectionNW.Left
                picSelection.Height = pselectionSE.Top - pselectionNW.Top
                ' The paint area under the hidden selection is repainted so the outline can be
                ' seen moving during the resize.
                picPaintArea.Invalidate(New Rectangle(picSelection.Left - 1, picSelection.Top - 1, picSelection.Width + 1, picSelection.Height + 1))
                picPaintArea.Update()
                SelectionMoved = True
            ElseIf picText.Visible Then
                picText.Left = pselectionNW.Left + (pselectionNW.Width \ 2)
                picText.Top = pselectionNW.Top + (pselectionNW.Height \ 2)
                picText.Width = pselectionSE.Left - pselectionNW.Left
                picText.Height = pselectionSE.Top - pselectionNW.Top
                ' For text, the box is resized live and the text tool re-renders into it, so no
                ' rescale happens on mouse-up.
                RaiseEvent ObjectMovedResized(Me, New ObjectMovedResizedEventArgs("Text", picText.ClientRectangle))
                UpdateTextTool()
                picText.Refresh()
            End If
            RefreshPaintArea()
        End If
    End Sub

    Private Sub pselection_MouseUp(sender As Object, e As MouseEventArgs) Handles pselectionW.MouseUp, pselectionNW.MouseUp, pselectionSW.MouseUp, pselectionN.MouseUp, pselectionS.MouseUp, pselectionNE.MouseUp, pselectionSE.MouseUp, pselectionE.MouseUp
        If IsMouseDown Then
            IsMouseDown = False
            ' Only a selection resize rescales pixels; a text resize needs nothing more.
            If SelectionSizing Then
                'resize everything
                Dim wRatio As Double = (picSelection.Width / ZoomLevel) / picSelection.Image.Width
                Dim hRatio As Double = (picSelection.Height / ZoomLevel) / picSelection.Image.Height
                Dim oldImage As Image = picSelection.Image
                picSelection.Image = ResizeImage(oldImage, CInt(oldImage.Width * wRatio), CInt(oldImage.Height * hRatio), Drawing2D.InterpolationMode.NearestNeighbor)
                ' The old image is kept if FindNext still holds it as its search pattern.
                If oldImage IsNot picSelection.Image AndAlso oldImage IsNot PixelsToFind Then oldImage.Dispose()
                If SelectionMask IsNot Nothing Then
                    Dim oldMask As Image = SelectionMask
                    ' The mask is resized to the new image size and not by ratio, so rounding
                    ' cannot leave it out of step with the image.
                    SelectionMask = ResizeImage(SelectionMask, picSelection.Image.Width, picSelection.Image.Height, Drawing2D.InterpolationMode.NearestNeighbor)
                    If oldMask IsNot SelectionMask Then oldMask.Dispose()
                    ' The outline points are scaled only when a mask exists; a rectangular
                    ' selection has no points to update.
                    For i As Integer = 0 To SelectionPoints.Count - 1
                        SelectionPoints.Item(i) = New Point(CInt(SelectionPoints.Item(i).X * wRatio), CInt(SelectionPoints.Item(i).Y * hRatio))
                    Next
                End If
                SelectionSizing = False
                picSelection.Visible = True
            End If
            ' The handles hidden at mouse-down are shown again for both selection and text.
            SetSelectionPointVisibility(True)
        End If
    End Sub
    Private Sub pBezier_MouseDown(sender As Object, e As MouseEventArgs) Handles pBezier4.MouseDown, pBezier3.MouseDown, pBezier2.MouseDown, pBezier1.MouseDown
        ' Bezier handle presses only record the press state and the cursor position.
        IsMouseDown = True
        PrevCursorX = e.X
        PrevCursorY = e.Y
    End Sub
End Class
