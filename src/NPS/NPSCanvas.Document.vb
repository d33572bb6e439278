' Partial class of a WinForms canvas control that creates, opens, recovers and closes the current
' NPSDocument and changes its layers, selection and canvas size. Open, new and recover each set
' CurrentDocument, raise DocumentChanged, pick an active layer, fit the canvas, then reset zoom,
' undo history and the modified flag. Layer and canvas edits record undo steps before swapping
' bitmaps, and several are grouped with BeginMultiUndoStep/EndMultiUndoStep so they undo as one.
' After a change the code invalidates the paint area and raises LayerDataUpdated or
' UpdateDocumentState so listeners can refresh.
Partial Public Class NPSCanvas
    Inherits UserControl

#Disable Warning IDE1006
#Enable Warning IDE1006

    ''' <summary>
    ''' Draws a pixel grid over the zoomed canvas, spaced one document pixel (ZoomLevel screen
    ''' pixels) apart, but only when zoom is 4x or more.
    ''' </summary>
    Private Sub DrawZoomGrid(Rect As RectangleF, g As Graphics)
        If ZoomLevel < 4.0F Then
            Return
        End If
        ' The rectangle is passed through the mdlMath snap helpers first, and the lines are then
        ' laid out from its X and Y in steps of ZoomLevel.
        Rect.X = mdlMath.SnapFloor(Rect.X, ZoomLevel)
        Rect.Y = mdlMath.SnapFloor(Rect.Y, ZoomLevel)
        Rect.Width = mdlMath.SnapCeiling(Rect.Width, ZoomLevel)
        Rect.Height = mdlMath.SnapCeiling(Rect.Height, ZoomLevel)
        Dim p As New Pen(Color.FromArgb(128, 128, 128, 128))
        For x As Integer = 0 To Rect.Width
            g.DrawLine(p, Rect.X + (x * ZoomLevel), 0, Rect.X + (x * ZoomLevel), Rect.Height + Rect.Y)
        Next
        For y As Integer = 0 To Rect.Height
            g.DrawLine(p, 0, Rect.Y + (y * ZoomLevel), Rect.Width + Rect.X, Rect.Y + (y * ZoomLevel))
        Next
        p.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds the background bitmap to fill the paint area in document pixels. For example, an
    ''' 800-pixel-wide client area at zoom 2 gives a 400-pixel-wide bitmap.
    ''' </summary>
    Private Sub UpdatePicSize()
        If CurrentDocument Is Nothing Then
            Return
        End If
        ' The undo step is recorded while the old bitmap is still intact, because that bitmap is
        ' disposed further down.
        SetUndoStep("Canvas Size", 0, NPSUndoAction.ImageData, CurrentDocument.BackgroundLayer.ImageData, False)
        Dim oldBackground As Bitmap = CurrentDocument.BackgroundLayer.ImageData
        Dim newBackground As New Bitmap(CInt(picPaintArea.ClientRectangle.Width / ZoomLevel), CInt(picPaintArea.ClientRectangle.Height / ZoomLevel))
        Dim g As Graphics = Graphics.FromImage(newBackground)
        g.Clear(Color.Transparent)
        ' Only the strips to the right of and below the old image are filled: white in Alpha mode,
        ' the paint background colour in Keyed mode. In any other mode they stay transparent from
        ' the Clear.
        If TransparencyEditingMode = mdlGraphics.NPSTransparencyEditingMode.Alpha Then
            Using b As New SolidBrush(Color.White)
                g.FillRectangle(b, New Rectangle(oldBackground.Width, 0, newBackground.Size.Width - oldBackground.Width, newBackground.Size.Height))
                g.FillRectangle(b, New Rectangle(0, oldBackground.Height, newBackground.Size.Width, newBackground.Size.Height - oldBackground.Height))
            End Using
        ElseIf TransparencyEditingMode = mdlGraphics.NPSTransparencyEditingMode.Keyed Then
            Using b As New SolidBrush(PaintBackgroundColor)
                g.FillRectangle(b, New Rectangle(oldBackground.Width, 0, newBackground.Size.Width - oldBackground.Width, newBackground.Size.Height))
                g.FillRectangle(b, New Rectangle(0, oldBackground.Height, newBackground.Size.Width, newBackground.Size.Height - oldBackground.Height))
            End Using
        End If
        g.DrawImage(oldBackground, 0, 0)
        g.Dispose()
        picPaintArea.Invalidate()
        CurrentDocument.BackgroundLayer.ImageData.Dispose()
        oldBackground = Nothing
        CurrentDocument.BackgroundLayer.ImageData = newBackground
        IsImageModified = True
        RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(CurrentDocument.BackgroundLayer))
    End Sub

    ''' <summary>
    ''' Clears the active layer, or the floating selection when one is shown, after
    ''' PromptCanEditLayer allows the edit.
    ''' </summary>
    Public Sub ClearImage()
        If Not PromptCanEditLayer(ActiveLayer) Then
            Return
        End If
        ' The fill colour is decided in order, and each later rule overrides the earlier ones.
        ' Alpha editing gives transparent and other modes give the paint background colour. A
        ' non-background layer with alpha transparency then forces transparent. A layer carrying
        ' the XNPSMaskFromLayer metadata key always clears to white.
        Dim bgColor As Color = If(TransparencyEditingMode = mdlGraphics.NPSTransparencyEditingMode.Alpha, Color.Transparent, PaintBackgroundColor)
        If ActiveLayer.TransparencyMode = NPSLayerTransparencyMode.AlphaBit OrElse ActiveLayer.TransparencyMode = NPSLayerTransparencyMode.AlphaChannel Then
            If Object.ReferenceEquals(ActiveLayer, CurrentDocument.BackgroundLayer) = False Then
                bgColor = Color.Transparent
            End If
        End If
        If ActiveLayer.Metadata.ContainsKey("XNPSMaskFromLayer") Then
            bgColor = Color.White
        End If
        If Not picSelection.Visible Then
            If ActiveLayer Is CurrentDocument.BackgroundLayer Then
                SetUndoStep("Clear Image")
            Else
                SetUndoStep("Clear Layer")
            End If
            Using g As Graphics = Graphics.FromImage(ActiveLayer.ImageData)
                g.Clear(bgColor)
            End Using
            picPaintArea.Invalidate()
            IsImageModified = True
        Else
            ' The selection branch fills with PaintBackgroundColor regardless of the colour chosen
            ' above. It records no undo step and does not set IsImageModified.
            Using g As Graphics = Graphics.FromImage(picSelection.Image)
                g.Clear(PaintBackgroundColor)
            End Using
            picSelection.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Routes a colour to the foreground, the background or the document's transparent-background
    ''' colour. TransparentBack only counts when IsBackground is False. The event always reports the
    ''' colour and flags exactly as passed in.
    ''' </summary>
    Public Sub SetPaintColor(Color As Color, Optional IsBackground As Boolean = False, Optional InternalOnly As Boolean = False, Optional TransparentBack As Boolean = False)
        If Not IsBackground Then
            If TransparentBack Then
                SetTransparentBackgroundColor(Color)
            Else
                PaintForegroundColor = Color
                ' The persistent pen exists only after InitPersistentPaintObjects has run, so it
                ' may still be Nothing here.
                If Not pPen Is Nothing Then
                    pPen.Color = Color
                End If
            End If
        Else
            PaintBackgroundColor = Color
        End If

        UpdateTextTool()
        UpdatePaint()
        RaiseEvent PaintColorChanged(Me, New ColorChangeEventArgs(Color, IsBackground, InternalOnly, TransparentBack))
    End Sub

    Public Sub UpdatePaint()
        ' Redraws the placed Bezier preview by calling its mouse-move handler directly with
        ' Nothing arguments.
        If BezierPlaced Then pBezier_MouseMove(Nothing, Nothing)
    End Sub

    Public Sub SetTransparentBackgroundColor(Color As Color)
        If CurrentDocument Is Nothing Then
            Return
        End If
        ' Only fully opaque colours are stored. A colour with alpha 254, for example, is stored as
        ' Color.Transparent.
        If Color.A = 255 Then
            CurrentDocument.TransparentBackgroundColor = Color
        Else
            CurrentDocument.TransparentBackgroundColor = Color.Transparent
        End If
        RefreshPaintArea()
    End Sub

    ''' <summary>
    ''' Tears down the selection, text and undo history before disposing the document, then tells
    ''' listeners that no document is open and hides the canvas.
    ''' </summary>
    Public Sub CloseDocument()
        ClearSelection()
        ClearText()
        ClearUndoSteps(False)
        If Not CurrentDocument Is Nothing Then
            CurrentDocument.Dispose()
        End If
        CurrentDocument = Nothing
        RaiseEvent DocumentChanged(Me, New DocumentStateEventArgs(False, False))
        RaiseEvent ColorModeChanged(Me, New ColorModeChangeEventArgs(GetCurrentColorMode()))
        AnimationPause()
        RaiseEvent DocumentAnimationEnabledChanged(Me, New AnimationEnabledEventArgs(False))
        SetCanvasVisible(False)
        IsImageModified = False
    End Sub

    Public Sub NewDocument(dt As DocumentTemplate)
        ' The current document is closed before the template is checked, so a template with a
        ' Source throws only after the previous document is already gone.
        CloseDocument()
        If Not String.IsNullOrEmpty(dt.Source) Then
            Throw New ArgumentException("Template with a source file should be opened via OpenDocument instead")
        End If
        CurrentDocument = New NPSDocument(dt.Size.Width, dt.Size.Height, Nothing)
        RaiseEvent DocumentChanged(Me, New DocumentStateEventArgs(True, False))
        SetActiveLayer(CurrentDocument.BackgroundLayer, False)
        FitCanvasToDocument(Nothing, False)
        Using g As Graphics = Graphics.FromImage(ActiveLayer.ImageData)
            Dim bgColor As String = dt.BackColor
            ' A blank or whitespace-only BackColor falls back to "white" before it goes to
            ' ResolveColor.
            If bgColor.Trim = "" Then bgColor = "white"
            g.Clear(ResolveColor(bgColor))
        End Using
        ' The history is cleared after the fill, so the initial background colour cannot be
        ' undone.
        ClearUndoSteps(True)
        IsImageModified = False
        SetCanvasVisible(True)

        InitPersistentPaintObjects()
        SetZoomLevel(1)
        RefreshPaintArea()
        UpdateDocumentState()
        AnimationPause()
        UpdateDocumentAnimationState()
    End Sub

    ''' <summary>
    ''' Installs an already loaded document. Unlike NewDocument, it replaces the reference without
    ''' calling CloseDocument.
    ''' </summary>
    Public Sub OpenDocument(doc As NPSDocument)
        If doc Is Nothing Then
            Throw New Exception("You must specify a document")
        End If
        If Not CurrentDocument Is Nothing Then
            System.Diagnostics.Debugger.Break()
            CurrentDocument = Nothing
        End If

        CurrentDocument = doc
        RaiseEvent DocumentChanged(Me, New DocumentStateEventArgs(True, False))
        SetActiveLayer(CurrentDocument.ActiveLayerIndex, True)
        ' One-time canvas setup runs only when IsDocumentOpen reports no open document.
        If Not IsDocumentOpen Then
            SetCanvasVisible(True)
            AdjustPaintResizeBox()
            InitPersistentPaintObjects()
        End If

        PlaceSelection(False)
        ClearBezier()
        FitCanvasToDocument(Nothing, False)
        ClearSelection()
        SetZoomLevel(1)
        picPaintArea.Invalidate()
        ' Scrolls the view back to the top-left corner of the new document.
        PaintAreaPanel.AutoScrollPosition = New Point(0, 0)
        ClearUndoSteps(True)
        IsImageModified = False
        UpdateDocumentState()
        AnimationPause()
        UpdateDocumentAnimationState()
    End Sub

    ''' <summary>
    ''' Rebuilds a document from a saved undo manager. The bitmap in the first state sets the
    ''' document size and the initial background pixels.
    ''' </summary>
    Public Sub RecoverDocument(SrcUndoManager As NPSUndoManager2)
        Dim NewImage As Bitmap = Nothing
        CloseDocument()
        DebMsg("SrcUndoManager has " & SrcUndoManager.Count & " states", mdlDebug.NPSDebugMessageType.PlainText)
        Dim playstate = SrcUndoManager.GetStateAt(0)
        If TypeOf playstate.State Is Bitmap Then
            NewImage = playstate.State
        End If
        ' If the first state holds no bitmap, the method returns after a message box, and the
        ' previous document has already been closed.
        If NewImage Is Nothing Then
            MsgBox("Unable to determine image dimensions. Aborting.")
            Return
        End If
        CurrentDocument = New NPSDocument(NewImage.Size.Width, NewImage.Size.Height, Nothing)
        RaiseEvent DocumentChanged(Me, New DocumentStateEventArgs(True, False))
        SetActiveLayer(CurrentDocument.BackgroundLayer, False)
        FitCanvasToDocument(Nothing, False)

        Using g As Graphics = Graphics.FromImage(ActiveLayer.ImageData)
            g.Clear(Color.Transparent)
            g.DrawImage(NewImage, New Point(0, 0))
        End Using

        UndoManager = SrcUndoManager
        SetCanvasVisible(True)
        InitPersistentPaintObjects()
        SetZoomLevel(1)
        RefreshPaintArea()
        UpdateDocumentState()

        ' BlockUndo stops the replay from recording new steps. States 0 to Position-1 are
        ' reapplied in order; a Position of 3, for example, replays states 0, 1 and 2.
        UndoManager.BlockUndo = True
        For i = 0 To UndoManager.Position - 1
            ApplyUndoState(UndoManager.GetStateAt(i), True)
        Next
        UndoManager.BlockUndo = False
        RaiseEvent UndoStateChanged(Me, New UndoStateEventArgs(UndoManager.CanUndo, UndoManager.CanRedo, UndoManager.UndoName, UndoManager.RedoName))
        AnimationPause()
        UpdateDocumentAnimationState()
    End Sub

    ''' <summary>
    ''' -2 is the sentinel that ReplaceLayer turns into the index of the active layer.
    ''' </summary>
    Public Sub ReplaceActiveLayer(NewImage As Bitmap, ActionName As String)
        ReplaceLayer(NewImage, -2, ActionName, False)
    End Sub
    Public Sub ReplaceActiveLayer(NewImage As Bitmap, NewMask As Bitmap, ActionName As String, Optional MultiUndoPart As Boolean = False)
        ' With no mask this falls back to the plain overload, which keeps the mask-size check.
        If NewMask Is Nothing Then
            ReplaceActiveLayer(NewImage, ActionName)
            Return
        End If
        If NewImage Is Nothing Then Throw New ArgumentException("NewImage is required")
        'If the replacement does not use multi-undo but an action name is given, then do a multi-undo anyway
        If Not MultiUndoPart AndAlso ActionName <> "" Then
            BeginMultiUndoStep(ActionName)
        End If
        ReplaceLayer(NewImage, -2, If(ActionName <> "", ActionName & ".Replace", ""), True)
        SetLayerMask(ActiveLayer, New FastBitmap(NewMask), ActionName = "")
        If Not MultiUndoPart AndAlso ActionName <> "" Then
            EndMultiUndoStep()
        End If
    End Sub
    ''' <summary>
    ''' Same grouping as the masked ReplaceActiveLayer, but for any layer index. The mask is set on
    ''' the layer that CurrentDocument.ResolveLayer returns for Target.
    ''' </summary>
    Public Sub ReplaceLayer(NewImage As Bitmap, NewMask As Bitmap, Target As Integer, ActionName As String, Optional MultiUndoPart As Boolean = False)
        If Not MultiUndoPart AndAlso ActionName <> "" Then
            BeginMultiUndoStep(ActionName)
        End If
        ReplaceLayer(NewImage, Target, If(ActionName <> "", ActionName & ".Replace", ""), True)
        SetLayerMask(CurrentDocument.ResolveLayer(Target), New FastBitmap(NewMask), ActionName = "")
        If Not MultiUndoPart AndAlso ActionName <> "" Then
            EndMultiUndoStep()
        End If
    End Sub

    ''' <summary>
    ''' Core layer swap that the other Replace methods use. Target is a layer index, or -2 for the
    ''' active layer.
    ''' </summary>
    Public Sub ReplaceLayer(NewImage As Bitmap, Target As Integer, ActionName As String, Optional IgnoreMaskWarning As Boolean = False)
        If Target = -2 Then Target = CurrentDocument.Layers.IndexOf(ActiveLayer)
        Dim layer = CurrentDocument.Layers(Target)
        ' Passing the layer's own bitmap throws before any undo step is taken.
        If Object.ReferenceEquals(layer.ImageData, NewImage) Then
            Throw New Exception("Cannot replace a layer with itself")
        End If
        ' If an existing mask no longer matches the new image size and the caller did not opt out,
        ' the mask is deleted and the user is warned.
        If layer.Mask IsNot Nothing And Not IgnoreMaskWarning Then
            If layer.Mask.Width <> NewImage.Width OrElse layer.Mask.Height <> NewImage.Height Then
                DebMsg("Layer data was set without explicitly setting or clearing mask", mdlDebug.NPSDebugMessageType.Error)
                DeleteLayerMask(layer, False)
                MsgBoxEx("MaskImplicitlyDeleted", "The layer's mask was implicitly deleted", "The mask must be the same width and height as the image data." & vbCrLf & vbCrLf & "For more control over this operation, delete the mask manually next time.", "Layer Mask", Enums.NPSDialogButtonFlags.OK, Nothing, Enums.NPSDialogIcon.Warning, Nothing, True, False, "", "", "", "", "", "", "", "", "", "", ParentForm)
                System.Diagnostics.Debugger.Break()
            End If
        End If
        'Set the undo step for the previous image data
        If ActionName <> "" Then
            SetUndoStep(ActionName, Target, NPSUndoAction.ImageData, layer.ImageData, False)
            IsImageModified = True
        End If
        layer.ImageDataFast = New FastBitmap(NewImage)
        ' The canvas is refitted only when the background layer changes.
        If layer.Equals(CurrentDocument.BackgroundLayer) Then
            FitCanvasToDocument(Nothing, False)
        End If
        RefreshPaintArea()
        RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(layer))
        UpdateDocumentState()
    End Sub

    ''' <summary>
    ''' Swaps the floating selection's image, or creates a selection at the origin when none is
    ''' active.
    ''' </summary>
    Public Sub ReplaceSelection(NewImage As Bitmap)
        If IsSelectionActive Then
            Dim referSizeCache As Boolean = NewImage.Size <> picSelection.Image.Size
            picSelection.Image = NewImage
            ' When the size changes, the picture box is rescaled by zoom (50x40 at zoom 2 becomes
            ' 100x80) and the outline points are dropped.
            If referSizeCache Then
                picSelection.Size = New Size(NewImage.Width * ZoomLevel, NewImage.Height * ZoomLevel)
                SelectionPoints.Clear()
            End If
        Else
            MakeSelection(0, 0, NewImage.Width, NewImage.Height, NewImage, True, False, Nothing)
        End If
        SelectionStartedExternally = True
        picSelection.Refresh()
    End Sub

    ''' <summary>
    ''' The mask is resized with the same arguments so that it stays the same size as the image, and
    ''' both go through one "Resize" undo step.
    ''' </summary>
    Public Sub ResizeActiveLayer(resizeargs As NPSImageResizeArgs)
        Dim newImageData As Bitmap = ResizeImage(ActiveLayer.ImageData, resizeargs)
        Dim newMaskData As Bitmap = Nothing
        If ActiveLayer.Mask IsNot Nothing Then
            newMaskData = ResizeImage(ActiveLayer.Mask.ImageData, resizeargs)
        End If
        ReplaceActiveLayer(newImageData, newMaskData, "Resize", False)
    End Sub

    Public Sub ResizeSelection(resizeargs As NPSImageResizeArgs)
        If Not picSelection.Visible Then
            Throw New Exception("No selection exists")
        End If
        Dim newImageData As Bitmap = ResizeImage(picSelection.Image, resizeargs)
        If Not SelectionMask Is Nothing Then
            SelectionMask = ResizeImage(SelectionMask, resizeargs)
            Dim x1 As Integer, y1 As Integer
            ' Outline points are rescaled by the ratio of new mask size to old image size.
            ' picSelection.Image still holds the old image at this point. For example, X 10 with
            ' an old width of 100 and a new mask width of 200 becomes 20.
            For i = 0 To SelectionPoints.Count - 1
                x1 = Math.Round(SelectionPoints(i).X / picSelection.Image.Width * SelectionMask.Width)
                y1 = Math.Round(SelectionPoints(i).Y / picSelection.Image.Height * SelectionMask.Height)
                SelectionPoints(i) = New Point(x1, y1)
            Next
        End If
        picSelection.Image = newImageData
        ' The picture box size is the image size times zoom, so the selection stays aligned with
        ' the canvas.
        picSelection.Width = picSelection.Image.Width * ZoomLevel
        picSelection.Height = picSelection.Image.Height * ZoomLevel
        UpdateSelectionAfterMove()
    End Sub

    Public Sub ResizeCanvas(resizeargs As NPSImageResizeArgs, Optional MultiPart As Boolean = False)
        ResizeCanvas(resizeargs.Width, resizeargs.Height, resizeargs.Units, resizeargs.Alignment, resizeargs.FillColor, MultiPart)
    End Sub

    ''' <summary>
    ''' Grows or shrinks the canvas by replacing only the background bitmap. The other layers are
    ''' moved by the same offset so they stay aligned with it.
    ''' </summary>
    Public Sub ResizeCanvas(ResizeWidth As Integer, ResizeHeight As Integer, ResizeUnits As NPSImageUnits, Alignment As ContentAlignment, FillColor As Color, Optional MultiPart As Boolean = False)
        Dim imageWidth = CurrentDocument.Size.Width
        Dim imageHeight = CurrentDocument.Size.Height
        Dim newImageWidth, newImageHeight As Integer
        Select Case ResizeUnits
            Case NPSImageUnits.Pixels
                newImageWidth = ResizeWidth
                newImageHeight = ResizeHeight
            ' Percent is relative to the current size. For example, 50 on a width of 300 gives
            ' 150. Any unit not handled here leaves 0, which the clamps below raise to 1.
            Case NPSImageUnits.Percent
                newImageWidth = CInt(ResizeWidth / 100 * imageWidth)
                newImageHeight = CInt(ResizeHeight / 100 * imageHeight)
        End Select
        If newImageWidth < 1 Then
            newImageWidth = 1
        End If
        If newImageHeight < 1 Then
            newImageHeight = 1
        End If
        Dim newImageData As New Bitmap(newImageWidth, newImageHeight)
        Dim g As Graphics = Graphics.FromImage(newImageData)
        g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
        Dim copyImgX, copyImgY As Integer
        ' The offset places the old image inside the new one. It is negative when the canvas
        ' shrinks, which crops the old image. For MiddleCenter, a width of 300 going to 400 gives
        ' 50. An odd difference such as 101/2 = 50.5 is rounded to even by the implicit
        ' conversion, giving 50.
        Select Case Alignment
            Case ContentAlignment.TopLeft
                copyImgX = 0
                copyImgY = 0
            Case ContentAlignment.TopCenter
                copyImgX = (newImageWidth - CurrentDocument.Size.Width) / 2
                copyImgY = 0
            Case ContentAlignment.TopRight
                copyImgX = newImageWidth - CurrentDocument.Size.Width
                copyImgY = 0
            Case ContentAlignment.MiddleLeft
                copyImgX = 0
                copyImgY = (newImageHeight - CurrentDocument.Size.Height) / 2
            Case ContentAlignment.MiddleCenter
                copyImgX = (newImageWidth - CurrentDocument.Size.Width) / 2
                copyImgY = (newImageHeight - CurrentDocument.Size.Height) / 2
            Case ContentAlignment.MiddleRight
                copyImgX = newImageWidth - CurrentDocument.Size.Width
                copyImgY = (newImageHeight - CurrentDocument.Size.Height) / 2
            Case ContentAlignment.BottomLeft
                copyImgX = 0
                copyImgY = newImageHeight - CurrentDocument.Size.Height
            Case ContentAlignment.BottomCenter
                copyImgX = (newImageWidth - CurrentDocument.Size.Width) / 2
                copyImgY = newImageHeight - CurrentDocument.Size.Height
            Case ContentAlignment.BottomRight
                copyImgX = newImageWidth - CurrentDocument.Size.Width
                copyImgY = newImageHeight - CurrentDocument.Size.Height
        End Select
        Try
            If Not MultiPart Then
                BeginMultiUndoStep("Canvas Size")
            End If
            ' The undo step is taken before the bitmap is replaced, so undo restores the old
            ' background and its size.
            SetUndoStep("CanvasSize.BackgroundResize", 0, NPSUndoAction.ImageData, CurrentDocument.BackgroundLayer.ImageData, False)
            g.Clear(FillColor)
            g.DrawImageUnscaled(CurrentDocument.BackgroundLayer.ImageData, New Point(copyImgX, copyImgY))
            CurrentDocument.BackgroundLayer.ImageData = newImageData
            If copyImgX <> 0 OrElse copyImgY <> 0 Then
                Dim l As NPSLayer
                ' Index 0 is skipped because the background has already been shifted by drawing it
                ' at the offset.
                For i = 1 To CurrentDocument.Layers.Count - 1
                    l = CurrentDocument.ResolveLayer(i)
                    SetLayerLocation(l, New Point(l.Location.X + copyImgX, l.Location.Y + copyImgY))
                Next
            End If
            If Not MultiPart Then EndMultiUndoStep()
        Catch ex As Exception
            If Not MultiPart Then TryEndMultiUndoStep()
            Throw
        Finally
            g.Dispose()
        End Try
        FitCanvasToDocument(Nothing, False)
        RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(CurrentDocument.BackgroundLayer))
        RefreshPaintArea()
        IsImageModified = True
        UpdateDocumentState()
    End Sub

End Class
