Partial Public Class NPSCanvas
    Inherits UserControl

    ''' <summary>
    ''' Divides the spritesheet into layers and removes the background layer.
    ''' </summary>
    ''' <param name="TileSize">The size of each item.</param>
    ''' <param name="AnimationDuration">The duration, in milliseconds, to be used for each frame of animation. (usually between 50 and 200)</param>
    Public Sub SpritesheetToLayers(TileSize As Size, Optional AnimationDuration As Integer = 0,
                                   Optional AnimationDisposalMethod As NPSLayerFrameDisposalMethod = NPSLayerFrameDisposalMethod.Previous)
        'calculate row and column count
        Dim NumberOfColumns As Integer = Math.Ceiling(ActiveLayer.Size.Width / TileSize.Width)
        ' Ceiling counts a partial tile at the right or bottom edge as a whole tile, so a 100x64
        ' sheet with 32x32 tiles gives 4 columns and 2 rows. A zero tile dimension gives an
        ' infinite quotient, which fails the conversion to Integer.
        Dim NumberOfRows As Integer = Math.Ceiling(ActiveLayer.Size.Height / TileSize.Height)

        Dim LayerCount As Integer = NumberOfColumns * NumberOfRows

        ' The limit is checked before the undo step opens, so a rejection leaves nothing to close.
        If LayerCount > 500 Then
            MsgBoxEx("",
                     $"The spritesheet settings will result in too many layers",
                     "Please choose a smaller number of items or a larger item size.",
                     "Spritesheet to Layers", NPSDialogButtonFlags.btnOkay, Nothing, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            Exit Sub
        End If

        'begin multi-step
        BeginMultiUndoStep("Spritesheet to Layers")

        'create fastbitmap
        Dim FastBmpCombined As New FastBitmap(ActiveLayer.ImageData)

        'save active layer
        Dim OldActiveLayer As NPSLayer = ActiveLayer

        ShowGenericProgress("", -1, ParentForm, True)

        'create layers from spritesheet items
        Using g As Graphics = Graphics.FromImage(FastBmpCombined.ImageData)
            For y = 0 To NumberOfRows - 1
                For x = 0 To NumberOfColumns - 1
                    ' Tiles are numbered row by row. With 4 columns, tile x=2, y=1 is index 6 and
                    ' shows as "7 of N".
                    Dim LayerIndex As Integer = (y * NumberOfColumns) + x
                    Dim LayerCount1 = NumberOfRows * NumberOfColumns
                    ' With a single tile the percentage would divide by zero, so no progress text
                    ' is shown. Otherwise the last tile reports 100.
                    If LayerCount1 > 1 Then _
                                ShowGenericProgress($"Processing layer {LayerIndex + 1} of {LayerCount1}", LayerIndex / (LayerCount1 - 1) * 100)
                    'create bitmap
                    Dim SourceRect As New Rectangle(x * TileSize.Width, y * TileSize.Height, TileSize.Width, TileSize.Height)
                    Dim bmp As New Bitmap(TileSize.Width, TileSize.Height)
                    Using g2 As Graphics = Graphics.FromImage(bmp)
                        g2.DrawImage(FastBmpCombined.ImageData,
                             New Rectangle(0, 0, TileSize.Width, TileSize.Height),
                             SourceRect, GraphicsUnit.Pixel)
                    End Using
                    'add new layer using the data
                    Dim NewLayer As NPSLayer = AddLayer(bmp, $"Tile {x + 1},{y + 1}", (IsGlobalColorMode(False) AndAlso GetCurrentColorMode = NPSLayerColorMode.Indexed))
                    ' Without animation support, the timing arguments are ignored.
                    If CurrentDocument.SupportsAnimation Then
                        NewLayer.AnimationFrameDelay = AnimationDuration
                        NewLayer.AnimationFrameDisposal = AnimationDisposalMethod
                    End If
                Next
            Next
        End Using

        ShowGenericProgress("Finishing up...")

        'finish multi-step
        If OldActiveLayer Is BackgroundLayer Then
            ' ReplaceActiveLayer acts on the active layer, and adding tiles may have changed which
            ' layer that is, so the old layer is selected again first.
            SetActiveLayer(OldActiveLayer)
            ' The background cannot pass through DeleteLayer, so it takes the image of the layer
            ' directly above it and that layer is deleted instead. The background keeps its place
            ' and stays BackgroundLayer.
            ReplaceActiveLayer(CurrentDocument.Layers(CurrentDocument.ResolvePosition(OldActiveLayer) + 1).ImageData, "SpritesheetDelBkg")
            DeleteLayer(CurrentDocument.ResolveLayer(CurrentDocument.ResolvePosition(OldActiveLayer) + 1))
        Else
            DeleteLayer(OldActiveLayer)
        End If

        SetFrameMode(True)

        HideGenericProgress()

        EndMultiUndoStep()
    End Sub


    ''' <summary>
    ''' Combines all layers into a single spritesheet and removes all layers other than the active one.
    ''' </summary>
    ''' <param name="ItemsPerRow">How many items to display in each row.</param>
    Public Sub LayersToSpritesheet(ItemsPerRow As Integer)
        ' ItemsPerRow divides the row count and the cell positions, so it is checked first.
        If ItemsPerRow < 1 Then
            MsgBoxEx("",
                     $"There must be at least 1 item per row",
                     "Please choose a smaller number of items or a larger item size.",
                     "Layers to Spritesheet", NPSDialogButtonFlags.btnOkay, Nothing, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            Exit Sub
        End If

        'calculate row and column count
        Dim NumberOfRows As Integer = Math.Ceiling(CurrentDocument.Layers.Count / ItemsPerRow)

        'create canvas
        Dim ItemSize As Size = BackgroundLayer.Size
        Dim CanvasSize As New Size(ItemSize.Width * ItemsPerRow, ItemSize.Height * NumberOfRows)

        ' Short.MaxValue is 32767, the limit for each side. The check runs before the undo step
        ' opens, so a rejection leaves no step open.
        If CanvasSize.Width > Short.MaxValue OrElse CanvasSize.Height > Short.MaxValue Then
            MsgBoxEx("",
                     $"The spritesheet settings will result in an image that is too large",
                     "Please adjust the ratio to keep the image under 32767x32767 pixels.",
                     "Layers to Spritesheet", NPSDialogButtonFlags.btnOkay, Nothing, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            Exit Sub
        End If

        'start multi-step
        BeginMultiUndoStep("Layers to Spritesheet")

        ShowGenericProgress("", -1, ParentForm, True)

        ' A new Bitmap starts fully transparent, so cells after the last layer stay empty. With 10
        ' layers at 4 per row, the third row has 2 empty cells.
        Dim CombinedCanvas As New Bitmap(CanvasSize.Width, CanvasSize.Height)

        Using g As Graphics = Graphics.FromImage(CombinedCanvas)
            For i = 0 To CurrentDocument.Layers.Count - 1
                If CurrentDocument.Layers.Count > 1 Then
                    ShowGenericProgress("Processing layer " & i + 1 & " of " & CurrentDocument.Layers.Count,
                                        i / (CurrentDocument.Layers.Count - 1) * 100)
                End If
                Dim Layer As NPSLayer = CurrentDocument.Layers(i)
                ' Layers fill cells row by row. With 4 per row, layer 6 goes to row 1, column 2.
                Dim RowIndex As Integer = i \ ItemsPerRow
                Dim ColumnIndex As Integer = i Mod ItemsPerRow
                Dim SourceImage As Bitmap
                ' In global color mode ImageData is drawn as it is. Only indexed layers in
                ' per-layer mode are converted.
                If IsGlobalColorMode(False) OrElse Not Layer.ColorMode = NPSLayerColorMode.Indexed Then
                    SourceImage = Layer.ImageData
                Else 'convert indexed to RGB if necessary
                    SourceImage = FromIndexedInternal(Layer.ImageDataFast, Layer.Palette, True).ImageData
                End If
                ' Each cell is the size of the background layer, and the layer's Location offsets
                ' it from the cell's top left corner. DrawImageUnscaled does not clip to the cell.
                g.DrawImageUnscaled(SourceImage,
                                    New Point(ColumnIndex * ItemSize.Width + Layer.Location.X,
                                              RowIndex * ItemSize.Height + Layer.Location.Y))
            Next
        End Using

        'replace active layer with spritesheet
        ShowGenericProgress("Replacing active layer...")
        SetActiveLayer(BackgroundLayer)
        ' The merged canvas is RGB, so an indexed background in per-layer mode is made TrueColor
        ' before its image is replaced.
        If Not IsGlobalColorMode(False) AndAlso ActiveLayer.ColorMode = NPSLayerColorMode.Indexed Then
            SetLayerColorMode(ActiveLayer, NPSLayerColorMode.TrueColor)
        End If
        ReplaceActiveLayer(CombinedCanvas, "ReplaceBackground")

        'delete other layers
        Dim LayerCount As Integer = CurrentDocument.Layers.Count - 1
        Dim DeleteCount As Integer = 0
        ' Removing the last layer each pass keeps the lower indices valid while the list shrinks.
        ' The loop ends with one layer left.
        While CurrentDocument.Layers.Count > 1
            DeleteCount += 1
            ShowGenericProgress("Deleting layer " & DeleteCount & " of " & LayerCount & "...")
            DeleteLayer(CurrentDocument.Layers(CurrentDocument.Layers.Count - 1))
        End While

        HideGenericProgress()

        'finish multi-step
        EndMultiUndoStep()
    End Sub

    ''' <summary>
    ''' Generates variants of the icon in multiple sizes and color depths
    ''' </summary>
    ''' <param name="sizes">Sizes in pixels (squared)</param>
    ''' <param name="bits">Bits-per-pixel (color depth)</param>
    Public Sub GenerateIconVariants(sizes As Integer(), bits As Integer())
        If PromptCanEditDocument() Then
            BeginMultiUndoStep("Generate icon variants") 'start a multistep

            If Not CurrentDocument.FrameMode Then
                SetFrameMode(True)
            End If

            'copy the active layer's image data
            Dim bmparea As New Bitmap(ActiveLayer.ImageData)

            Dim bmpindexed As FastBitmap = Nothing
            ' Indexed data is converted to RGB first, so resizing and requantizing start from real
            ' colors.
            If ActiveLayer.ColorMode = NPSLayerColorMode.Indexed Then
                bmparea.Dispose()
                bmpindexed = FromIndexedInternal(ActiveLayer.ImageDataFast, ActiveLayer.Palette, True)
                bmparea = bmpindexed.ImageData
            End If

            'begin invisible modal progress
            ShowGenericProgress("", -1, ParentForm, True)

            ' Bit depth is the outer loop, so new layers are grouped by depth, each group
            ' following the order of the sizes array.
            For Each Bit In bits
                For Each size As Integer In sizes
                    ShowGenericProgress($"Processing variant {size}x{size} {Bit}bpp...")

                    ' A variant is made when the size fits within at least one source dimension,
                    ' so a 48x32 source still yields 40x40. Sizes larger than both dimensions are
                    ' skipped.
                    If size <= bmparea.Width OrElse size <= bmparea.Height Then 'if the icon is less or equal to the source size
                        ' Only the exact source size at 32 bpp is skipped, because it matches the
                        ' source layer. For a 32x32 source with bits {32, 8} and sizes {16, 32},
                        ' this adds 16x16 32bpp, 16x16 8bpp and 32x32 8bpp.
                        If size <> bmparea.Width OrElse size <> bmparea.Height OrElse Bit <> 32 Then 'skip default size and ratio
                            Dim bmp As New Bitmap(size, size)
                            'draw on the bitmap, resizing it in the process
                            Using g As Graphics = Graphics.FromImage(bmp)
                                ' A half pixel offset avoids the half-pixel shift GDI+ otherwise
                                ' gives when scaling.
                                g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
                                g.InterpolationMode = Drawing2D.InterpolationMode.High
                                ' The whole source is stretched into a square, so a non-square
                                ' source comes out distorted.
                                g.DrawImage(bmparea, New Rectangle(0, 0, size, size))
                            End Using
                            Dim lyr As NPSLayer = AddLayer(bmp, $"{size}x{size} {Bit}bpp", False)

                            Dim pal As List(Of Color) = Nothing

                            ' A bit depth not listed here adds the layer with no color mode
                            ' change. 8 bpp builds 256 colors from the resized layer, while 4 and
                            ' 1 bpp use fixed palettes whatever the image holds.
                            Select Case Bit
                                Case 16
                                    SetLayerColorMode(lyr, NPSLayerColorMode.HighColor)
                                Case 8
                                    pal = MedianCutQuantizer.GeneratePaletteMedianCut(lyr.ImageDataFast, 256)
                                Case 4
                                    pal = PaletteUtils.GenerateFixedPaletteVGA()
                                Case 1
                                    pal = PaletteUtils.GenerateFixedPaletteMonochrome()
                                Case 24, 32
                                    'no palette needed
                            End Select

                            ' The palette is set before the switch to Indexed, in the same order
                            ' UiSetLayerColorMode uses. AlphaBit transparency is set after the
                            ' switch.
                            If pal IsNot Nothing Then
                                SetLayerPalette(lyr, pal)
                                SetLayerColorMode(lyr, NPSLayerColorMode.Indexed)
                                SetLayerTransparencyMode(lyr, NPSLayerTransparencyMode.AlphaBit)
                            End If

                        End If
                    End If
                Next
            Next

            bmparea.Dispose()
            bmpindexed?.Dispose()

            'release invisible progress
            HideGenericProgress()

            EndMultiUndoStep() 'end a multistep
        End If

    End Sub

    ''' <summary>
    ''' Duplicates the specified layer and its properties as a new layer above the current layer.
    ''' </summary>
    ''' <param name="l">The layer to be duplicated in the appropriate spot.</param>
    ''' <param name="NoUndo">Determines if the undo system is to be bypassed.</param>
    Public Sub DuplicateLayer(ByVal l As NPSLayer, Optional NoUndo As Boolean = False)
        ' NoUndo skips both the edit prompt and the undo step.
        If NoUndo = True OrElse PromptCanEditDocument() Then
            'Create the duplicate layer.
            Dim DuplicateLayer As NPSLayer = CurrentDocument.DuplicateLayer(l, True)

            'Set the undo step.
            If NoUndo = False Then SetUndoStep("Duplicate Layer", CurrentDocument.ResolvePosition(l) + 1, NPSUndoAction.LayerCreate, DuplicateLayer)

            'Insert it above the other layer.
            CurrentDocument.Layers.Insert(CurrentDocument.ResolvePosition(l) + 1, DuplicateLayer)
            ' LayerListUpdated fires before ActiveLayerChanged, so listeners already have the new
            ' layer in the list.
            RaiseEvent LayerListUpdated(Me, New EventArgs())

            'Switch to the new layer.
            SetActiveLayer(DuplicateLayer)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the specified layer.
    ''' </summary>
    ''' <param name="l">The layer to be deleted.</param>
    ''' <param name="NoUndo">Determines if the undo system is to be bypassed.</param>
    Public Sub DeleteLayer(ByVal l As NPSLayer, Optional NoUndo As Boolean = False)
        ' A Nothing layer is logged and ignored rather than thrown.
        If l Is Nothing Then
            DebMsg("Attempting to delete layer that is nothing", NPSDebugMessageType.PlainText)
            Exit Sub
        End If
        If NoUndo = True OrElse PromptCanEditDocument() Then
            'Prevent users from deleting the background layer.
            If NoUndo = False AndAlso l.Equals(CurrentDocument.BackgroundLayer) Then
                MsgBoxEx("", "The background layer cannot be deleted.", "If you would like to delete its image data, click Image -> Clear Image.", "", NPSDialogButtonFlags.btnOkay, Nothing, Enums.NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", ParentForm)
                Exit Sub
            End If

            'Get the index of the layer to be deleted.
            Dim LayerIndex As Integer = CurrentDocument.Layers.IndexOf(l)

            'Set the undo step.
            If NoUndo = False Then SetUndoStep("Delete Layer", CurrentDocument.ResolvePosition(l), NPSUndoAction.LayerDelete, l)

            'Remove the layer from the layer list.
            CurrentDocument.DeleteLayer(l)
            RaiseEvent LayerListUpdated(Me, New EventArgs())

            'Switch to another layer if necessary.
            LayerIndex -= 1

            ' The layer just below the deleted one becomes active. Deleting index 3 selects index
            ' 2, and deleting index 1 selects the background. The index was taken before the
            ' removal.
            If LayerIndex <= 0 Then
                SetActiveLayer(CurrentDocument.BackgroundLayer)
            ElseIf LayerIndex >= CurrentDocument.Layers.Count Then
                SetActiveLayer(CurrentDocument.Layers(CurrentDocument.Layers.Count - 1))
            Else
                SetActiveLayer(CurrentDocument.Layers(LayerIndex))
            End If

            'Update the status bar and paint area.
            RefreshPaintArea()
        End If
    End Sub

    ''' <summary>
    ''' Is used to add new layers to the current document. Also supports inserting the layer in the middle of the document.
    ''' </summary>
    ''' <param name="NewLayer">The layer to insert into the document.</param>
    ''' <param name="Position">The position in which to insert the layer.</param>
    ''' <param name="NoUndo">Determines if the undo system is to be bypassed.</param>
    Public Sub InsertLayer(ByVal NewLayer As NPSLayer, ByVal Position As Integer, Optional NoUndo As Boolean = False)
        ' Position indexes Layers directly when the new layer is selected, so it must be a valid
        ' index after the insert.
        If NoUndo = True OrElse PromptCanEditDocument() Then
            'Add this layer to the undo list.
            If NoUndo = False Then SetUndoStep("Add Layer", Position, NPSUndoAction.LayerCreate, NewLayer)

            'Insert the new layer.
            CurrentDocument.InsertLayer(NewLayer, Position)
            RefreshPaintArea()
            RaiseEvent LayerListUpdated(Me, New EventArgs())

            'Switch to the new layer.
            SetActiveLayer(CurrentDocument.Layers(Position))
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when no document is open.
    ''' </summary>
    Public ReadOnly Property ActiveLayer As NPSLayer
        Get
            If CurrentDocument Is Nothing Then Return Nothing
            Return CurrentDocument.ResolveLayer(CurrentDocument.ActiveLayerIndex)
        End Get
    End Property

    Public ReadOnly Property BackgroundLayer As NPSLayer
        Get
            Return CurrentDocument.BackgroundLayer
        End Get
    End Property

    ''' <summary>
    ''' Sets the currently selected layer for editing.
    ''' </summary>
    Public Sub SetActiveLayer(ByVal LayerIndex As Integer, Optional AlwaysSwitch As Boolean = False)
        SetActiveLayer(CurrentDocument.ResolveLayer(LayerIndex), AlwaysSwitch)
    End Sub

    Public Sub SetActiveLayer(ByVal Layer As NPSLayer, Optional AlwaysSwitch As Boolean = False)
        ' Selecting the layer that is already active raises no events, unless AlwaysSwitch is set.
        If AlwaysSwitch = False AndAlso Layer Is ActiveLayer Then Exit Sub
        If CurrentDocument.Layers.Contains(Layer) Then
            ' A floating selection or text is placed before the index changes, so it lands on the
            ' layer it was made on.
            If IsSelectionActive Then
                PlaceSelection()
            End If

            If IsTextActive Then
                PlaceText()
            End If

            'Set the active layer index.
            CurrentDocument.ActiveLayerIndex = CurrentDocument.ResolvePosition(Layer)
            RaiseEvent ActiveLayerChanged(Me, New LayerEventArgs(Layer))

            ' Layers can differ in color mode, so each switch reports the mode of the new layer.
            RaiseEvent ColorModeChanged(Me, New ColorModeChangeEventArgs(Layer.ColorMode))
        Else
            Throw New Exception("The specified layer does not exist in the document")
        End If
    End Sub

    ''' <summary>
    ''' Sets the visibility flag of a layer.
    ''' </summary>
    ''' <remarks>This function does <em>NOT</em> ask the user for confirmation if used on the background layer.</remarks>
    Public Sub SetLayerVisibility(ByVal Layer As NPSLayer, ByVal Visible As Boolean, Optional NoUndo As Boolean = False, Optional NoRefresh As Boolean = False)
        If CurrentDocument.Layers.Contains(Layer) Then
            If NoUndo = False Then
                ' The undo step stores the old value, so it is recorded before the change.
                SetUndoStep("Layer Visibility", CurrentDocument.ResolvePosition(Layer), NPSUndoAction.LayerVisibility, Layer.Visible)
            End If
            Layer.Visible = Visible
            ' NoRefresh skips both the repaint and the event, so the caller must refresh
            ' afterwards.
            If NoRefresh = False Then
                RefreshPaintArea()
                RaiseEvent LayerPropertiesUpdated(Me, New LayerEventArgs(Layer))
            End If
        Else
            Throw New Exception("The specified layer does not exist in the document")
        End If
    End Sub

    Public Sub SetAllLayerVisibility(ByVal Visible As Boolean, Optional NoUndo As Boolean = False, Optional NoRefresh As Boolean = False)
        If PromptCanEditDocument() Then
            ' One undo step covers all layers. The edit prompt is asked once here, and the
            ' per-layer setter does not ask.
            BeginMultiUndoStep("Set All Layer Visibility")
            For Each Layer As NPSLayer In CurrentDocument.Layers
                UpdateStatus("Processing layer " & CurrentDocument.Layers.IndexOf(Layer) + 1 & " of " & CurrentDocument.Layers.Count)
                SetLayerVisibility(Layer, Visible, NoUndo, NoRefresh)
            Next
            UpdateStatus("Refreshing display")
            EndMultiUndoStep()
            UpdateStatus("Ready")
        End If
    End Sub

    ''' <summary>
    ''' Sets the locked flag of a layer.
    ''' </summary>
    ''' <remarks>This function does <em>NOT</em> ask the user for confirmation if used on the background layer.</remarks>
    Public Sub SetLayerLocked(ByVal Layer As NPSLayer, ByVal Locked As Boolean, Optional NoUndo As Boolean = False)
        If CurrentDocument.Layers.Contains(Layer) Then
            If NoUndo = False Then
                SetUndoStep("Layer Locked", CurrentDocument.ResolvePosition(Layer), NPSUndoAction.LayerLocked, Layer.Locked)
            End If
            Layer.Locked = Locked
            RefreshPaintArea()
            RaiseEvent LayerPropertiesUpdated(Me, New LayerEventArgs(Layer))
        Else
            Throw New Exception("The specified layer does not exist in the document")
        End If
    End Sub

    Public Sub SetAllLayerLocked(ByVal Locked As Boolean, Optional NoUndo As Boolean = False, Optional NoRefresh As Boolean = False)
        If PromptCanEditDocument() Then
            BeginMultiUndoStep("Set All Layer Locked")
            For Each Layer As NPSLayer In CurrentDocument.Layers
                UpdateStatus("Processing layer " & CurrentDocument.Layers.IndexOf(Layer) + 1 & " of " & CurrentDocument.Layers.Count)
                SetLayerLocked(Layer, Locked, NoUndo)
            Next
            UpdateStatus("Refreshing display")
            EndMultiUndoStep()
            UpdateStatus("Ready")
        End If
    End Sub

    ''' <summary>
    ''' Sets the outline flag of a layer.
    ''' </summary>
    ''' <remarks>This function does <em>NOT</em> ask the user for confirmation if used on the background layer.</remarks>
    Public Sub SetLayerOutline(ByVal Layer As NPSLayer, ByVal Outline As Boolean, Optional NoUndo As Boolean = False)
        If CurrentDocument.Layers.Contains(Layer) Then
            If NoUndo = False Then
                SetUndoStep("Layer Outline", CurrentDocument.ResolvePosition(Layer), NPSUndoAction.LayerOutline, Layer.Outline)
            End If
            Layer.Outline = Outline
            RefreshPaintArea()
            RaiseEvent LayerPropertiesUpdated(Me, New LayerEventArgs(Layer))
        Else
            Throw New Exception("The specified layer does not exist in the document")
        End If
    End Sub

    ''' <summary>
    ''' Sets the opacity of a layer.
    ''' </summary>
    ''' <remarks>This function does <em>NOT</em> ask the user for confirmation if used on the background layer.</remarks>
    Public Sub SetLayerOpacity(ByVal Layer As NPSLayer, ByVal Opacity As Integer, Optional NoUndo As Boolean = False)
        ' The range is checked before the layer lookup, so a bad value throws ArgumentException
        ' even for a layer outside the document.
        If Opacity < 0 OrElse Opacity > 255 Then
            Throw New ArgumentException("Opacity must be between 0 and 255")
        End If

        If CurrentDocument.Layers.Contains(Layer) Then
            If NoUndo = False Then
                SetUndoStep("Layer Opacity", CurrentDocument.ResolvePosition(Layer), NPSUndoAction.LayerOpacity, Layer.Opacity)
            End If
            Layer.Opacity = Opacity
            RefreshPaintArea()
            RaiseEvent LayerPropertiesUpdated(Me, New LayerEventArgs(Layer))
        Else
            Throw New Exception("The specified layer does not exist in the document")
        End If
    End Sub

    ''' <summary>
    ''' Sets the desired animation frame delay in milliseconds. A reasonable delay is between 50ms and 200ms.
    ''' </summary>
    Public Sub SetLayerAnimationFrameDelay(Layer As NPSLayer, FrameDelay As Integer, Optional NoUndo As Boolean = False)
        If CurrentDocument.Layers.Contains(Layer) Then
            If NoUndo = False Then
                SetUndoStep("Layer Frame Delay", CurrentDocument.ResolvePosition(Layer), NPSUndoAction.LayerAnimationFrameDelay, Layer.AnimationFrameDelay)
            End If
            Layer.AnimationFrameDelay = FrameDelay
            RaiseEvent LayerPropertiesUpdated(Me, New LayerEventArgs(Layer))
        Else
            Throw New Exception("The specified layer does not exist in the document")
        End If
    End Sub

    ''' <summary>
    ''' Sets the desired animation frame disposal method.
    ''' </summary>
    Public Sub SetLayerAnimationFrameDisposal(Layer As NPSLayer, FrameDisposal As NPSLayerFrameDisposalMethod, Optional NoUndo As Boolean = False)
        If CurrentDocument.Layers.Contains(Layer) Then
            If NoUndo = False Then
                SetUndoStep("Layer Frame Disposal", CurrentDocument.ResolvePosition(Layer), NPSUndoAction.LayerAnimationFrameDisposal, Layer.AnimationFrameDisposal)
            End If
            Layer.AnimationFrameDisposal = FrameDisposal
            RaiseEvent LayerPropertiesUpdated(Me, New LayerEventArgs(Layer))
        Else
            Throw New Exception("The specified layer does not exist in the document")
        End If
    End Sub

    ''' <summary>
    ''' Sets the blending mode of a layer.
    ''' </summary>
    ''' <remarks>This function does <em>NOT</em> ask the user for confirmation if used on the background layer.</remarks>
    Public Sub SetLayerBlendingMode(ByVal Layer As NPSLayer, ByVal BlendingMode As NPSLayerBlendingMode, Optional NoUndo As Boolean = False)
        If CurrentDocument.Layers.Contains(Layer) Then
            If NoUndo = False Then
                SetUndoStep("Layer Blending Mode", CurrentDocument.ResolvePosition(Layer), NPSUndoAction.LayerBlendingMode, Layer.BlendingMode)
            End If
            Layer.BlendingMode = BlendingMode
            RefreshPaintArea()
            RaiseEvent LayerPropertiesUpdated(Me, New LayerEventArgs(Layer))
        Else
            Throw New Exception("The specified layer does not exist in the document")
        End If
    End Sub

    ''' <summary>
    ''' Sets the indexed palette of the specified layer. Can only be used with indexed layers.
    ''' </summary>
    Public Sub SetLayerPalette(ByVal Layer As NPSLayer, ByVal Palette As List(Of Color), Optional NoUndo As Boolean = False, Optional UndoStepName As String = "")
        ' Passing Nothing for the index and quantizer clears any the layer already had.
        SetLayerPalette(Layer, Palette, Nothing, Nothing, NoUndo, UndoStepName)
    End Sub

    ''' <summary>
    ''' Sets the indexed palette of the specified layer. Can only be used with indexed layers.
    ''' </summary>
    Public Sub SetLayerPalette(ByVal Layer As NPSLayer, ByVal Palette As List(Of Color), ByVal PaletteIndex As Dictionary(Of Integer, Integer), ByVal PaletteQuantizer As PaletteQuantizer, Optional NoUndo As Boolean = False, Optional UndoStepName As String = "")
        If CurrentDocument.Layers.Contains(Layer) Then
            ' Callers pass their own step name to tell nested palette changes apart, as
            ' UiSetLayerColorMode does.
            If UndoStepName = "" Then UndoStepName = "Layer Palette"
            If NoUndo = False Then
                SetUndoStep(UndoStepName, CurrentDocument.ResolvePosition(Layer), NPSUndoAction.LayerPalette, Layer.Palette)
            End If
            Layer.PaletteIndex = PaletteIndex
            Layer.PaletteQuantizer = PaletteQuantizer
            Layer.Palette = Palette

            RefreshPaintArea()

            'in global mode, update every layer; otherwise only this one
            If IsGlobalColorMode(False) Then
                For Each i In CurrentDocument.Layers
                    RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(i))
                    RaiseEvent LayerPropertiesUpdated(Me, New LayerEventArgs(i))
                    RaiseEvent ColorModeChanged(Me, New ColorModeChangeEventArgs(i.ColorMode))
                Next
            Else
                RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(Layer))
                RaiseEvent LayerPropertiesUpdated(Me, New LayerEventArgs(Layer))
                RaiseEvent ColorModeChanged(Me, New ColorModeChangeEventArgs(Layer.ColorMode))
            End If
        Else
            Throw New Exception("The specified layer does not exist in the document")
        End If
    End Sub

    ''' <summary>
    ''' Gets the indexed palettes from all the layers in the document.
    ''' </summary>
    Public Function GetRelevantAdditionalPalettes() As Dictionary(Of String, List(Of Color))
        If IsDocumentOpen Then
            Dim dic As New Dictionary(Of String, List(Of Color))

            For Each Layer In CurrentDocument.Layers
                If Layer.Palette IsNot Nothing Then
                    ' Each palette is copied, so changes to the returned lists don't reach the
                    ' layers. A second layer with the same display name is skipped.
                    Dim Key As String = "Layer: " & CurrentDocument.GetLayerDisplayName(Layer)
                    If Not dic.ContainsKey(Key) Then dic.Add(Key, New List(Of Color)(Layer.Palette))
                End If
            Next
            ' Callers get Nothing, not an empty dictionary, when no layer has a palette.
            If dic.Count = 0 Then
                Return Nothing
            Else
                Return dic
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets the layer's color mode.
    ''' </summary>
    Public Sub UiSetLayerColorMode(Layer As NPSLayer, ColorMode As NPSLayerColorMode)
        If PromptCanEditLayer(Layer) Then
            'if the document is in global mode, set the background layer instead of this one
            If IsGlobalColorMode(False) Then
                ' In global mode every following step acts on the background layer, and the
                ' document mode is set rather than a layer mode.
                Layer = BackgroundLayer
            End If

            If Not ColorMode = Layer.ColorMode Then
                ' The place-object prompt is needed only when the change crosses the Indexed
                ' boundary, that is, when exactly one of the current and new modes is Indexed.
                ' TrueColor to HighColor goes straight through. TrueColor to Indexed, or back,
                ' asks first, and a False answer leaves the mode unchanged.
                If Not ((GetCurrentColorMode() = NPSLayerColorMode.Indexed) Xor (ColorMode = NPSLayerColorMode.Indexed)) OrElse PromptPlaceActiveObject() Then
                    Try
                        If ColorModeNeedsPalette(ColorMode) Then
                            If Not LayerHasPalette(Layer) Then
                                'generate a palette and return if the user presses cancel in the palette picker
                                Dim flattened As FastBitmap = Layer.ImageDataFast
                                ' In global mode the palette is built from the flattened image, so
                                ' it covers every layer.
                                If IsGlobalColorMode(False) Then
                                    flattened = New FastBitmap(CurrentDocument.GetFlattenedImage)
                                End If
                                Dim pal = PromptForIndexedPalette(flattened, CurrentDocument.SupportsSemitransparentPalette, GetRelevantAdditionalPalettes, ParentForm)
                                ' Cancelling returns before any undo step has been opened.
                                If pal Is Nothing Then
                                    Exit Sub
                                ElseIf pal IsNot Nothing Then
                                    ' The step opens before the palette is set, so the palette,
                                    ' transparency and mode changes undo together. The check below
                                    ' then opens no second step.
                                    BeginMultiUndoStep("Layer Color Mode")
                                    SetLayerPalette(Layer, pal, False, "Layer Color Mode.SetLayerPalette")
                                    ' When the quantizer found a transparent color, the layer is
                                    ' switched to TransparentColor mode so that color is used.
                                    If Not Layer.TransparencyMode = NPSLayerTransparencyMode.TransparentColor AndAlso Layer.PaletteQuantizer.HasTransparentColor Then
                                        SetLayerTransparencyMode(Layer, NPSLayerTransparencyMode.TransparentColor, False)
                                    End If
                                Else
                                    Exit Sub
                                End If
                            End If
                            ' Progress is shown only for conversions that need a palette. The hide
                            ' call below runs either way.
                            ShowGenericProgress("Quantizing image...", -1, ParentForm, True)
                        End If

                        'not active multistep? begin a new one, otherwise it's probably set from above
                        If Not MultiUndoStepInProgress() Then BeginMultiUndoStep("Layer Color Mode")

                        'set layer color mode
                        If IsGlobalColorMode(False) Then
                            SetDocumentColorMode(ColorMode)
                        Else
                            SetLayerColorMode(Layer, ColorMode)
                        End If

                        HideGenericProgress()

                        'null palette if functions don't require it
                        If Not ColorModeNeedsPalette(ColorMode) Then
                            ' Modes without a palette drop any palette left from an earlier
                            ' Indexed mode. In global mode this is the background's palette.
                            SetLayerPalette(Layer, Nothing)
                        End If
                        EndMultiUndoStep()
                    Catch ex As Exception
                        ShowError("UiSetLayerColorMode", ex)
                        ' On error the open step is closed, so later edits don't join it.
                        TryEndMultiUndoStep()
                    End Try
                End If
            End If
        End If
    End Sub

End Class
