' Implements the crop, fit, canvas-resize, selection-outline resize and flip commands for the
' canvas control. Per-layer operations draw the old layer image into a new bitmap at a negative
' offset. Inside an undo group they then replace the layer and its mask and move the layer, so its
' pixels stay at the same canvas position. The MultiUndoPart flag lets a caller such as CropFit
' wrap many layer edits in one undo step it opens and closes itself. CropFit maps a target and
' source pair to these helpers. Selection work acts on picSelection.Image, SelectionMask and
' SelectionPoints together, keeping them aligned.
Imports System.Drawing.Drawing2D

Partial Public Class NPSCanvas
    Inherits UserControl

#Region "Fields"

#End Region

#Region "Layer Modification"

#End Region

    ''' <summary>
    ''' Changes the floating selection's canvas size without scaling its pixels. The old image is
    ''' copied into a bitmap of the new size at an offset chosen by Alignment, and the uncovered
    ''' area is filled with FillColor. Example: Percent 150 on a 200 px wide image gives 300, and
    ''' MiddleCenter gives newx = (300 - 200) / 2 = 50. A shrink gives negative offsets, which clip
    ''' the opposite edges.
    ''' </summary>
    Public Sub ResizeSelectionOutline(resizeargs As mdlGraphics.NPSImageResizeArgs)
        Dim newwidth As Integer
        Dim newheight As Integer
        Dim newoutline As Bitmap
        Dim qo As Graphics
        Dim newsvg As Bitmap
        Dim qs As Graphics
        ' The Double results of the percent formulas are converted to Integer by rounding, with
        ' halves going to even. A unit not listed here leaves both sizes at zero, and the clamps
        ' below turn that into 1x1.
        Select Case resizeargs.Units
            Case mdlGraphics.NPSImageUnits.Pixels
                newwidth = resizeargs.Width
                newheight = resizeargs.Height
            Case mdlGraphics.NPSImageUnits.Percent
                newwidth = resizeargs.Width / 100 * picSelection.Image.Width
                newheight = resizeargs.Height / 100 * picSelection.Image.Height
        End Select
        ' Bitmap cannot be created with a zero or negative size, so each dimension is kept at 1 or
        ' more.
        If newwidth < 1 Then
            newwidth = 1
        End If
        If newheight < 1 Then
            newheight = 1
        End If
        newoutline = New Bitmap(newwidth, newheight)
        qo = Graphics.FromImage(newoutline)
        qo.PixelOffsetMode = PixelOffsetMode.Half
        ' The second bitmap becomes the new SelectionMask and is built in step with the outline
        ' image so both share one size and offset.
        newsvg = New Bitmap(newwidth, newheight)
        qs = Graphics.FromImage(newsvg)
        qs.PixelOffsetMode = PixelOffsetMode.Half
        Dim newx As Integer
        Dim newy As Integer
        ' Offsets are in new-bitmap pixels. Example: BottomRight with a new height of 300 and an
        ' old height of 200 puts newy at 100. An alignment not listed leaves 0,0, the same as
        ' TopLeft. Halved differences round halves to even, so (301 - 200) / 2 gives 50.
        Select Case resizeargs.Alignment
            Case ContentAlignment.TopLeft
                newx = 0
                newy = 0
            Case ContentAlignment.TopCenter
                newx = (newwidth - picSelection.Image.Width) / 2
                newy = 0
            Case ContentAlignment.TopRight
                newx = newwidth - picSelection.Image.Width
                newy = 0
            Case ContentAlignment.MiddleLeft
                newx = 0
                newy = (newheight - picSelection.Image.Height) / 2
            Case ContentAlignment.MiddleCenter
                newx = (newwidth - picSelection.Image.Width) / 2
                newy = (newheight - picSelection.Image.Height) / 2
            Case ContentAlignment.MiddleRight
                newx = newwidth - picSelection.Image.Width
                newy = (newheight - picSelection.Image.Height) / 2
            Case ContentAlignment.BottomLeft
                newx = 0
                newy = newheight - picSelection.Image.Height
            Case ContentAlignment.BottomCenter
                newx = (newwidth - picSelection.Image.Width) / 2
                newy = newheight - picSelection.Image.Height
            Case ContentAlignment.BottomRight
                newx = newwidth - picSelection.Image.Width
                newy = newheight - picSelection.Image.Height
        End Select
        ' The fill is painted first so the old image, drawn unscaled on top, covers it only inside
        ' its own footprint.
        qo.Clear(resizeargs.FillColor)
        qo.DrawImageUnscaled(picSelection.Image, New Point(newx, newy))
        ' The new mask starts black. The old selection's footprint then gets the existing mask, or
        ' a solid white rectangle of the old image size when there is no mask.
        qs.Clear(Color.Black)
        If SelectionMask IsNot Nothing Then
            qs.DrawImageUnscaled(SelectionMask, New Point(newx, newy))
        Else
            Using WhiteBrush As New SolidBrush(Color.White)
                qs.FillRectangle(WhiteBrush, New Rectangle(newx, newy, picSelection.Image.Width, picSelection.Image.Height))
            End Using
        End If
        ' Outline points move by the same offset as the pixels so the drawn selection edge keeps
        ' tracking the content.
        For cd As Integer = 0 To SelectionPoints.Count - 1
            SelectionPoints(cd) = New Point(SelectionPoints(cd).X + newx, SelectionPoints(cd).Y + newy)
        Next
        ' The old image is only disposed here, after both drawing passes above have read from it.
        picSelection.Image.Dispose()
        picSelection.Image = newoutline
        ' After this step SelectionMask is set to the new bitmap even when it was Nothing before.
        If SelectionMask IsNot Nothing Then
            SelectionMask.Dispose()
        End If
        SelectionMask = newsvg
        qo.Dispose()
        qs.Dispose()
        ' The picture box is sized to the new image so the whole resized selection is shown and
        ' hit-tested.
        picSelection.Width = picSelection.Image.Width
        picSelection.Height = picSelection.Image.Height
        DrawSelectionPoints()
        picSelection.Refresh()
    End Sub

#Region "Crop/Fit"

#Region "Crop To Content"

    ''' <summary>
    ''' Entry point for the active layer. CropLayerToContent repeats the same edit check itself.
    ''' </summary>
    Public Sub CropActiveLayerToContent()
        If Not PromptCanEditLayer(ActiveLayer) Then Exit Sub
        CropLayerToContent(ActiveLayer)
    End Sub

    ''' <summary>
    ''' Shrinks a layer to the bounding box of its content and returns False when the layer cannot
    ''' be edited or has no content. SilentFail only suppresses the error dialog, and the debug
    ''' message is still written. When MultiUndoPart is True the caller must own the surrounding
    ''' BeginMultiUndoStep/EndMultiUndoStep pair.
    ''' </summary>
    Public Function CropLayerToContent(Layer As NPSLayer, Optional MultiUndoPart As Boolean = False, Optional SilentFail As Boolean = False) As Boolean
        If Not PromptCanEditLayer(Layer) Then
            DebMsg("CropLayerToContent failed because the layer cannot be edited", mdlDebug.NPSDebugMessageType.PlainText)
            Return False
        End If

        Dim LayerImage As Bitmap = Layer.ImageData
        Dim ContentBounds As Rectangle
        Dim NewImage As Bitmap
        Dim NewMask As Bitmap

        Dim KeyColor As Color
        ' Only the background layer in Keyed mode passes the paint background color. Every other
        ' case leaves KeyColor at its default value.
        If Layer Is CurrentDocument.BackgroundLayer AndAlso TransparencyEditingMode = mdlGraphics.NPSTransparencyEditingMode.Keyed Then KeyColor = PaintBackgroundColor ' Background layer in Keyed mode: Respect key color for crop bounds detection

        ContentBounds = mdlGraphics.GetContentBounds(LayerImage, KeyColor)

        ' An empty result from GetContentBounds ends the call here, before any bitmap is allocated
        ' or undo step opened.
        If ContentBounds.Width = 0 Or ContentBounds.Height = 0 Then
            If Not SilentFail Then MsgBoxEx("", "There is no content to crop to", "There are no non-transparent pixels available in the specified layer.", "", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", ParentForm)
            DebMsg("CropLayerToContent failed because there are no non-transparent pixels available", mdlDebug.NPSDebugMessageType.PlainText)
            Return False
        End If

        ' The cropped layer is exactly the content box in size. The layer's pixels and mask are
        ' later replaced with this bitmap.
        NewImage = New Bitmap(ContentBounds.Width, ContentBounds.Height)

        Using QuickPaint As Graphics = Graphics.FromImage(NewImage)
            QuickPaint.PixelOffsetMode = PixelOffsetMode.Half

            ' Drawing the source at (-X, -Y) puts content pixel (X, Y) at (0, 0). Example: bounds
            ' (10, 20, 30, 40) draw into the rectangle (-10, -20, 40, 60), whose right and bottom
            ' edges meet the content's right and bottom, and the 30x40 bitmap clips the rest.
            QuickPaint.DrawImageUnscaledAndClipped(
        Layer.ImageData, New Rectangle(0 - ContentBounds.X, 0 - ContentBounds.Y, ContentBounds.Width + ContentBounds.X, ContentBounds.Height + ContentBounds.Y))
        End Using

        NewMask = Nothing

        ' The mask is cropped with the same rectangle so it stays pixel-aligned with the cropped
        ' image.
        If Layer.Mask IsNot Nothing Then
            NewMask = New Bitmap(ContentBounds.Width, ContentBounds.Height)

            Using QuickPaint As Graphics = Graphics.FromImage(NewMask)
                QuickPaint.PixelOffsetMode = PixelOffsetMode.Half

                QuickPaint.DrawImageUnscaledAndClipped(
        Layer.Mask.ImageData, New Rectangle(0 - ContentBounds.X, 0 - ContentBounds.Y, ContentBounds.Width + ContentBounds.X, ContentBounds.Height + ContentBounds.Y))
            End Using
        End If

        ' The undo step is opened only when no caller has opened one. On failure it is closed the
        ' same way and the exception is rethrown, so no group is left open.
        Try
            If Not MultiUndoPart Then BeginMultiUndoStep("Crop to Content")

            ReplaceLayer(NewImage, CurrentDocument.ResolvePosition(Layer), "CropToContent.ReplaceLayer", True)
            If NewMask IsNot Nothing Then SetLayerMask(Layer, New FastBitmap(NewMask), False)
            ' Non-background layers move by the crop offset so the content keeps its canvas
            ' position. Example: a layer at (100, 50) cropped at X=10, Y=20 moves to (110, 70).
            ' The background layer keeps its location.
            If Not Layer Is CurrentDocument.BackgroundLayer Then
                SetLayerLocation(Layer, New Point(ContentBounds.X + Layer.Location.X, ContentBounds.Y + Layer.Location.Y))
            End If

            If Not MultiUndoPart Then EndMultiUndoStep()
        Catch ex As Exception
            If Not MultiUndoPart Then TryEndMultiUndoStep()
            Throw
        End Try

        ' Refresh and the modified flag run after the undo group has closed.
        RefreshPaintArea()
        IsImageModified = True

        Return True
    End Function

#End Region

#Region "Crop To Canvas"

    ''' <summary>
    ''' Crops a layer to the part that overlaps the canvas, taken as the background layer's size.
    ''' The overlap is found in canvas coordinates and then converted to layer-local coordinates for
    ''' FitLayerToBounds. Example: a 100x100 layer at (-30, 10) on a 50x50 canvas overlaps at (0,
    ''' 10, 50, 40), which is local (30, 0, 50, 40).
    ''' </summary>
    Public Sub CropLayerToCanvas(Layer As NPSLayer, Optional MultiUndoPart As Boolean = False)
        If Not PromptCanEditLayer(Layer) Then Exit Sub

        Dim IntersectBounds As Rectangle = Rectangle.Intersect(New Rectangle(Layer.Location.X, Layer.Location.Y, Layer.ImageData.Width, Layer.ImageData.Height), New Rectangle(0, 0, CurrentDocument.BackgroundLayer.ImageData.Width, CurrentDocument.BackgroundLayer.ImageData.Height))
        IntersectBounds.X -= Layer.Location.X
        IntersectBounds.Y -= Layer.Location.Y
        FitLayerToBounds(Layer, IntersectBounds, MultiUndoPart)
    End Sub

#End Region

#Region "Fit To Canvas"

    ''' <summary>
    ''' Entry point for the active layer. FitLayerToCanvas repeats the edit check.
    ''' </summary>
    Public Sub FitActiveLayerToCanvas()
        If Not PromptCanEditLayer(ActiveLayer) Then Exit Sub
        FitLayerToCanvas(ActiveLayer)
    End Sub

    ''' <summary>
    ''' Makes the layer exactly canvas-sized and positioned at the canvas origin. Example: a layer
    ''' at (20, 30) on an 800x600 canvas gets r = (-20, -30, 800, 600) and ends at location (0, 0).
    ''' Canvas areas the layer did not cover become pixels of a freshly created bitmap.
    ''' </summary>
    Public Sub FitLayerToCanvas(Layer As NPSLayer, Optional MultiUndoPart As Boolean = False)
        If Not PromptCanEditLayer(Layer) Then Exit Sub
        FitLayerToBounds(Layer, New Rectangle(0 - Layer.Location.X, 0 - Layer.Location.Y, CurrentDocument.BackgroundLayer.ImageData.Width, CurrentDocument.BackgroundLayer.ImageData.Height), MultiUndoPart)
    End Sub

#End Region

#Region "Crop/Fit To Provided Bounds"

    ''' <summary>
    ''' Re-frames a layer to r, which is in layer-local coordinates. Parts of r inside the old image
    ''' keep their pixels, and parts outside stay as the new bitmap's initial pixels, so this both
    ''' crops and pads. After the call the layer's location is its old location plus r's offset.
    ''' </summary>
    Public Sub FitLayerToBounds(Layer As NPSLayer, r As Rectangle, Optional MultiUndoPart As Boolean = False)
        If Not PromptCanEditLayer(Layer) Then Exit Sub

        Dim NewImage As Bitmap = New Bitmap(r.Width, r.Height)

        Using QuickPaint As Graphics = Graphics.FromImage(NewImage)
            QuickPaint.PixelOffsetMode = PixelOffsetMode.Half

            ' The whole source is drawn at (-r.X, -r.Y) and the new bitmap's size clips it to r.
            QuickPaint.DrawImageUnscaledAndClipped(
        Layer.ImageData, New Rectangle(0 - r.X, 0 - r.Y, Layer.ImageData.Width, Layer.ImageData.Height))
        End Using

        Dim NewMask As Bitmap = Nothing

        If Layer.Mask IsNot Nothing Then
            NewMask = New Bitmap(r.Width, r.Height)

            Using QuickPaint As Graphics = Graphics.FromImage(NewMask)
                QuickPaint.PixelOffsetMode = PixelOffsetMode.Half

                ' The mask uses its own size for the draw rectangle but the same offset, so it
                ' stays aligned with the image.
                QuickPaint.DrawImageUnscaledAndClipped(
        Layer.Mask.ImageData, New Rectangle(0 - r.X, 0 - r.Y, Layer.Mask.ImageData.Width, Layer.Mask.ImageData.Height))
            End Using
        End If

        Try
            If Not MultiUndoPart Then BeginMultiUndoStep("Fit Layer to Bounds")

            ReplaceLayer(NewImage, CurrentDocument.ResolvePosition(Layer), "FitLayerToBounds.ReplaceLayer", True)
            If NewMask IsNot Nothing Then SetLayerMask(Layer, New FastBitmap(NewMask), False)
            ' The location is shifted here for every layer, the background included, unlike
            ' CropLayerToContent.
            SetLayerLocation(Layer, New Point(Layer.Location.X + r.X, Layer.Location.Y + r.Y))

            If Not MultiUndoPart Then EndMultiUndoStep()
        Catch ex As Exception
            If Not MultiUndoPart Then TryEndMultiUndoStep()
            Throw
        End Try

        RefreshPaintArea()
        IsImageModified = True
    End Sub

    ''' <summary>
    ''' Resizes the canvas to r, given in canvas coordinates. The background layer is redrawn into
    ''' an r-sized bitmap, and every other layer is moved by (-r.X, -r.Y) so each keeps its place
    ''' relative to the background pixels. The background edit and the layer moves are grouped in
    ''' one undo step named by UndoStepName.
    ''' </summary>
    Public Sub FitCanvasToBounds(r As Rectangle, Optional UndoStepName As String = "Canvas Size")
        Dim FillColor As Color
        ' Canvas area that the old background does not cover gets this color. A mode not listed
        ' leaves the default Color value.
        Select Case TransparencyEditingMode
            Case mdlGraphics.NPSTransparencyEditingMode.Opaque
                FillColor = Color.White
            Case mdlGraphics.NPSTransparencyEditingMode.Keyed
                FillColor = PaintBackgroundColor
            Case mdlGraphics.NPSTransparencyEditingMode.Alpha
                FillColor = Color.Transparent
        End Select

        ' Do background layer placement
        Try
            BeginMultiUndoStep(UndoStepName)

            Dim NewBackgroundImageData As Bitmap = New Bitmap(r.Width, r.Height)

            Using QuickPaint As Graphics = Graphics.FromImage(NewBackgroundImageData)
                QuickPaint.PixelOffsetMode = PixelOffsetMode.Half

                ' SourceCopy makes the following draw replace the fill instead of blending over
                ' it, so background alpha is copied as it is.
                QuickPaint.CompositingMode = CompositingMode.SourceCopy ' No blending
                QuickPaint.Clear(FillColor)

                ' Layers(0) is used as the background layer here, and the loop below starts at
                ' index 1 to skip it.
                QuickPaint.DrawImageUnscaled(CurrentDocument.Layers(0).ImageData, New Point(0 - r.X, 0 - r.Y))
            End Using

            ReplaceLayer(NewBackgroundImageData, 0, "FitCanvasToBounds.ReplaceBackgroundImageData", False)

            ' Each move is recorded as an undo entry before the location changes, so the old
            ' position is saved. Example: with r at (50, 40), a layer at (60, 60) moves to (10,
            ' 20).
            For cd As Integer = 1 To CurrentDocument.Layers.Count - 1 ' Move the other layers up and left by the amount the background layer was placed up and left
                Dim Layer As NPSLayer = CurrentDocument.ResolveLayer(cd)
                SetUndoStep(Of Point)("FitCanvasToBounds.MoveLayer", cd, NPSUndoAction.LayerLocation, Layer.Location, False)
                Layer.Location = New Point(Layer.Location.X - r.X, Layer.Location.Y - r.Y)
            Next

            EndMultiUndoStep()
        Catch ex As Exception
            TryEndMultiUndoStep()
            Throw
        End Try

        ' Adjust canvas size to fit background
        FitCanvasToDocument(Nothing, False)

        ' These events and the repaint run after FitCanvasToDocument has resized the visible
        ' canvas to the new background.
        RaiseEvent LayerListUpdated(Me, New EventArgs)
        RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(CurrentDocument.ResolveLayer(0)))
        picPaintArea.Refresh()
    End Sub

    ''' <summary>
    ''' Returns a copy of Image cropped to its content, or Nothing when there is no content.
    ''' NewBounds is assigned in both cases and holds the crop box in Image's own coordinates. The
    ''' key color is chosen by whether the active layer is the background, not by where Image came
    ''' from.
    ''' </summary>
    Public Function CropImageToContent(Image As Bitmap, ByRef NewBounds As Rectangle) As Bitmap
        Dim KeyColor As Color
        If ActiveLayer Is CurrentDocument.BackgroundLayer AndAlso TransparencyEditingMode = mdlGraphics.NPSTransparencyEditingMode.Keyed Then KeyColor = PaintBackgroundColor ' Background layer in Keyed mode: Respect key color for crop bounds detection

        NewBounds = mdlGraphics.GetContentBounds(Image, KeyColor)

        If NewBounds.Width = 0 Or NewBounds.Height = 0 Then
            Return Nothing
        End If

        Dim Result As Bitmap = New Bitmap(NewBounds.Width, NewBounds.Height)

        Using QuickPaint As Graphics = Graphics.FromImage(Result)
            QuickPaint.PixelOffsetMode = PixelOffsetMode.Half

            ' The drawing rectangle is built the same way as in CropLayerToContent, putting
            ' content pixel (X, Y) at the result's origin.
            QuickPaint.DrawImageUnscaledAndClipped(
        Image, New Rectangle(0 - NewBounds.X, 0 - NewBounds.Y, NewBounds.Width + NewBounds.X, NewBounds.Height + NewBounds.Y))
        End Using

        Return Result
    End Function
#End Region

    ''' <summary>
    ''' Dispatches a crop/fit command by target and source. Combinations not handled raise
    ''' ArgumentException, and the one combination marked as unimplemented raises
    ''' NotImplementedException. The two selection checks run first so no pair that needs a
    ''' selection starts without one.
    ''' </summary>
    Public Sub CropFit(Target As mdlGraphicsCropFit.CropFitTarget, Source As mdlGraphicsCropFit.CropFitSource)
        If Target = mdlGraphicsCropFit.CropFitTarget.Selection And Not IsSelectionActive Then Throw New ArgumentException("Selection specified as CropFit target but no selection is currently active")
        If Source = mdlGraphicsCropFit.CropFitSource.SelectionBounds And Not IsSelectionActive Then Throw New ArgumentException("Selection specified as CropFit source but no selection is currently active")

        Select Case Target
            Case mdlGraphicsCropFit.CropFitTarget.Selection
                Select Case Source
                    Case mdlGraphicsCropFit.CropFitSource.Content
                        ' CropFit to Selection > Content

                        Dim SelectionBounds As Rectangle = GetSelectionBounds(False)

                        Dim CroppedSelectionImage As Bitmap
                        Dim SelectionContentBounds As Rectangle

                        ' The floating selection image is cropped, and SelectionContentBounds
                        ' comes back relative to that image's top-left corner.
                        CroppedSelectionImage = CropImageToContent(picSelection.Image, SelectionContentBounds)

                        If CroppedSelectionImage Is Nothing Then
                            MsgBoxEx("", "The selection has no content", "There are no non-transparent pixels available in the selection.", "", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", ParentForm)
                            Exit Sub
                        End If

                        ' The old selection is cleared before the cropped one is made. Its origin
                        ' is the old selection origin plus the content offset. Example: a
                        ' selection at (100, 100) with content at (5, 8) becomes a selection at
                        ' (105, 108).
                        ClearSelection()

                        MakeSelection(SelectionBounds.X + SelectionContentBounds.X, SelectionBounds.Y + SelectionContentBounds.Y, CroppedSelectionImage.Width, CroppedSelectionImage.Height, CroppedSelectionImage, True, False, Nothing)

                    Case Else
                        Throw New ArgumentException("Unsupported source for CropFit.Selection: " & Source.ToString)
                End Select
            ' Each active-layer source calls a single helper. That helper opens its own undo step
            ' and shows its own prompts.
            Case mdlGraphicsCropFit.CropFitTarget.ActiveLayer
                Select Case Source
                    Case mdlGraphicsCropFit.CropFitSource.SelectionBounds
                        ' CropFit to ActiveLayer (SelectionBounds)
                        CropActiveLayerToSelection()

                    Case mdlGraphicsCropFit.CropFitSource.Content
                        ' CropFit to ActiveLayer (CurrentLayerContent)
                        CropLayerToContent(ActiveLayer)

                    Case mdlGraphicsCropFit.CropFitSource.CanvasBoundsCropOnly
                        ' CropFit to ActiveLayer (CanvasBoundsCropOnly)
                        CropLayerToCanvas(ActiveLayer)

                    Case mdlGraphicsCropFit.CropFitSource.CanvasBoundsFit
                        ' CropFit to ActiveLayer (CanvasBoundsFit)
                        FitLayerToCanvas(ActiveLayer)

                    Case Else
                        Throw New ArgumentException("Unsupported source for CropFit.ActiveLayer: " & Source.ToString)
                End Select
            Case mdlGraphicsCropFit.CropFitTarget.AllLayers
                Select Case Source
                    Case mdlGraphicsCropFit.CropFitSource.SelectionBounds
                        ' CropFit to AllLayers (SelectionBounds) - Maybe too weird and too destructive
                        Throw New NotImplementedException("Not implemented: " & GetCropFitFullActionDisplayName(Target, Source, False))

                    ' All non-background layers are cropped under one undo step, with SilentFail
                    ' set so failures are collected instead of shown one by one. Hidden layers are
                    ' skipped and listed. The same list also gets layers where CropLayerToContent
                    ' returned False, either because they had no content or failed the edit check.
                    Case mdlGraphicsCropFit.CropFitSource.Content
                        ' CropFit to AllLayers (LayerContent)
                        Try
                            BeginMultiUndoStep(GetCropFitFullActionDisplayName(Target, Source, False))

                            Dim SkippedLayersMessage As String = ""
                            Dim Success As Boolean

                            For Each Layer As NPSLayer In CurrentDocument.Layers
                                If Not Layer Is CurrentDocument.BackgroundLayer Then
                                    If Not Layer.Visible Then
                                        SkippedLayersMessage &= CurrentDocument.GetLayerDisplayName(Layer) & vbNewLine
                                    Else
                                        Success = CropLayerToContent(Layer, True, True)

                                        If Not Success Then SkippedLayersMessage &= CurrentDocument.GetLayerDisplayName(Layer) & vbNewLine
                                    End If
                                End If
                            Next

                            EndMultiUndoStep()

                            If SkippedLayersMessage <> "" Then MsgBoxEx("", "One or more layers were not cropped", "Either the layers are not visible or there are no non-transparent pixels available in the layer(s):" & vbNewLine & SkippedLayersMessage, "", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", ParentForm)
                        Catch ex As Exception
                            TryEndMultiUndoStep()
                            Throw
                        End Try
                    ' Each layer is passed MultiUndoPart = True so every crop joins the single
                    ' step opened here.
                    Case mdlGraphicsCropFit.CropFitSource.CanvasBoundsCropOnly
                        Try
                            BeginMultiUndoStep(GetCropFitFullActionDisplayName(Target, Source, False))
                            For Each Layer As NPSLayer In CurrentDocument.Layers
                                If Not Layer Is CurrentDocument.BackgroundLayer Then CropLayerToCanvas(Layer, True)
                            Next
                            EndMultiUndoStep()
                        Catch ex As Exception
                            TryEndMultiUndoStep()
                            Throw
                        End Try

                    ' Works the same as the crop-only case, but each layer is padded and cropped
                    ' to exactly the canvas size.
                    Case mdlGraphicsCropFit.CropFitSource.CanvasBoundsFit
                        Try
                            BeginMultiUndoStep(GetCropFitFullActionDisplayName(Target, Source, False))
                            For Each Layer As NPSLayer In CurrentDocument.Layers
                                If Not Layer Is CurrentDocument.BackgroundLayer Then FitLayerToCanvas(Layer, True)
                            Next
                            EndMultiUndoStep()
                        Catch ex As Exception
                            TryEndMultiUndoStep()
                            Throw
                        End Try
                    Case Else
                        Throw New ArgumentException("Unsupported source for CropFit.AllLayers: " & Source.ToString)
                End Select
            Case mdlGraphicsCropFit.CropFitTarget.Canvas
                Select Case Source
                    ' The selection bounds are read before PlaceSelection runs, and
                    ' FitCanvasToBounds then uses them as the new canvas rectangle.
                    Case mdlGraphicsCropFit.CropFitSource.SelectionBounds
                        ' CropFit to Canvas (SelectionBounds) (a.k.a. Crop To Selection)
                        Dim SelectionBounds As Rectangle = GetSelectionBounds(False)

                        PlaceSelection(True)

                        FitCanvasToBounds(SelectionBounds, "Crop Canvas to Selection")

                    ' Only the background layer is cropped here, through CropLayerToContent. The
                    ' other layers' locations are not changed by this path.
                    Case mdlGraphicsCropFit.CropFitSource.Content
                        ' CropFit to Canvas (CurrentLayerContent) (a.k.a. Crop To Content)
                        CropLayerToContent(CurrentDocument.BackgroundLayer)

                    Case mdlGraphicsCropFit.CropFitSource.AllLayerContent
                        ' CropFit to Canvas (AllLayerContent)
                        ' Same as above, but use a simulated composite of the content of every visible image layer

                        Dim VisibleContentLeft As Integer = Integer.MaxValue
                        ' The extremes start at opposite limits so the first contributing layer
                        ' sets all four. Layers are merged by taking the outer edges. Example:
                        ' content at (10, 10)-(110, 60) and (-20, 40)-(10, 70) gives the union
                        ' (-20, 10)-(110, 70).
                        Dim VisibleContentTop As Integer = Integer.MaxValue
                        Dim VisibleContentRight As Integer = Integer.MinValue
                        Dim VisibleContentBottom As Integer = Integer.MinValue

                        For Each Layer As NPSLayer In CurrentDocument.Layers
                            If Not Layer Is CurrentDocument.BackgroundLayer Then
                                If Layer.Visible Then
                                    ' Content bounds are found in layer-local pixels with no key
                                    ' color and then shifted into canvas coordinates using the
                                    ' layer's location.
                                    Dim LayerContentBounds As Rectangle = mdlGraphics.GetContentBounds(Layer.ImageData, Nothing)
                                    If LayerContentBounds.Width = 0 Or LayerContentBounds.Height = 0 Then Continue For

                                    LayerContentBounds.X += Layer.Location.X
                                    LayerContentBounds.Y += Layer.Location.Y

                                    If LayerContentBounds.X < VisibleContentLeft Then VisibleContentLeft = LayerContentBounds.X
                                    If LayerContentBounds.Y < VisibleContentTop Then VisibleContentTop = LayerContentBounds.Y
                                    If LayerContentBounds.Right > VisibleContentRight Then VisibleContentRight = LayerContentBounds.Right
                                    If LayerContentBounds.Bottom > VisibleContentBottom Then VisibleContentBottom = LayerContentBounds.Bottom
                                End If
                            End If
                        Next

                        Dim r As Rectangle
                        ' When no layer contributed, r stays an empty rectangle, and the zero-size
                        ' check below reports that.
                        If VisibleContentRight >= VisibleContentLeft AndAlso VisibleContentBottom >= VisibleContentTop Then
                            r = New Rectangle(VisibleContentLeft, VisibleContentTop, VisibleContentRight - VisibleContentLeft, VisibleContentBottom - VisibleContentTop)
                        End If

                        If r.Width = 0 Or r.Height = 0 Then
                            MsgBoxEx("", "There is no content to crop to", "There are no non-transparent pixels available in the currently visible set of layers.", "", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", ParentForm)
                            Exit Sub
                        End If

                        FitCanvasToBounds(r, GetCropFitFullActionDisplayName(Target, Source, (CurrentDocument.Layers.Count = 1)))

                    Case mdlGraphicsCropFit.CropFitSource.AllLayerBounds
                        ' CropFit to Canvas (AllLayerBounds)
                        Dim VisibleContentTop As Integer = Integer.MaxValue
                        ' Uses each visible non-background layer's full image rectangle, not its
                        ' content, placed at its location on the canvas. Example: a 100x50 layer
                        ' at (10, 10) and a 30x30 layer at (-20, 40) give r = (-20, 10, 130, 60).
                        Dim VisibleContentLeft As Integer = Integer.MaxValue
                        Dim VisibleContentBottom As Integer = Integer.MinValue
                        Dim VisibleContentRight As Integer = Integer.MinValue

                        For Each Layer As NPSLayer In CurrentDocument.Layers
                            If Not Layer Is CurrentDocument.BackgroundLayer Then
                                If Layer.Visible Then
                                    If Layer.Location.X < VisibleContentLeft Then VisibleContentLeft = Layer.Location.X
                                    If Layer.Location.Y < VisibleContentTop Then VisibleContentTop = Layer.Location.Y
                                    If Layer.Location.X + Layer.ImageData.Width > VisibleContentRight Then VisibleContentRight = Layer.Location.X + Layer.ImageData.Width
                                    If Layer.Location.Y + Layer.ImageData.Height > VisibleContentBottom Then VisibleContentBottom = Layer.Location.Y + Layer.ImageData.Height
                                End If
                            End If
                        Next

                        ' The accumulators still hold their starting limits only when no visible
                        ' layer other than the background was found.
                        If VisibleContentRight < VisibleContentLeft OrElse VisibleContentBottom < VisibleContentTop Then
                            MsgBoxEx("", "There is nothing to crop to", "There are no visible layers other than the background layer.", "", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", ParentForm)
                            Exit Sub
                        End If

                        Dim r As New Rectangle(VisibleContentLeft, VisibleContentTop, VisibleContentRight - VisibleContentLeft, VisibleContentBottom - VisibleContentTop)

                        FitCanvasToBounds(r, GetCropFitFullActionDisplayName(Target, Source, (CurrentDocument.Layers.Count = 1)))

                        ' CropFit to Canvas (CanvasBounds coming from Crop Canvas and Fit Canvas), unsupported here until the concept of a canvas boundary rectangle is implemented
                    Case Else
                        Throw New ArgumentException("Unsupported source for CropFit.Canvas: " & Source.ToString)
                End Select
            Case Else
                Throw New ArgumentException("Unsupported target for CropFit: " & Target.ToString)
        End Select
    End Sub

    ''' <summary>
    ''' Raises both the data-updated and properties-updated events for each layer in the document,
    ''' in layer order.
    ''' </summary>
    Private Sub RefreshLayerList(Optional Data As Boolean = True, Optional Properties As Boolean = True)
        For Each Layer As NPSLayer In CurrentDocument.Layers
            RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(Layer))
            RaiseEvent LayerPropertiesUpdated(Me, New LayerEventArgs(Layer))
        Next
    End Sub

    ''' <summary>
    ''' Flips either the active layer or only the floating selection. With no visible selection, the
    ''' layer image and its mask are flipped and swapped in through ReplaceActiveLayer. Otherwise
    ''' the selection image and its mask are flipped in place. A direction not listed leaves
    ''' RotateNoneFlipNone.
    ''' </summary>
    Public Sub FlipActiveLayer(Direction As mdlGraphics.NPSImageFlipDirection)
        Dim FlipDirection As RotateFlipType

        Select Case Direction
            Case mdlGraphics.NPSImageFlipDirection.Horizontal : FlipDirection = RotateFlipType.RotateNoneFlipX
            Case mdlGraphics.NPSImageFlipDirection.Vertical : FlipDirection = RotateFlipType.RotateNoneFlipY
            Case mdlGraphics.NPSImageFlipDirection.Both : FlipDirection = RotateFlipType.RotateNoneFlipXY
        End Select

        If Not PromptCanEditLayer(ActiveLayer) Then Exit Sub
        ' Text has to be rasterized before the pixels can be flipped. Declining that prompt
        ' cancels the flip.
        If Not PromptRasterizeText() Then Exit Sub

        If Not picSelection.Visible Then
            ' Mask?.ImageData passes Nothing when the layer has no mask.
            ReplaceActiveLayer(mdlGraphics.RotateFlipImage(ActiveLayer.ImageData, FlipDirection), mdlGraphics.RotateFlipImage(ActiveLayer.Mask?.ImageData, FlipDirection), "Flip", False)
            Exit Sub
        End If

        ' The flip runs in place on the floating bitmaps, and the layer underneath is not touched
        ' until the selection is placed.
        picSelection.Image.RotateFlip(FlipDirection)
        If SelectionMask IsNot Nothing Then
            SelectionMask.RotateFlip(FlipDirection)
            ' Outline points are cleared only when a mask exists, and the points are not flipped.
            SelectionPoints.Clear()
        End If
        ' Setting SelectionMoved marks the floating selection as changed before the repaint.
        SelectionMoved = True
        picSelection.Refresh()
    End Sub


#End Region

End Class
