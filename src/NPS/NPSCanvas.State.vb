Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

''' <summary>
''' State, layer, mask, colour-mode and animation members of the canvas that the other parts and
''' the main window call.
''' </summary>
Partial Public Class NPSCanvas
    Inherits UserControl

#Region "State"

    Public Property ZoomLevel As Single
        Get
            Return _ZoomLevel
        End Get
        Set(value As Single)
            _ZoomLevel = value
        End Set
    End Property

    ''' <summary>The width of the drawing tools; the paint pen follows it.</summary>
    Public Property LineWidth As Integer
        Get
            Return _LineWidth
        End Get
        Set(value As Integer)
            ' Values below 1 are raised to 1, so 0 and -5 both become a width of 1, which
            ' DrawTextureBrush always fills as a square.
            If value < 1 Then value = 1
            _LineWidth = value
            ' pPen is Nothing until InitPersistentPaintObjects has run; that method creates the
            ' pen with LineWidth, so this line only keeps an existing pen in step.
            If pPen IsNot Nothing Then pPen.Width = value
        End Set
    End Property

    Public Property IsImageModified As Boolean
        Get
            Return _IsImageModified
        End Get
        Set(value As Boolean)
            ' changed is worked out before the assignment, so UpdateDocumentState runs only when
            ' the flag actually flips, not on repeated sets to the same value.
            Dim changed As Boolean = _IsImageModified <> value
            _IsImageModified = value
            ' Any set to True marks the auto-recovery copy as out of date, even when the flag was
            ' already True.
            If value Then IsAutoRecoverySaved = False
            If changed Then UpdateDocumentState()
        End Set
    End Property

    ''' <summary>True while a document is shown (set by SetCanvasVisible).</summary>
    Public Property IsDocumentOpen As Boolean
        Get
            ' The getter also requires a current document, so it reads False once the document is
            ' gone, even if SetCanvasVisible(True) was the last call.
            Return _IsDocumentOpen AndAlso CurrentDocument IsNot Nothing
        End Get
        Set(value As Boolean)
            _IsDocumentOpen = value
        End Set
    End Property

    Public Property PaintCursor As NPSPaintCursor
        Get
            Return _PaintCursor
        End Get
        Set(value As NPSPaintCursor)
            _PaintCursor = value
            ' Zoom reuses the cross cursor, and Drag, HandDrag and Move all share SizeAll; a value
            ' not listed is still stored in _PaintCursor but leaves the paint area cursor as it
            ' was.
            Select Case value
                Case NPSPaintCursor.Default
                    picPaintArea.Cursor = Cursors.Default
                Case NPSPaintCursor.Cross
                    picPaintArea.Cursor = Cursors.Cross
                Case NPSPaintCursor.Drag, NPSPaintCursor.HandDrag
                    picPaintArea.Cursor = Cursors.SizeAll
                Case NPSPaintCursor.HandFlat
                    picPaintArea.Cursor = Cursors.Hand
                Case NPSPaintCursor.Zoom
                    picPaintArea.Cursor = Cursors.Cross
                Case NPSPaintCursor.Unavailable
                    picPaintArea.Cursor = Cursors.No
                Case NPSPaintCursor.Move
                    picPaintArea.Cursor = Cursors.SizeAll
            End Select
        End Set
    End Property

    Public Property MaskEditMode As Boolean
        Get
            Return _MaskEditMode
        End Get
        Set(value As Boolean)
            _MaskEditMode = value
            ' The paint area is repainted straight away so the display switches between the layer
            ' and its mask.
            RefreshPaintArea()
        End Set
    End Property

    Public Property PaintDashCustomPattern As String
        Get
            ' Values are written in the invariant culture and joined by single spaces, so a
            ' pattern of 4 and 2.5 reads back as "4 2.5" whatever the user's locale.
            Return String.Join(" ", _PaintDashCustomPattern.Select(Function(f) f.ToString(Globalization.CultureInfo.InvariantCulture)))
        End Get
        Set(value As String)
            Dim l As New List(Of Single)
            ' Nothing counts as an empty string; spaces, commas and semicolons all separate
            ' values, and the empty pieces left by repeated separators are dropped.
            For Each part In If(value, "").Split({" "c, ","c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim f As Single
                ' Pieces that fail to parse and values of zero or below are skipped without an
                ' error: "4,abc;-1 2" gives 4 and 2, and input with no valid values leaves an
                ' empty array.
                If Single.TryParse(part, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, f) AndAlso f > 0 Then l.Add(f)
            Next
            _PaintDashCustomPattern = l.ToArray()
        End Set
    End Property

    Public Property CanvasContextMenuStrip As ContextMenuStrip
        Get
            ' The paint area's own menu is read and written directly, so the control keeps no
            ' separate reference to it.
            Return picPaintArea.ContextMenuStrip
        End Get
        Set(value As ContextMenuStrip)
            picPaintArea.ContextMenuStrip = value
        End Set
    End Property

    Public Property SelectionContextMenuStrip As ContextMenuStrip
        Get
            Return picSelection.ContextMenuStrip
        End Get
        Set(value As ContextMenuStrip)
            picSelection.ContextMenuStrip = value
        End Set
    End Property

    Public Property TextureBrushTexture As NPSTextureBrush
        Get
            Return CurTextureBrush
        End Get
        Set(value As NPSTextureBrush)
            CurTextureBrush = value
            ' The brush's raw image is cached beside the brush so DrawTextureBrush can read
            ' CurTextureBrushImage directly; setting Nothing clears both.
            CurTextureBrushImage = If(value Is Nothing, Nothing, value.ImageRaw)
        End Set
    End Property

    Public Property CustomBrushShape As NPSCustomBrush
        Get
            Return CurCustomBrush
        End Get
        Set(value As NPSCustomBrush)
            CurCustomBrush = value
            ' A new list is created on every set, so a brush without an image ends up with an
            ' empty frame list.
            CurBrushFrames = New List(Of Bitmap)
            ' The frames of an animated brush are stacked top to bottom, TileHeight pixels each.
            If value.ImageRaw IsNot Nothing Then
                Dim img As Bitmap = value.ImageRaw
                ' The image is split only when the tile count is above 1 and the tile height is
                ' positive; otherwise the whole image is a single frame. For example, a count of 3
                ' and a height of 16 on an image 48 pixels tall gives strips at Y 0, 16 and 32.
                Dim n As Integer = If(value.TileCount > 1 AndAlso value.TileHeight > 0, CInt(value.TileCount), 1)
                Dim th As Integer = If(n > 1, CInt(value.TileHeight), img.Height)
                For i = 0 To n - 1
                    CurBrushFrames.Add(ClipImage(img, New Rectangle(0, i * th, img.Width, th)))
                Next
            End If
        End Set
    End Property

    ''' <summary>The floating selection's image, or Nothing when there is none.</summary>
    Public ReadOnly Property SelectionImage As Bitmap
        Get
            ' A hidden selection control can still hold an image, so visibility is checked first
            ' and an image is returned only while the selection is shown.
            If Not picSelection.Visible Then Return Nothing
            Return CType(picSelection.Image, Bitmap)
        End Get
    End Property

    Public ReadOnly Property SelectionHasMask As Boolean
        Get
            ' The mask is optional; without one, ComposeSelection copies the selection image
            ' straight over the layer pixels.
            Return SelectionMask IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property SelectionMaskImage As Bitmap
        Get
            ' The live mask is returned, not a copy, so a caller that draws on it changes the
            ' selection itself.
            Return SelectionMask
        End Get
    End Property

    Public Function IsSelectionActive() As Boolean
        ' Visibility serves as the selection flag; ClearSelection and PlaceSelection both hide the
        ' control when they finish.
        Return picSelection.Visible
    End Function

    Public Function IsTextActive() As Boolean
        Return picText.Visible
    End Function

    Public ReadOnly Property IsBezierActive As Boolean
        Get
            ' Either Bézier flag on its own counts as an active curve.
            Return BezierPlaced OrElse BezierDrawing
        End Get
    End Property

    ''' <summary>A floating object (selection, text or Bézier curve) is waiting to be placed.</summary>
    Public ReadOnly Property IsObjectActive As Boolean
        Get
            Return IsSelectionActive() OrElse IsTextActive() OrElse IsBezierActive
        End Get
    End Property

    Public Function ContainsHiddenLayer() As Boolean
        ' Without a document this returns False instead of throwing.
        Return CurrentDocument IsNot Nothing AndAlso CurrentDocument.Layers.Any(Function(l) Not l.Visible)
    End Function

    Public Function ContainsUneditableLayer() As Boolean
        ' Because it uses IsLayerEditable, hidden layers count as uneditable as well as locked
        ' ones.
        Return CurrentDocument IsNot Nothing AndAlso CurrentDocument.Layers.Any(Function(l) Not IsLayerEditable(l))
    End Function

    Public Sub UpdateStatus(Message As String)
        ' The status text is only passed on as an event; the control itself does not show it.
        RaiseEvent StatusUpdated(Me, New StatusUpdatedEventArgs(Message))
    End Sub

#End Region

#Region "Editing permission"

    Public Function IsLayerEditable(Layer As NPSLayer) As Boolean
        ' A hidden layer counts as not editable. This is the same rule PromptCanEditLayer applies,
        ' but here no error event is raised.
        Return Layer IsNot Nothing AndAlso Layer.Visible AndAlso Not Layer.Locked
    End Function

    Public Function IsActiveLayerEditable() As Boolean
        Return IsLayerEditable(ActiveLayer)
    End Function

    ''' <summary>
    ''' False, with a paint error for the window to show, while the animation plays or when the
    ''' layer is locked or hidden.
    ''' </summary>
    Public Function PromptCanEditLayer(Layer As NPSLayer) As Boolean
        ' The document check comes first, so while an animation plays the error reported is the
        ' animation one, even for a locked layer.
        If Not PromptCanEditDocument() Then Return False
        ' A missing layer fails without raising PaintError.
        If Layer Is Nothing Then Return False
        If Layer.Locked OrElse Not Layer.Visible Then
            RaiseEvent PaintError(Me, New PaintErrorEventArgs(NPSPaintError.CannotEditLockedLayer, ""))
            Return False
        End If
        Return True
    End Function

    Public Function PromptCanEditDocument() As Boolean
        ' With no document this returns False and raises no event.
        If CurrentDocument Is Nothing Then Return False
        If AnimationPlaying Then
            RaiseEvent PaintError(Me, New PaintErrorEventArgs(NPSPaintError.CannotEditWhileAnimationPlaying, ""))
            Return False
        End If
        Return True
    End Function

    ''' <summary>Places a floating selection, text or curve; False when there is nothing to place on.</summary>
    Public Function PromptPlaceActiveObject() As Boolean
        ' Each kind of object is checked separately, so one call can place a selection, then text,
        ' then a curve, in that order.
        If IsSelectionActive() Then PlaceSelection()
        If IsTextActive() Then PlaceText()
        If IsBezierActive Then PlaceBezier()
        Return True
    End Function

#End Region

#Region "Colour modes"

    Public Function GetCurrentColorMode() As NPSLayerColorMode
        ' Without a document or an active layer, the mode falls back to TrueColor.
        If CurrentDocument Is Nothing OrElse ActiveLayer Is Nothing Then Return NPSLayerColorMode.TrueColor
        ' In global mode, the background layer's mode overrides the active layer's own setting.
        If CurrentDocument.GlobalColorMode Then Return BackgroundLayer.ColorMode
        Return ActiveLayer.ColorMode
    End Function

    Public Function GetCurrentColorModeForColorPicker() As NPSColorMode
        ' The Indexed and Palette layer modes both map to the picker's Indexed mode; TrueColor and
        ' any mode not listed map to TrueColor.
        Select Case GetCurrentColorMode()
            Case NPSLayerColorMode.HighColor
                Return NPSColorMode.HighColor
            Case NPSLayerColorMode.WebSafe
                Return NPSColorMode.WebSafe
            Case NPSLayerColorMode.Grayscale
                Return NPSColorMode.Grayscale
            Case NPSLayerColorMode.Bitmap
                Return NPSColorMode.Bitmap
            Case NPSLayerColorMode.Indexed, NPSLayerColorMode.Palette
                Return NPSColorMode.Indexed
            Case Else
                Return NPSColorMode.TrueColor
        End Select
    End Function

    ''' <summary>
    ''' True when the document shares one colour mode (that of the background layer). With
    ''' SharedPaletteOnly, only when that mode uses the background's palette.
    ''' </summary>
    Public Function IsGlobalColorMode(Optional SharedPaletteOnly As Boolean = True) As Boolean
        ' With no document, or with the document flag off, this returns False whatever
        ' SharedPaletteOnly says.
        If CurrentDocument Is Nothing OrElse Not CurrentDocument.GlobalColorMode Then Return False
        If Not SharedPaletteOnly Then Return True
        ' With the default SharedPaletteOnly True, the answer comes from ColorModeNeedsPalette for
        ' the background layer's mode.
        Return ColorModeNeedsPalette(BackgroundLayer.ColorMode)
    End Function

    Public Sub SetGlobalColorMode(Enabled As Boolean, Optional NoUndo As Boolean = False, Optional NoRefresh As Boolean = False)
        ' Setting the value it already has does nothing: no undo step and no events.
        If CurrentDocument Is Nothing OrElse CurrentDocument.GlobalColorMode = Enabled Then Return
        ' Target -3 marks a document-level step; the old flag is stored so undo can put it back,
        ' and SetFinalRedoState records the current flag for redo.
        If Not NoUndo Then SetUndoStep("Global Color Mode", -3, NPSUndoAction.DocumentGlobalColorMode, CurrentDocument.GlobalColorMode)
        CurrentDocument.GlobalColorMode = Enabled
        ' The events are raised after the flag changes, so GetCurrentColorMode already returns the
        ' new effective mode.
        RaiseEvent ColorModeChanged(Me, New ColorModeChangeEventArgs(GetCurrentColorMode()))
        RaiseEvent LayerListUpdated(Me, New EventArgs())
        If Not NoRefresh Then RefreshPaintArea()
        UpdateDocumentState()
    End Sub

    ''' <summary>In global colour mode, the mode of the document is the background layer's.</summary>
    Public Sub SetDocumentColorMode(ColorMode As NPSLayerColorMode, Optional NoUndo As Boolean = False, Optional NoRefresh As Boolean = False)
        If CurrentDocument Is Nothing Then Return
        ' Only the background layer is changed, and its pixels are converted; the other layers
        ' keep their own ColorMode values.
        SetLayerColorMode(BackgroundLayer, ColorMode, NoUndo, True)
        ' Every layer is reported as updated, because in global mode each layer's effective colour
        ' mode follows the background layer.
        For Each l In CurrentDocument.Layers
            RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(l))
        Next
        If Not NoRefresh Then RefreshPaintArea()
    End Sub

    ''' <summary>
    ''' Sets the colour mode of a layer. With ConvertImageData the pixels go between colours and
    ''' palette indices when the change crosses Indexed.
    ''' </summary>
    Public Sub SetLayerColorMode(Layer As NPSLayer, ColorMode As NPSLayerColorMode, Optional NoUndo As Boolean = False, Optional ConvertImageData As Boolean = True)
        ' A layer that is not in the document throws rather than returning quietly, so callers
        ' must pass a layer taken from CurrentDocument.
        If Not CurrentDocument.Layers.Contains(Layer) Then Throw New Exception("The specified layer does not exist in the document")
        ' If the layer already has this mode, nothing happens: no undo step and no events.
        If Layer.ColorMode = ColorMode Then Return
        ' Undo steps address layers by position, so the position is resolved once, before any
        ' replacement.
        Dim target As Integer = CurrentDocument.ResolvePosition(Layer)
        Dim wasIndexed As Boolean = Layer.ColorMode = NPSLayerColorMode.Indexed
        Dim isIndexed As Boolean = ColorMode = NPSLayerColorMode.Indexed
        ' A multi-step is opened only when two undo steps will follow (the pixel conversion and
        ' the mode change) and no outer multi-step is already open; inside an outer one, both
        ' steps just join it.
        Dim multi As Boolean = Not NoUndo AndAlso ConvertImageData AndAlso wasIndexed <> isIndexed AndAlso Not MultiUndoStepInProgress()
        If multi Then BeginMultiUndoStep("Layer Color Mode")
        Try
            ' Pixels need converting only when the change crosses Indexed; TrueColor to Grayscale,
            ' for example, keeps the data as it is.
            If ConvertImageData AndAlso wasIndexed <> isIndexed Then
                ' In global mode, a background quantizer is used when one exists, so every layer
                ' maps against the same palette; otherwise the layer's own quantizer is used.
                Dim quant As PaletteQuantizer = If(IsGlobalColorMode(False) AndAlso BackgroundLayer.PaletteQuantizer IsNot Nothing, BackgroundLayer.PaletteQuantizer, Layer.PaletteQuantizer)
                Dim newData As Bitmap = Nothing
                If wasIndexed Then
                    ' When leaving Indexed, the quantizer's palette is preferred, then the layer's
                    ' own palette; with neither, newData stays Nothing and only the mode changes.
                    Dim pal = If(quant IsNot Nothing, quant.Palette, Layer.Palette)
                    ' Transparency is kept unless the layer's transparency mode is None, and the
                    ' result is copied into a new Bitmap before it replaces the layer.
                    If pal IsNot Nothing Then newData = New Bitmap(FromIndexedInternal(Layer.ImageDataFast, pal, Layer.TransparencyMode <> NPSLayerTransparencyMode.None).ImageData)
                ElseIf quant IsNot Nothing Then
                    ' The index dictionary has to belong to the same layer as the chosen
                    ' quantizer, so it comes from the background layer whenever the background
                    ' quantizer was picked.
                    Dim idx = If(quant Is Layer.PaletteQuantizer, Layer.PaletteIndex, BackgroundLayer.PaletteIndex)
                    newData = New Bitmap(ToIndexedInternal(Layer.ImageDataFast, quant, idx, Layer.TransparencyMode <> NPSLayerTransparencyMode.None, True).ImageData)
                End If
                If newData IsNot Nothing Then
                    ' With NoUndo the replacement gets an empty step name; otherwise it gets a
                    ' dotted name that starts with the name of this multi-step.
                    If NoUndo Then
                        ReplaceLayer(newData, target, "", True)
                    Else
                        ReplaceLayer(newData, target, "Layer Color Mode.Convert", True)
                    End If
                End If
            End If
            ' The old mode is recorded before the new one is assigned, so undo restores it.
            If Not NoUndo Then SetUndoStep("Layer Color Mode", target, NPSUndoAction.LayerColorMode, Layer.ColorMode)
            Layer.ColorMode = ColorMode
            ' The multi-step ends before the refresh and events below, so those run once, after
            ' both steps are in.
            If multi Then EndMultiUndoStep()
        Catch
            ' On failure, an open multi-step is closed through TryEndMultiUndoStep and the
            ' original exception is rethrown, so the undo grouping is not left open.
            If multi Then TryEndMultiUndoStep()
            Throw
        End Try
        RefreshPaintArea()
        RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(Layer))
        RaiseEvent LayerPropertiesUpdated(Me, New LayerEventArgs(Layer))
        RaiseEvent ColorModeChanged(Me, New ColorModeChangeEventArgs(GetCurrentColorMode()))
    End Sub

    Public Sub SetLayerTransparencyMode(Layer As NPSLayer, TransparencyMode As NPSLayerTransparencyMode, Optional NoUndo As Boolean = False)
        If Not CurrentDocument.Layers.Contains(Layer) Then Throw New Exception("The specified layer does not exist in the document")
        ' Unlike the colour mode setter, this has no same-value check, so setting the current mode
        ' still records an undo step.
        If Not NoUndo Then SetUndoStep("Layer Transparency Mode", CurrentDocument.ResolvePosition(Layer), NPSUndoAction.LayerTransparencyMode, Layer.TransparencyMode)
        Layer.TransparencyMode = TransparencyMode
        RefreshPaintArea()
        RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(Layer))
        RaiseEvent LayerPropertiesUpdated(Me, New LayerEventArgs(Layer))
    End Sub

    ''' <summary>
    ''' Indexed layers: pixels of the palette's transparent colour become transparent
    ''' (ToAlpha), or fully transparent pixels take the transparent index (not ToAlpha).
    ''' </summary>
    Public Sub ConvertLayerTransparentColor(Layer As NPSLayer, ToAlpha As Boolean)
        ' IsGlobalColorMode with its default argument selects the background quantizer only when
        ' the shared mode needs a palette.
        Dim quant = If(IsGlobalColorMode(), BackgroundLayer.PaletteQuantizer, Layer.PaletteQuantizer)
        ' Without a quantizer or a transparent entry, the layer is left untouched and no undo step
        ' is made.
        If quant Is Nothing OrElse Not quant.HasTransparentColor Then Return
        Dim ti As Integer = quant.TransparentIndex
        Dim fb As New ArgbPixels(Layer.ImageData)
        ' Each pixel takes four bytes; the loop visits the first byte of each pixel, and ImgFmt
        ' gives the offset of each channel within it.
        For i = 0 To fb.Pixels.Length - 4 Step 4
            If ToAlpha Then
                ' Indexed layers keep the index in the blue byte, with the same value written to
                ' green and red, so only blue is compared.
                If fb.Pixels(i + ImgFmt.BLUE) = ti Then fb.Pixels(i + ImgFmt.ALPHA) = 0
            ElseIf fb.Pixels(i + ImgFmt.ALPHA) < 128 Then
                fb.Pixels(i + ImgFmt.BLUE) = CByte(ti) : fb.Pixels(i + ImgFmt.GREEN) = CByte(ti) : fb.Pixels(i + ImgFmt.RED) = CByte(ti)
                fb.Pixels(i + ImgFmt.ALPHA) = 255
            End If
        Next
        ' The new pixels go in through ReplaceLayer, which gives the change its own named undo
        ' step.
        ReplaceLayer(fb.ToBitmap(), CurrentDocument.ResolvePosition(Layer), If(ToAlpha, "Transparent Color to Alpha", "Alpha to Transparent Color"))
    End Sub

    Public Sub UiEditLayerPalette(Layer As NPSLayer)
        ' In global mode the palette edited is always the background layer's, whichever layer was
        ' passed in.
        If IsGlobalColorMode(False) Then Layer = BackgroundLayer
        If Layer.Palette Is Nothing Then Return
        ' A Nothing result from the prompt leaves the palette unchanged.
        Dim pal = PromptForIndexedPalette(Layer.ImageDataFast, CurrentDocument.SupportsSemitransparentPalette, GetRelevantAdditionalPalettes, ParentForm)
        If pal IsNot Nothing Then SetLayerPalette(Layer, pal)
    End Sub

    Public Function GetCurrentPaletteQuantizer() As PaletteQuantizer
        If CurrentDocument Is Nothing OrElse ActiveLayer Is Nothing Then Return Nothing
        ' Same source rule as GetCurrentColorMode: the background layer in global mode, otherwise
        ' the active layer. GetCurrentPaletteIndex follows the same rule.
        If CurrentDocument.GlobalColorMode Then Return BackgroundLayer.PaletteQuantizer
        Return ActiveLayer.PaletteQuantizer
    End Function

    Public Function GetCurrentPaletteIndex() As Dictionary(Of Integer, Integer)
        If CurrentDocument Is Nothing OrElse ActiveLayer Is Nothing Then Return Nothing
        If CurrentDocument.GlobalColorMode Then Return BackgroundLayer.PaletteIndex
        Return ActiveLayer.PaletteIndex
    End Function

    ''' <summary>
    ''' The value to write into the active layer for a colour: in indexed mode the palette index
    ''' in B, G and R (the internal layout), otherwise the colour itself.
    ''' </summary>
    Public Function GetCurrentDrawingColorForPixels(Color As Color) As Color
        ' Only indexed mode maps colours to indices; if the quantizer is missing, control falls
        ' through and the colour comes back unchanged.
        If GetCurrentColorMode() = NPSLayerColorMode.Indexed Then
            Dim quant = GetCurrentPaletteQuantizer()
            If quant IsNot Nothing Then
                Dim idx As Integer
                ' A colour with alpha under 128 maps to the transparent index when the palette has
                ' one; otherwise the alpha is ignored and the nearest opaque colour is used.
                If Color.A < 128 AndAlso quant.HasTransparentColor Then
                    idx = quant.TransparentIndex
                Else
                    ' The nearest colour is looked up with alpha forced to 255, so the palette
                    ' match depends on the colour channels alone.
                    Dim n As Color = quant.FindNearestColor(Color.FromArgb(255, Color))
                    Dim pi = GetCurrentPaletteIndex()
                    ' The index dictionary is tried first; if it has no entry, the palette list is
                    ' searched, and a colour missing from the list gives index 0, because Math.Max
                    ' lifts IndexOf's -1.
                    If pi Is Nothing OrElse Not pi.TryGetValue(n.ToArgb(), idx) Then idx = Math.Max(0, quant.Palette.IndexOf(n))
                End If
                ' The index goes into all three colour bytes with full alpha, so index 7 is
                ' written as ARGB (255, 7, 7, 7).
                Return Color.FromArgb(255, idx, idx, idx)
            End If
        End If
        Return Color
    End Function

    ''' <summary>A native indexed bitmap in indexed mode (for the clipboard), otherwise a copy.</summary>
    Public Function ToNativeIndexedAuto(Source As FastBitmap, ColorMode As NPSLayerColorMode, Palette As List(Of Color)) As Bitmap
        If ColorMode = NPSLayerColorMode.Indexed AndAlso Palette IsNot Nothing Then
            ' True keeps transparency when the indices are expanded back to colours.
            Return New Bitmap(FromIndexedInternal(Source, Palette, True).ImageData)
        End If
        Return New Bitmap(Source.ImageData)
    End Function

    ''' <summary>Pixels with alpha below 128 become the transparent index; the rest turn opaque.</summary>
    Public Function AlphaBitToTransColor(Image As Bitmap, TransparentIndex As Integer) As Bitmap
        Dim fb As New ArgbPixels(Image)
        For i = 0 To fb.Pixels.Length - 4 Step 4
            ' Alpha is then forced to 255 for every pixel: alpha 200 keeps its colour and becomes
            ' opaque, while alpha 50 first takes the transparent index in B, G and R.
            If fb.Pixels(i + ImgFmt.ALPHA) < 128 Then
                fb.Pixels(i + ImgFmt.BLUE) = CByte(TransparentIndex)
                fb.Pixels(i + ImgFmt.GREEN) = CByte(TransparentIndex)
                fb.Pixels(i + ImgFmt.RED) = CByte(TransparentIndex)
            End If
            fb.Pixels(i + ImgFmt.ALPHA) = 255
        Next
        Return fb.ToBitmap()
    End Function

#End Region

#Region "Layers and masks"

    Public Sub ReplaceLayer(NewImage As Bitmap, Target As Integer)
        ' Shorthand that names the undo step "Replace Layer"; the four-argument overload does the
        ' work.
        ReplaceLayer(NewImage, Target, "Replace Layer", False)
    End Sub

    Public Sub SetLayerLocation(Layer As NPSLayer, Location As Point, Optional NoUndo As Boolean = False)
        ' A null layer or an unchanged position returns early, with no undo step and no repaint.
        If Layer Is Nothing OrElse Layer.Location = Location Then Return
        ' The old location is recorded against the layer's position for undo.
        If Not NoUndo Then SetUndoStep("Move Layer", CurrentDocument.ResolvePosition(Layer), NPSUndoAction.LayerLocation, Layer.Location)
        Layer.Location = Location
        RefreshPaintArea()
        RaiseEvent LayerPropertiesUpdated(Me, New LayerEventArgs(Layer))
    End Sub

    ''' <summary>Moves a layer to an edge, the centre or an origin of the canvas, as MoveSelection does for a selection.</summary>
    Public Sub MoveLayer(Layer As NPSLayer, MoveType As NPSObjectMoveType)
        ' The background layer is never moved; the request is refused with an error event before
        ' the edit check runs.
        If Layer Is BackgroundLayer Then
            RaiseEvent PaintError(Me, New PaintErrorEventArgs(NPSPaintError.CannotMoveBackground, ""))
            Return
        End If
        If Not PromptCanEditLayer(Layer) Then Return
        Dim doc As Size = CurrentDocument.Size
        Dim sz As Size = Layer.Size
        Dim p As Point = Layer.Location
        Select Case MoveType
            Case NPSObjectMoveType.Left : p.X = 0
            ' Right aligns the layer's right edge with the document's: a document 640 wide and a
            ' layer 100 wide give X 540, and a layer wider than the document gets a negative X.
            Case NPSObjectMoveType.Right : p.X = doc.Width - sz.Width
            Case NPSObjectMoveType.Top : p.Y = 0
            Case NPSObjectMoveType.Bottom : p.Y = doc.Height - sz.Height
            ' Each half is taken with integer division before subtracting: a document 641 wide and
            ' a layer 100 wide give 320 - 50 = 270.
            Case NPSObjectMoveType.Center : p = New Point(doc.Width \ 2 - sz.Width \ 2, doc.Height \ 2 - sz.Height \ 2)
            Case NPSObjectMoveType.CenterHorizontal : p.X = doc.Width \ 2 - sz.Width \ 2
            Case NPSObjectMoveType.CenterVertical : p.Y = doc.Height \ 2 - sz.Height \ 2
            ' Both origin choices mean (0, 0) in document pixels here.
            Case NPSObjectMoveType.OriginCanvas, NPSObjectMoveType.OriginLayer : p = Point.Empty
            ' The viewport origin uses the current scroll position as the document point.
            Case NPSObjectMoveType.OriginViewport : p = GetScrollPosition()
        End Select
        ' p starts as the current location, so the edge moves change one axis only;
        ' SetLayerLocation then skips moves to the same place and records the undo step.
        SetLayerLocation(Layer, p)
    End Sub

    ''' <summary>
    ''' GIF keeps one transparent palette entry: every entry with alpha below 255 takes the first
    ''' such entry's colour, and the pixels using the others are pointed at it. With MultiPart the
    ''' caller groups the undo steps.
    ''' </summary>
    Public Sub ConvertMultiPaletteTransparentColors(Layer As NPSLayer, Optional MultiPart As Boolean = False)
        If Layer.Palette Is Nothing Then Return
        ' The palette is edited on a copy, so the layer keeps its own list until SetLayerPalette
        ' applies the new one.
        Dim pal As New List(Of Color)(Layer.Palette)
        ' first is the earliest entry with any transparency; with no such entry there is nothing
        ' to merge.
        Dim first As Integer = pal.FindIndex(Function(c) c.A < 255)
        If first < 0 Then Return
        Dim remap As New Dictionary(Of Integer, Integer)
        For i = first + 1 To pal.Count - 1
            ' For example, with entries 3, 5 and 9 semi-transparent, entries 5 and 9 map to 3 and
            ' take entry 3's colour, so pixels using any of the three end up as index 3.
            If pal(i).A < 255 Then remap(i) = first : pal(i) = pal(first)
        Next
        ' If there is only one transparent entry, nothing needs merging and no undo steps are
        ' made.
        If remap.Count = 0 Then Return
        ' Two steps follow, pixels then palette; without MultiPart they are grouped here into a
        ' single undo.
        If Not MultiPart Then BeginMultiUndoStep("Fix Multiple Transparent Colors")
        Try
            Dim fb As New ArgbPixels(Layer.ImageData)
            For i = 0 To fb.Pixels.Length - 4 Step 4
                Dim target As Integer
                ' The index is read from the blue byte; a remapped pixel is rewritten in all three
                ' colour bytes, and its alpha is left alone.
                If remap.TryGetValue(fb.Pixels(i + ImgFmt.BLUE), target) Then
                    fb.Pixels(i + ImgFmt.BLUE) = CByte(target) : fb.Pixels(i + ImgFmt.GREEN) = CByte(target) : fb.Pixels(i + ImgFmt.RED) = CByte(target)
                End If
            Next
            ReplaceLayer(fb.ToBitmap(), CurrentDocument.ResolvePosition(Layer), "Fix Multiple Transparent Colors.Replace", True)
            SetLayerPalette(Layer, pal, False, "Fix Multiple Transparent Colors.Palette")
            If Not MultiPart Then EndMultiUndoStep()
        Catch
            If Not MultiPart Then TryEndMultiUndoStep()
            Throw
        End Try
    End Sub

    Public Sub SetActiveLayerLocation(Location As Point)
        ' Same background guard as MoveLayer, but here there is no PromptCanEditLayer check before
        ' the move.
        If ActiveLayer Is BackgroundLayer Then
            RaiseEvent PaintError(Me, New PaintErrorEventArgs(NPSPaintError.CannotMoveBackground, ""))
            Return
        End If
        SetLayerLocation(ActiveLayer, Location)
    End Sub

    ''' <summary>Sets (a copy of) Mask as the layer's mask; it must be the size of the layer.</summary>
    Public Sub SetLayerMask(Layer As NPSLayer, Mask As FastBitmap, Optional NoUndo As Boolean = False)
        ' Passing Nothing asks for the mask to be deleted, which goes through DeleteLayerMask with
        ' its own undo step.
        If Mask Is Nothing Then
            DeleteLayerMask(Layer, NoUndo)
            Return
        End If
        ' A size mismatch throws before any undo step or change is made.
        If Mask.Width <> Layer.Size.Width OrElse Mask.Height <> Layer.Size.Height Then Throw New ArgumentException("The mask must be the same size as the layer")
        If Not NoUndo Then
            ' For undo, the old mask is copied into a new bitmap, so later edits to the layer's
            ' mask do not alter the stored state; the state is Nothing when there was no mask.
            SetUndoStep("Layer Mask", CurrentDocument.ResolvePosition(Layer), NPSUndoAction.MaskEdit, If(Layer.Mask Is Nothing, Nothing, New FastBitmap(New Bitmap(Layer.Mask.ImageData))))
        End If
        ' The mask is rebuilt from a new bitmap, so the layer does not hold the FastBitmap the
        ' caller passed in.
        Layer.Mask = New FastBitmap(New Bitmap(Mask.ImageData))
        RefreshPaintArea()
        RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(Layer))
        RaiseEvent LayerPropertiesUpdated(Me, New LayerEventArgs(Layer))
    End Sub

    ''' <summary>Undo states hold masks as bitmaps once read back from disk.</summary>
    Public Sub SetLayerMask(Layer As NPSLayer, Mask As Bitmap, Optional NoUndo As Boolean = False)
        ' Nothing passes through as Nothing, which deletes the mask.
        SetLayerMask(Layer, If(Mask Is Nothing, Nothing, New FastBitmap(Mask)), NoUndo)
    End Sub

    Public Sub DeleteLayerMask(Layer As NPSLayer, Optional NoUndo As Boolean = False)
        If Layer Is Nothing OrElse Layer.Mask Is Nothing Then Return
        ' The mask object itself is stored for undo, without a copy, since the layer drops it on
        ' the next line.
        If Not NoUndo Then SetUndoStep("Delete Layer Mask", CurrentDocument.ResolvePosition(Layer), NPSUndoAction.MaskDelete, Layer.Mask)
        Layer.Mask = Nothing
        RefreshPaintArea()
        RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(Layer))
        RaiseEvent LayerPropertiesUpdated(Me, New LayerEventArgs(Layer))
    End Sub

    ''' <summary>A new all-white (fully showing) mask.</summary>
    Public Sub CreateNewLayerMask(Layer As NPSLayer, Optional NoUndo As Boolean = False)
        ' Refused when the layer cannot be edited (with an error event) or already has a mask;
        ' SetLayerMask is the way to replace an existing mask.
        If Not PromptCanEditLayer(Layer) OrElse Layer.Mask IsNot Nothing Then Return
        Dim m As New FastBitmap(Layer.Size.Width, Layer.Size.Height)
        Using g As Graphics = Graphics.FromImage(m.ImageData)
            g.Clear(Color.White)
        End Using
        ' The undo state is just True; SetFinalRedoState turns a MaskCreate undo into a MaskDelete
        ' redo that holds the mask.
        If Not NoUndo Then SetUndoStep("New Layer Mask", CurrentDocument.ResolvePosition(Layer), NPSUndoAction.MaskCreate, True)
        Layer.Mask = m
        ' A new mask is switched on straight away, whatever the layer's MaskEnabled value was
        ' before.
        Layer.MaskEnabled = True
        RefreshPaintArea()
        RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(Layer))
        RaiseEvent LayerPropertiesUpdated(Me, New LayerEventArgs(Layer))
    End Sub

    Public Sub SetMaskEnabled(Layer As NPSLayer, Enabled As Boolean, Optional NoUndo As Boolean = False)
        ' No layer, or no change in value, means no undo step and no repaint.
        If Layer Is Nothing OrElse Layer.MaskEnabled = Enabled Then Return
        If Not NoUndo Then SetUndoStep("Layer Mask Visibility", CurrentDocument.ResolvePosition(Layer), NPSUndoAction.MaskVisibility, Layer.MaskEnabled)
        Layer.MaskEnabled = Enabled
        RefreshPaintArea()
        RaiseEvent LayerPropertiesUpdated(Me, New LayerEventArgs(Layer))
    End Sub

    ''' <summary>
    ''' Metadata key placed on layers made by MaskToLayer; its value is the source layer's UniqueID,
    ''' and LayerAboveCanBecomeMask looks for the key.
    ''' </summary>
    Private Const MASK_LAYER_KEY As String = "XNPSMaskFromLayer"

    ''' <summary>Moves the mask into a new grayscale layer above the layer, marked so it can go back.</summary>
    Public Sub MaskToLayer(Layer As NPSLayer, Optional NoUndo As Boolean = False)
        ' Only the document check applies here, so the mask of a locked or hidden layer can still
        ' be moved out.
        If Layer Is Nothing OrElse Layer.Mask Is Nothing OrElse Not PromptCanEditDocument() Then Return
        If Not NoUndo Then BeginMultiUndoStep("Mask to Layer")
        Try
            ' The new layer takes a copy of the mask bitmap and the source layer's location, so it
            ' lines up with that layer pixel for pixel.
            Dim nl As New NPSLayer(New Bitmap(Layer.Mask.ImageData))
            nl.Location = Layer.Location
            nl.Name = CurrentDocument.GetLayerDisplayName(Layer) & " (mask)"
            nl.Metadata(MASK_LAYER_KEY) = Layer.UniqueID
            ' The new layer is inserted directly above the source layer; the mask is deleted only
            ' afterwards, once the new layer already holds its copy.
            InsertLayer(nl, CurrentDocument.ResolvePosition(Layer) + 1, NoUndo)
            DeleteLayerMask(Layer, NoUndo)
            If Not NoUndo Then EndMultiUndoStep()
        Catch
            If Not NoUndo Then TryEndMultiUndoStep()
            Throw
        End Try
        ' The layer list event is raised after the undo grouping has closed.
        RaiseEvent LayerListUpdated(Me, New EventArgs())
    End Sub

    Public Function LayerAboveCanBecomeMask(Layer As NPSLayer) As Boolean
        If CurrentDocument Is Nothing OrElse Layer Is Nothing Then Return False
        ' This is the layer one position up; a Nothing result from ResolveLayer is handled on the
        ' next line.
        Dim above As NPSLayer = CurrentDocument.ResolveLayer(CurrentDocument.ResolvePosition(Layer) + 1)
        ' The layer needs the marker key and an equal size, because SetLayerMask throws on a size
        ' mismatch. The key's value is not compared, so any marked layer qualifies.
        Return above IsNot Nothing AndAlso above.Metadata.ContainsKey(MASK_LAYER_KEY) AndAlso above.Size = Layer.Size
    End Function

    ''' <summary>The grayscale layer above becomes the layer's mask and is removed.</summary>
    Public Sub SetLayerMaskFromLayerAbove(Layer As NPSLayer, Optional NoUndo As Boolean = False)
        If Not LayerAboveCanBecomeMask(Layer) Then Return
        ' Same lookup as in LayerAboveCanBecomeMask.
        Dim above As NPSLayer = CurrentDocument.ResolveLayer(CurrentDocument.ResolvePosition(Layer) + 1)
        If Not NoUndo Then BeginMultiUndoStep("Merge Mask")
        Try
            ' The mask is set before the layer above is deleted, because it is built from that
            ' layer's pixels.
            SetLayerMask(Layer, New FastBitmap(New Bitmap(above.ImageData)), NoUndo)
            DeleteLayer(above, NoUndo)
            If Not NoUndo Then EndMultiUndoStep()
        Catch
            If Not NoUndo Then TryEndMultiUndoStep()
            Throw
        End Try
        ' The layer that received the mask is made active after the merge.
        SetActiveLayer(Layer)
    End Sub

    ''' <summary>Swaps the layer's alpha channel with its mask (mask white = opaque).</summary>
    Public Sub SwapLayerAlphaMask(Layer As NPSLayer, Optional NoUndo As Boolean = False)
        If Layer Is Nothing OrElse Layer.Mask Is Nothing Then Return
        ' Both swaps work on copies, so the layer is unchanged until the replace and mask steps
        ' below.
        Dim img As New Bitmap(Layer.ImageData)
        Dim msk As New Bitmap(Layer.Mask.ImageData)
        SwapAlphaMask(img, msk)
        If Not NoUndo Then BeginMultiUndoStep("Swap Alpha and Mask")
        Try
            ReplaceLayer(img, CurrentDocument.ResolvePosition(Layer), If(NoUndo, "", "Swap Alpha and Mask.Replace"), True)
            SetLayerMask(Layer, New FastBitmap(msk), NoUndo)
            If Not NoUndo Then EndMultiUndoStep()
        Catch
            If Not NoUndo Then TryEndMultiUndoStep()
            Throw
        End Try
    End Sub

    ''' <summary>In place: the image's alpha becomes the mask's gray level and the mask's gray level the alpha.</summary>
    Private Sub SwapAlphaMask(Image As Image, Mask As Image)
        Dim img As New ArgbPixels(Image)
        Dim msk As New ArgbPixels(Mask)
        ' The loop walks the shorter of the two buffers; SetLayerMask requires equal sizes, so
        ' they normally match.
        For i = 0 To Math.Min(img.Pixels.Length, msk.Pixels.Length) - 4 Step 4
            Dim a As Byte = img.Pixels(i + ImgFmt.ALPHA)
            ' The mask's level is the integer mean of its three colour bytes: (200 + 100 + 30) \ 3
            ' = 110.
            Dim lum As Integer = (CInt(msk.Pixels(i + ImgFmt.RED)) + msk.Pixels(i + ImgFmt.GREEN) + msk.Pixels(i + ImgFmt.BLUE)) \ 3
            img.Pixels(i + ImgFmt.ALPHA) = CByte(lum)
            ' The old alpha becomes a gray mask level, with the mask pixel made fully opaque.
            msk.Pixels(i + ImgFmt.RED) = a : msk.Pixels(i + ImgFmt.GREEN) = a : msk.Pixels(i + ImgFmt.BLUE) = a
            msk.Pixels(i + ImgFmt.ALPHA) = 255
        Next
        Using g As Graphics = Graphics.FromImage(Image)
            ' SourceCopy makes the new alpha values replace the pixels; blending would mix the
            ' result with the old pixels underneath.
            g.CompositingMode = CompositingMode.SourceCopy
            g.DrawImageUnscaled(img.ToBitmap(), 0, 0)
        End Using
        Using g As Graphics = Graphics.FromImage(Mask)
            g.CompositingMode = CompositingMode.SourceCopy
            g.DrawImageUnscaled(msk.ToBitmap(), 0, 0)
        End Using
    End Sub

    Public Sub UpdateMetadata(Metadata As Dictionary(Of String, String), Optional NoUndo As Boolean = False)
        If CurrentDocument Is Nothing Then Return
        ' A copy of the old metadata is stored for undo, and a copy of the passed dictionary is
        ' assigned, so later changes by the caller do not reach the document.
        If Not NoUndo Then SetUndoStep("Document Properties", -3, NPSUndoAction.DocumentMetadata, New Dictionary(Of String, String)(CurrentDocument.Metadata))
        CurrentDocument.Metadata = New Dictionary(Of String, String)(Metadata)
        UpdateDocumentState()
    End Sub

#End Region

#Region "Undo and redo"

    ''' <summary>
    ''' Before a step is undone, records what redoing it must bring back (the present value), as
    ''' the mirror action where undo and redo differ (create/delete).
    ''' </summary>
    Private Sub SetFinalRedoState(undo As NPSUndoState)
        ' With no undo manager, nothing is recorded.
        If UndoManager Is Nothing Then Return
        Dim t As Integer = undo.Target
        Dim l As NPSLayer = Nothing
        ' Targets such as -2, -3 or any other out-of-range value leave l as Nothing; only the
        ' actions that read l need a real layer position.
        If CurrentDocument IsNot Nothing AndAlso t >= 0 AndAlso t < CurrentDocument.Layers.Count Then l = CurrentDocument.Layers(t)
        Select Case undo.Action
            Case NPSUndoAction.ImageData
                ' A new bitmap copy of the current pixels is stored for redo, separate from the
                ' layer's own image.
                UndoManager.SetRedoState(t, undo.Action, New Bitmap(l.ImageData))
            Case NPSUndoAction.LayerLocation
                UndoManager.SetRedoState(t, undo.Action, l.Location)
            Case NPSUndoAction.LayerName
                UndoManager.SetRedoState(t, undo.Action, l.Name)
            Case NPSUndoAction.LayerVisibility
                UndoManager.SetRedoState(t, undo.Action, l.Visible)
            Case NPSUndoAction.LayerLocked
                UndoManager.SetRedoState(t, undo.Action, l.Locked)
            Case NPSUndoAction.LayerOutline
                UndoManager.SetRedoState(t, undo.Action, l.Outline)
            Case NPSUndoAction.LayerBlendingMode
                UndoManager.SetRedoState(t, undo.Action, l.BlendingMode)
            Case NPSUndoAction.LayerColorMode
                UndoManager.SetRedoState(t, undo.Action, l.ColorMode)
            Case NPSUndoAction.LayerPalette
                UndoManager.SetRedoState(t, undo.Action, If(l.Palette Is Nothing, Nothing, New List(Of Color)(l.Palette)))
            Case NPSUndoAction.LayerTransparencyMode
                UndoManager.SetRedoState(t, undo.Action, l.TransparencyMode)
            Case NPSUndoAction.LayerOpacity
                UndoManager.SetRedoState(t, undo.Action, l.Opacity)
            Case NPSUndoAction.LayerAnimationFrameDelay
                UndoManager.SetRedoState(t, undo.Action, l.AnimationFrameDelay)
            Case NPSUndoAction.LayerAnimationFrameDisposal
                UndoManager.SetRedoState(t, undo.Action, l.AnimationFrameDisposal)
            Case NPSUndoAction.LayerCreate
                ' Undoing a create deletes the layer, so redo must bring it back: the layer object
                ' is stored under LayerDelete.
                UndoManager.SetRedoState(t, NPSUndoAction.LayerDelete, CurrentDocument.ResolveLayer(t))
            Case NPSUndoAction.LayerDelete
                ' Undoing a delete brings the layer back; redo deletes it again, which needs no
                ' stored state.
                UndoManager.SetRedoState(t, NPSUndoAction.LayerCreate, True)
            Case NPSUndoAction.LayerRearrange
                Dim tp As Tuple(Of Integer, Integer) = undo.State
                ' The state is a pair of integers, swapped for redo: (2, 5) becomes (5, 2).
                UndoManager.SetRedoState(t, undo.Action, New Tuple(Of Integer, Integer)(tp.Item2, tp.Item1))
            Case NPSUndoAction.MaskCreate
                Dim ml = CurrentDocument.ResolveLayer(t)
                ' Undoing a mask create removes the mask, so the current mask is kept for redo
                ' under MaskDelete.
                UndoManager.SetRedoState(t, NPSUndoAction.MaskDelete, ml.Mask)
            Case NPSUndoAction.MaskDelete
                UndoManager.SetRedoState(t, NPSUndoAction.MaskCreate, True)
            Case NPSUndoAction.MaskEdit
                Dim ml = CurrentDocument.ResolveLayer(t)
                UndoManager.SetRedoState(t, undo.Action, If(ml.Mask Is Nothing, Nothing, New FastBitmap(New Bitmap(ml.Mask.ImageData))))
            Case NPSUndoAction.MaskVisibility
                UndoManager.SetRedoState(t, undo.Action, CurrentDocument.ResolveLayer(t).MaskEnabled)
            Case NPSUndoAction.DocumentFrameMode
                UndoManager.SetRedoState(t, undo.Action, CurrentDocument.FrameMode)
            Case NPSUndoAction.DocumentEnableAnimation
                UndoManager.SetRedoState(t, undo.Action, CurrentDocument.SupportsAnimation)
            Case NPSUndoAction.DocumentAnimationLoopCount
                UndoManager.SetRedoState(t, undo.Action, CurrentDocument.AnimationLoopCount)
            Case NPSUndoAction.DocumentGlobalColorMode
                UndoManager.SetRedoState(t, undo.Action, CurrentDocument.GlobalColorMode)
            Case NPSUndoAction.DocumentMetadata
                UndoManager.SetRedoState(t, undo.Action, New Dictionary(Of String, String)(CurrentDocument.Metadata))
            ' Any other action reuses the undo state itself as the redo state.
            Case Else
                UndoManager.SetRedoState(t, undo.Action, undo.State)
        End Select
    End Sub

#End Region

#Region "Canvas layout"

    ''' <summary>
    ''' Sizes the paint area to the document (or to NewSize, in document pixels, when it is given)
    ''' at the current zoom and places the resize grips around it.
    ''' </summary>
    Public Sub FitCanvasToDocument(NewSize As Size, NoRefresh As Boolean)
        If CurrentDocument Is Nothing Then Return
        ' NewSize is used only when both sides are positive; Size.Empty falls back to the document
        ' size.
        Dim sz As Size = If(NewSize.Width > 0 AndAlso NewSize.Height > 0, NewSize, CurrentDocument.Size)
        ' Ceiling rounds fractional sizes up: 101 pixels at zoom 1.5 gives 152 rather than 151.5.
        Dim w As Integer = CInt(Math.Ceiling(sz.Width * ZoomLevel)), h As Integer = CInt(Math.Ceiling(sz.Height * ZoomLevel))
        Dim scroll As Point = PaintAreaPanel.AutoScrollPosition
        ' AutoScrollPosition is negative once the panel is scrolled, so adding it places the area
        ' relative to the scrolled content, with the NW grip size as a margin.
        pnlPaintArea.Location = New Point(scroll.X + presizeNW.Width, scroll.Y + presizeNW.Height)
        pnlPaintArea.Size = New Size(w, h)
        picPaintArea.Location = New Point(0, 0)
        picPaintArea.Size = New Size(w, h)
        ' The grips are positioned from pnlPaintArea.Bounds, so this must run after the size and
        ' location are set.
        AdjustPaintResizeBox()
        If Not NoRefresh Then RefreshPaintArea()
    End Sub

    ''' <summary>Puts the E, S and SE grips on the right and bottom edges of the paint area.</summary>
    Private Sub AdjustPaintResizeBox()
        Dim r As Rectangle = pnlPaintArea.Bounds
        ' The E grip is centred vertically on the right edge: with a height of 200 and a grip of
        ' 8, it sits at Top + 96.
        presizeE.Location = New Point(r.Right, r.Top + (r.Height - presizeE.Height) \ 2)
        presizeS.Location = New Point(r.Left + (r.Width - presizeS.Width) \ 2, r.Bottom)
        presizeSE.Location = New Point(r.Right, r.Bottom)
        ' Only the E, S and SE grips are used; the other five are hidden on every call.
        For Each grip In {presizeN, presizeNE, presizeNW, presizeW, presizeSW}
            grip.Visible = False
        Next
        ' The placeholder sits just beyond the SE grip, at the far corner of everything placed
        ' here.
        picScrollPlaceholder.Location = New Point(r.Right + presizeSE.Width, r.Bottom + presizeSE.Height)
    End Sub

    Public Sub SetGripSizes(Size As Integer)
        ' Every grip is resized, the hidden ones and the selection grips included, so each is
        ' already the right size when shown.
        For Each grip In {presizeE, presizeS, presizeSE, presizeN, presizeNE, presizeNW, presizeW, presizeSW}
            grip.Size = New Size(Size, Size)
        Next
        For Each grip In {pselectionN, pselectionNE, pselectionE, pselectionSE, pselectionS, pselectionSW, pselectionW, pselectionNW}
            grip.Size = New Size(Size, Size)
        Next
        ' Resizing changes the grip offsets, so the resize grips are placed again.
        AdjustPaintResizeBox()
    End Sub

    Public Sub SetCanvasVisible(Visible As Boolean)
        ' This sets the flag that IsDocumentOpen combines with CurrentDocument.
        IsDocumentOpen = Visible
        pnlPaintArea.Visible = Visible
        presizeE.Visible = Visible
        presizeS.Visible = Visible
        presizeSE.Visible = Visible
        ' The grips are repositioned only when the canvas is being shown.
        If Visible Then AdjustPaintResizeBox()
    End Sub

    Public Sub SetSkinColors()
        PaintAreaPanel.BackColor = SkinColorTable.ApplicationWorkspace
        Dim grip As Color = SkinColorTable.ButtonSelectedHighlight
        For Each g In {presizeE, presizeS, presizeSE}
            g.BackColor = grip
        Next
    End Sub

    ''' <summary>Pen and brush the legacy drawing routines use, in the current colours and width.</summary>
    Private Sub InitPersistentPaintObjects()
        ' The old pen and brush are disposed before being replaced, so their GDI resources are
        ' released.
        If pPen IsNot Nothing Then pPen.Dispose()
        pPen = New Pen(PaintForegroundColor, LineWidth)
        ' Round caps and joins keep thick strokes free of square corners at their ends and bends.
        pPen.StartCap = LineCap.Round
        pPen.EndCap = LineCap.Round
        pPen.LineJoin = LineJoin.Round
        If pBrush IsNot Nothing Then pBrush.Dispose()
        pBrush = New SolidBrush(PaintForegroundColor)
    End Sub

    Private Function GetCurrentBrushOutlineShape() As NPSBrushOutlineShape
        Select Case CurrentTool
            ' Tools with a choice of shape follow DrawShape; every tool not listed gets no
            ' outline.
            Case NPSDrawingTool.Eraser, NPSDrawingTool.FilterTool, NPSDrawingTool.Warp, NPSDrawingTool.Clone, NPSDrawingTool.TextureBrush
                Return If(DrawShape = NPSDrawingShape.Round, NPSBrushOutlineShape.Round, NPSBrushOutlineShape.Square)
            Case NPSDrawingTool.Pencil, NPSDrawingTool.Line, NPSDrawingTool.Bezier
                Return NPSBrushOutlineShape.Round
            Case NPSDrawingTool.Airbrush, NPSDrawingTool.Brush, NPSDrawingTool.CustomBrush
                Return NPSBrushOutlineShape.Square
            Case Else
                Return NPSBrushOutlineShape.Empty
        End Select
    End Function

#End Region

#Region "Animation"

    Public Property AnimationRepeat As Boolean
        Get
            Return _AnimationRepeat
        End Get
        Set(value As Boolean)
            _AnimationRepeat = value
        End Set
    End Property

    Public ReadOnly Property AnimationPlaying As Boolean
        Get
            Return _AnimationPlaying
        End Get
    End Property

    ''' <summary>
    ''' Frame counter used when frame mode is off; in frame mode the active layer index is the
    ''' frame.
    ''' </summary>
    Private _AnimationCurrentFrame As Integer

    Public ReadOnly Property AnimationCurrentFrame As Integer
        Get
            If CurrentDocument Is Nothing Then Return 0
            ' In frame mode the active layer is the current frame, so stepping frames and choosing
            ' layers stay in step.
            If CurrentDocument.FrameMode Then Return CurrentDocument.ActiveLayerIndex
            Return _AnimationCurrentFrame
        End Get
    End Property

    Public Sub SetFrameMode(Enabled As Boolean, Optional NoUndo As Boolean = False)
        If CurrentDocument Is Nothing Then Return
        ' An undo step is made only on an actual change, but the refresh and events run every
        ' time.
        If Not NoUndo AndAlso CurrentDocument.FrameMode <> Enabled Then SetUndoStep("Display Layers as Frames", -3, NPSUndoAction.DocumentFrameMode, CurrentDocument.FrameMode)
        CurrentDocument.FrameMode = Enabled
        RefreshPaintArea()
        RaiseEvent LayerListUpdated(Me, New EventArgs())
        UpdateDocumentAnimationState()
        UpdateDocumentState()
    End Sub

    Public Sub SetEnableAnimation(Enabled As Boolean, Optional NoUndo As Boolean = False)
        If CurrentDocument Is Nothing Then Return
        If Not NoUndo AndAlso CurrentDocument.SupportsAnimation <> Enabled Then SetUndoStep("Enable Animation", -3, NPSUndoAction.DocumentEnableAnimation, CurrentDocument.SupportsAnimation)
        CurrentDocument.SupportsAnimation = Enabled
        ' Turning animation off stops any playback and restores the layers' visibility.
        If Not Enabled Then AnimationPause()
        UpdateDocumentAnimationState()
        UpdateDocumentState()
    End Sub

    Public Sub SetAnimationLoopCount(LoopCount As Integer, Optional NoUndo As Boolean = False)
        If CurrentDocument Is Nothing Then Return
        ' There is no same-value check, so an undo step is recorded even when the count does not
        ' change.
        If Not NoUndo Then SetUndoStep("Animation Loop Count", -3, NPSUndoAction.DocumentAnimationLoopCount, CurrentDocument.AnimationLoopCount)
        CurrentDocument.AnimationLoopCount = LoopCount
        UpdateDocumentState()
    End Sub

    Private Sub UpdateDocumentAnimationState()
        ' Enabled reads False without a document; the frame event is raised only with a document,
        ' because it needs the layer count.
        RaiseEvent DocumentAnimationEnabledChanged(Me, New AnimationEnabledEventArgs(CurrentDocument IsNot Nothing AndAlso CurrentDocument.SupportsAnimation))
        If CurrentDocument IsNot Nothing Then RaiseEvent DocumentAnimationFrameChanged(Me, New AnimationFrameEventArgs(AnimationCurrentFrame, CurrentDocument.Layers.Count))
    End Sub

    ''' <summary>The visibility of each layer, in layer order.</summary>
    Public ReadOnly Property GetLayerVisibilities As List(Of Boolean)
        Get
            If CurrentDocument Is Nothing Then Return New List(Of Boolean)
            Return CurrentDocument.Layers.Select(Function(l) l.Visible).ToList()
        End Get
    End Property

    ''' <summary>
    ''' Which layers show when frame Frame follows frame PreviousFrame, from the previous frame's
    ''' disposal: Combine keeps it below, Background and Previous clear it (Previous also brings
    ''' back what showed before it), Default keeps only the background.
    ''' </summary>
    Public Sub AnimationCalculateStates(Visibilities As List(Of Boolean), Frame As Integer, PreviousFrame As Integer)
        Dim n As Integer = CurrentDocument.Layers.Count
        ' The list is padded with False so it can be indexed by every layer.
        While Visibilities.Count < n
            Visibilities.Add(False)
        End While
        ' With no valid previous frame, such as -1 for the first frame, only Frame is shown: frame
        ' 0 of 3 gives True, False, False.
        If PreviousFrame < 0 OrElse PreviousFrame >= n Then
            For i = 0 To n - 1
                Visibilities(i) = (i = Frame)
            Next
            Return
        End If
        Dim prevDisposal As NPSLayerFrameDisposalMethod = CurrentDocument.Layers(PreviousFrame).AnimationFrameDisposal
        Select Case prevDisposal
            Case NPSLayerFrameDisposalMethod.Combine
                ' Everything shown so far stays.
            Case NPSLayerFrameDisposalMethod.Previous
                ' Previous hides only the frame just shown, so earlier frames kept by Combine stay
                ' visible.
                Visibilities(PreviousFrame) = False
            Case NPSLayerFrameDisposalMethod.Background
                For i = 0 To n - 1
                    Visibilities(i) = False
                Next
            ' Any other value clears every layer, just as Background does.
            Case Else
                For i = 0 To n - 1
                    Visibilities(i) = False
                Next
        End Select
        ' An out-of-range Frame leaves the layers as the disposal step set them, with nothing
        ' added.
        If Frame >= 0 AndAlso Frame < n Then Visibilities(Frame) = True
    End Sub

    Private Sub ShowAnimationFrame(Frame As Integer)
        If CurrentDocument Is Nothing OrElse CurrentDocument.Layers.Count = 0 Then Return
        Dim n As Integer = CurrentDocument.Layers.Count
        ' The original visibility is captured once per playback, before the first change, so
        ' RestoreVisibilityStates can put it back; later frames reuse it.
        If VisibilityStates Is Nothing Then
            VisibilityStates = New Dictionary(Of Integer, Boolean)
            For i = 0 To n - 1
                VisibilityStates(i) = CurrentDocument.Layers(i).Visible
            Next
        End If
        Dim vis = GetLayerVisibilities
        ' Disposal effects build up over frames, so the states are replayed from frame 0 each
        ' time: for frame 2, frames 0, 1 and 2 are worked out in turn. Frame 0 has no previous
        ' frame, so it resets the list.
        For i = 0 To Frame
            AnimationCalculateStates(vis, i, i - 1)
        Next
        For i = 0 To n - 1
            ' Visibility is written onto the layers themselves, which is why it must be restored
            ' when playback stops.
            CurrentDocument.Layers(i).Visible = vis(i)
        Next
        _AnimationCurrentFrame = Frame
        ' In frame mode the active layer follows the shown frame.
        If CurrentDocument.FrameMode Then CurrentDocument.ActiveLayerIndex = Frame
        RefreshPaintArea()
        RaiseEvent DocumentAnimationFrameChanged(Me, New AnimationFrameEventArgs(Frame, n))
    End Sub

    Private Sub RestoreVisibilityStates()
        If VisibilityStates Is Nothing OrElse CurrentDocument Is Nothing Then Return
        For Each kv In VisibilityStates
            ' Keys past the current layer count are skipped, so layers removed in the meantime do
            ' not cause an index error.
            If kv.Key < CurrentDocument.Layers.Count Then CurrentDocument.Layers(kv.Key).Visible = kv.Value
        Next
        ' Cleared so that the next playback captures fresh states.
        VisibilityStates = Nothing
    End Sub

    Private Function FrameInterval(Frame As Integer) As Integer
        Dim delay As Integer = CurrentDocument.Layers(Frame).AnimationFrameDelay
        ' A delay of zero or less means 100 ms, and positive values below 10 are raised to 10: 5
        ' gives 10, 0 gives 100 and 250 stays 250.
        If delay <= 0 Then delay = 100
        Return Math.Max(10, delay)
    End Function

    Public Sub AnimationPlay()
        ' Playback needs at least two layers and does nothing while it is already running.
        If CurrentDocument Is Nothing OrElse CurrentDocument.Layers.Count < 2 OrElse _AnimationPlaying Then Return
        ' Floating objects are placed first, since PromptCanEditDocument blocks edits while the
        ' animation plays.
        If IsObjectActive Then PromptPlaceActiveObject()
        _AnimationPlaying = True
        ' Mod keeps a stale frame number in range when layers have been removed since it was set:
        ' frame 5 with 3 layers shows frame 2.
        ShowAnimationFrame(_AnimationCurrentFrame Mod CurrentDocument.Layers.Count)
        ' The first interval is the delay of the frame just shown.
        tmrAnimation.Interval = FrameInterval(_AnimationCurrentFrame)
        tmrAnimation.Start()
        RaiseEvent DocumentAnimationPlayingChanged(Me, New AnimationEnabledEventArgs(True))
    End Sub

    ''' <summary>Stops playing and shows the layers as they were before.</summary>
    Public Sub AnimationPause()
        tmrAnimation.Stop()
        ' The timer stop and the visibility restore happen on every call, but the refresh and
        ' event only when playback had been running.
        Dim was As Boolean = _AnimationPlaying
        _AnimationPlaying = False
        RestoreVisibilityStates()
        If was Then
            RefreshPaintArea()
            RaiseEvent DocumentAnimationPlayingChanged(Me, New AnimationEnabledEventArgs(False))
        End If
    End Sub

    Public Sub AnimationReset(Optional Pause As Boolean = True)
        If Pause Then AnimationPause()
        _AnimationCurrentFrame = 0
        If CurrentDocument Is Nothing Then Return
        ' With Pause False and playback still running, frame 0 is shown through the animation
        ' path.
        If _AnimationPlaying Then
            ShowAnimationFrame(0)
        ElseIf CurrentDocument.FrameMode Then
            SetActiveLayer(0)
            RefreshPaintArea()
        End If
        RaiseEvent DocumentAnimationFrameChanged(Me, New AnimationFrameEventArgs(0, CurrentDocument.Layers.Count))
    End Sub

    ''' <summary>Steps one frame on; at the end it wraps round (or stops, when Wrap is off and not repeating).</summary>
    Public Sub AnimationNextFrame(Optional FromTimer As Boolean = False)
        If CurrentDocument Is Nothing Then Return
        Dim n As Integer = CurrentDocument.Layers.Count
        ' In frame mode AnimationCurrentFrame is the active layer index, so stepping starts from
        ' the selected layer.
        Dim f As Integer = AnimationCurrentFrame + 1
        If f >= n Then
            ' Only timer calls stop at the end when repeat is off; manual stepping always wraps
            ' from the last frame to 0.
            If FromTimer AndAlso Not AnimationRepeat Then
                AnimationPause()
                Return
            End If
            f = 0
        End If
        GoToFrame(f)
    End Sub

    Public Sub AnimationPrevFrame()
        If CurrentDocument Is Nothing Then Return
        Dim f As Integer = AnimationCurrentFrame - 1
        ' Stepping back from frame 0 wraps to the last layer.
        If f < 0 Then f = CurrentDocument.Layers.Count - 1
        GoToFrame(f)
    End Sub

    Private Sub GoToFrame(f As Integer)
        ' While playing, visibility is worked out again for the new frame; when stopped, only the
        ' counter, the active layer in frame mode, and the display change.
        If _AnimationPlaying Then
            ShowAnimationFrame(f)
        Else
            _AnimationCurrentFrame = f
            If CurrentDocument.FrameMode Then SetActiveLayer(f)
            RefreshPaintArea()
            RaiseEvent DocumentAnimationFrameChanged(Me, New AnimationFrameEventArgs(f, CurrentDocument.Layers.Count))
        End If
    End Sub

    Private Sub tmrAnimation_Tick(sender As Object, e As EventArgs) Handles tmrAnimation.Tick
        ' A tick that arrives after playback stopped, or with no document, just stops the timer.
        If Not _AnimationPlaying OrElse CurrentDocument Is Nothing Then
            tmrAnimation.Stop()
            Return
        End If
        AnimationNextFrame(True)
        ' The next interval uses the new frame's delay, so frames can last different lengths of
        ' time; it is skipped when this step ended playback.
        If _AnimationPlaying Then tmrAnimation.Interval = FrameInterval(_AnimationCurrentFrame)
    End Sub

#End Region

End Class
