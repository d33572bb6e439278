' Implements the canvas control's layer operations: rendering the document or the active layer,
' adding, renaming and reordering layers, merging a layer into the one below, flattening or
' merging visible layers, and splitting a layer into red, green and blue channel layers or
' rebuilding one from them. The editing operations share one order: an optional edit-permission
' check, then undo recording through SetUndoStep or a BeginMultiUndoStep/EndMultiUndoStep pair,
' then the change to the document's layer list, and finally LayerListUpdated plus a new active
' layer so listeners refresh. The merge operations run inside a try block that closes the grouped
' undo step with TryEndMultiUndoStep before rethrowing. MergeDown and Flatten take a MultiPart
' flag so a caller can fold them into its own grouped undo step.
Imports KGySoft.Drawing
Imports KGySoft.Drawing.Imaging
Imports Microsoft.Win32
Imports Zentavia
Imports Zentavia.LanguageSupport
Imports Zentavia.NPSTool
Imports NPS
Imports NPSGE
Imports NPSShared
Imports NPSTool.NPSToolCanvas

Partial Public Class NPSCanvas
    Inherits UserControl
    'Internal Controls
    '-----------------------------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------------------------

    'Public Variables
    '-----------------------------------------------------------------------------------------------------------------------------

    Public ReadOnly Property TransparentBackgroundColor As Color
        Get
            ' With no document open this yields a transparent color instead of dereferencing a
            ' null document.
            If CurrentDocument Is Nothing Then Return Color.Transparent
            Return CurrentDocument.TransparentBackgroundColor
        End Get
    End Property

    '-----------------------------------------------------------------------------------------------------------------------------

    'Private Variables
    '-----------------------------------------------------------------------------------------------------------------------------

    Public Property IsDrawing As Boolean
        Get
            Return _IsDrawing
        End Get
        Private Set(value As Boolean)
            _IsDrawing = value
        End Set
    End Property

    ''' <summary>
    ''' True when either SelectionMoved or SelectionStartedExternally is set; the Or operator
    ''' evaluates both operands.
    ''' </summary>
    Public ReadOnly Property SelectionModifiesImage
        Get
            Return SelectionMoved Or SelectionStartedExternally
        End Get
    End Property

    '-----------------------------------------------------------------------------------------------------------------------------

    'Events
    '-----------------------------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------------------------

#Region "Form-To-Image Size Scaling"

    ''' <summary>
    ''' Scaled is a Static local, kept for each control instance, so only the first scaling call
    ''' multiplies into FormScaleFactor. Later calls only reach the base class. Example: a first
    ''' factor of 1.5 x 1.5 on a FormScaleFactor of 1 x 1 gives 1.5 x 1.5, and any later factor
    ''' leaves it unchanged.
    ''' </summary>
    Protected Overrides Sub ScaleControl(factor As System.Drawing.SizeF, specified As System.Windows.Forms.BoundsSpecified)
        Static Scaled As Boolean = False

        ' The base class scales the control's bounds on every call, whether or not the flag is
        ' set.
        MyBase.ScaleControl(factor, specified)

        If Scaled = False Then
            FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width * (1 - 0), FormScaleFactor.Height * factor.Height * (1 - 0))
            Scaled = True
        End If
    End Sub

#End Region

#Region "Graphics Functions"

    ''' <summary>
    ''' Flattens all layers over PaintBackgroundColor and leaves the other arguments at the
    ''' document's defaults. A document must be open.
    ''' </summary>
    Public Function GetRenderedDocument() As Bitmap

        Return CurrentDocument.GetFlattenedImage(Nothing, , , , PaintBackgroundColor)

    End Function

    ''' <summary>
    ''' Returns a new bitmap that the caller must dispose. It holds the active layer's pixels with
    ''' any floating selection drawn at its bounds and, in indexed color mode, is passed through the
    ''' current palette.
    ''' </summary>
    Public Function GetRenderedActiveLayerWithSelection() As Bitmap

        Dim l As NPSLayer = ActiveLayer

        ' Drawing onto a copy leaves the layer's own bitmap unchanged while the selection is
        ' composited.
        Dim img As Bitmap = New Bitmap(l.ImageData)

        Using g As Graphics = Graphics.FromImage(img)

            ' The selection is drawn only when it is active and has an image; otherwise the plain
            ' layer copy is returned.
            If IsSelectionActive AndAlso picSelection.Image IsNot Nothing Then

                Dim SelectionBounds As Rectangle = GetSelectionBounds()

                ' ComposeSelection's bitmap is disposed right after it is drawn at the top-left
                ' corner of GetSelectionBounds.
                Using SelectionBitmap As Bitmap = ComposeSelection()

                    g.DrawImage(SelectionBitmap, SelectionBounds.Location)

                End Using

            End If

        End Using

        If GetCurrentColorMode() = NPSLayerColorMode.Indexed Then

            ' The composed copy goes through FromIndexedInternal with the current quantizer's
            ' palette, and the result is copied into a fresh bitmap because both FastBitmap
            ' wrappers are disposed when the Using block ends.
            Using SourceFast As New FastBitmap(img), IndexedFast As FastBitmap = FromIndexedInternal(SourceFast, GetCurrentPaletteQuantizer().Palette, True)

                img.Dispose()

                img = New Bitmap(IndexedFast.ImageData)

            End Using

        End If

        Return img

    End Function

#End Region

#Region "Layer Functions"

    ''' <summary>
    ''' Only notifies listeners; the layer list itself is not touched.
    ''' </summary>
    Public Sub UpdateLayerList()

        RaiseEvent LayerListUpdated(Me, New EventArgs)

    End Sub

    ''' <summary>
    ''' Returns Nothing when editing is refused. The undo entry records the layer count taken before
    ''' the new layer is added.
    ''' </summary>
    Public Function AddLayer(Optional NoUndo As Boolean = False) As NPSLayer

        If PromptCanEditDocument() = False Then Return Nothing

        If NoUndo = False Then SetUndoStep("Add Empty Layer", CurrentDocument.Layers.Count, NPSUndoAction.LayerCreate, String.Empty)

        ' The empty layer is created at the document's full size.
        Dim al As NPSLayer = CurrentDocument.AddLayer(CurrentDocument.Size.Width, CurrentDocument.Size.Height)

        RaiseEvent LayerListUpdated(Me, New EventArgs)

        SetActiveLayer(al)

        Return al

    End Function

    ''' <summary>
    ''' Unlike the parameterless overload, this one does not call PromptCanEditDocument.
    ''' IsRawIndexed is passed straight through to the document.
    ''' </summary>
    Public Function AddLayer(ImageData As Bitmap, Name As String, Optional IsRawIndexed As Boolean = False, Optional NoUndo As Boolean = False) As NPSLayer

        If NoUndo = False Then SetUndoStep("Add Layer from Image", CurrentDocument.Layers.Count, NPSUndoAction.LayerCreate, String.Empty)

        Dim al As NPSLayer = CurrentDocument.AddLayer(ImageData, Name:=Name, IsRawIndexed:=IsRawIndexed)

        RaiseEvent LayerListUpdated(Me, New EventArgs)

        SetActiveLayer(al)

        Return al

    End Function

    Public Sub RenameActiveLayer(NewName As String)

        SetUndoStep("Rename Layer", -2, NPSUndoAction.LayerName, String.Empty)

        ActiveLayer.Name = NewName

        RaiseEvent LayerListUpdated(Me, New EventArgs)

    End Sub

    ''' <summary>
    ''' The undo data stores the layer's old and new positions as a tuple. The old position is
    ''' resolved before the move, while it is still valid.
    ''' </summary>
    Public Sub MoveLayerTo(l As NPSLayer, Position As Integer, Optional NoUndo As Boolean = False)

        If NoUndo = False Then SetUndoStep("Rearrange Layers", -3, NPSUndoAction.LayerRearrange, New Tuple(Of Integer, Integer)(CurrentDocument.ResolvePosition(l), Position))

        CurrentDocument.MoveLayerTo(l, Position)

        ' Stacking order changes the rendered result, so the paint area is refreshed before
        ' listeners are told and the moved layer is reselected.
        RefreshPaintArea()

        RaiseEvent LayerListUpdated(Me, New EventArgs)

        SetActiveLayer(l)

    End Sub

    ''' <summary>
    ''' The background check, the destination and the merged pixels all come from ActiveLayer, while
    ''' the mask question is asked about the layer below the l argument.
    ''' </summary>
    Public Sub MergeDown(l As NPSLayer, Optional MultiPart As Boolean = False)

        If PromptCanEditDocument() = False Then Exit Sub

        ' The background is the bottom layer, so it has nothing beneath it to merge into.
        If ActiveLayer Is CurrentDocument.BackgroundLayer Then

            MsgBoxEx("", "The background layer cannot be merged down.", "Please select a layer above the background.", , NPSDialogButtonFlags.OK, , NPSDialogIcon.Warning, , , , , , , , , , , , , , ParentForm)

            Exit Sub

        End If

        If CurrentDocument.FrameMode Then

            MsgBoxEx("", "Cannot merge down in frame mode.", "Since viewing layers as frames will only show the contents of the active layer, there is nothing to merge it with. Turn off the ""Display Layers as Frames"" option to merge.", , NPSDialogButtonFlags.OK, , NPSDialogIcon.Warning, , , , , , , , , , , , , , ParentForm)

            Exit Sub

        End If

        Dim SrcLayer As NPSLayer = ActiveLayer

        ' The destination is the layer one position below the active layer in the stack.
        Dim DestLayer As NPSLayer = CurrentDocument.Layers(CurrentDocument.ResolvePosition(ActiveLayer) - 1)

        If IsLayerEditable(DestLayer) = False Then

            MsgBoxEx("", "The layer you are attempting to merge to is hidden or locked.", "Please show or unlock the layer, then try again.", , NPSDialogButtonFlags.OK, , NPSDialogIcon.Warning, , , , , , , , , , , , , , ParentForm)

            Exit Sub

        End If

        ' The merged image covers the union of both layers' rectangles. Example: a source at
        ' (10,10) sized 20x20 and a destination at (0,0) sized 15x15 give a rectangle at (0,0)
        ' sized 30x30.
        Dim BoundsRect As Rectangle = Rectangle.Union(New Rectangle(SrcLayer.Location, SrcLayer.ImageData.Size), New Rectangle(DestLayer.Location, DestLayer.ImageData.Size))

        DebMsg("New rectangle " & BoundsRect.ToString & " generated from " & New Rectangle(SrcLayer.Location, SrcLayer.ImageData.Size).ToString & " and " & New Rectangle(DestLayer.Location, DestLayer.ImageData.Size).ToString)

        'Determine what to do if trying to merge a mask
        Dim LayerBelow As NPSLayer = CurrentDocument.ResolveLayer(CurrentDocument.ResolvePosition(l) - 1)

        ' When the layer below can take the layer above as a mask, the user chooses. Yes applies
        ' the mask and returns, Cancel returns, and No falls through to a regular merge. Both
        ' returns happen before any undo group is opened.
        If LayerBelow IsNot Nothing Then

            If LayerAboveCanBecomeMask(LayerBelow) Then

                Dim Result As MsgBoxResult = MsgBoxEx("MergeDownMask", "You are attempting to merge down a mask", "Would you like to merge it down as a mask or as a regular layer?", "Merge Down", NPSDialogButtonFlags.Yes Or NPSDialogButtonFlags.No Or NPSDialogButtonFlags.Cancel, NPSDialogButtonFlags.Yes, NPSDialogIcon.Question, , True, , , "Always merge as mask", "Merge &Mask", "Merge Regular &Layer", "&Cancel", , , , , , ParentForm)

                If Result = MsgBoxResult.Yes Then

                    SetLayerMaskFromLayerAbove(LayerBelow)

                    Exit Sub

                ElseIf Result = MsgBoxResult.Cancel Then

                    Exit Sub

                End If

            End If

        End If

        ' Renders the source over the destination within BoundsRect. The last argument requests
        ' indexed output only when the document uses a global indexed color mode.
        Dim img As Bitmap = CurrentDocument.GetFlattenedImage(BoundsRect, NPSDocument.NPSLayerRange.MergeTargetDownOne, SrcLayer, , PaintBackgroundColor, , IsGlobalColorMode() AndAlso GetCurrentColorMode() = NPSLayerColorMode.Indexed)

        Try

            If MultiPart = False Then BeginMultiUndoStep("Merge Down")

            ' Without a global indexed mode, an indexed destination has the merged pixels
            ' requantized with its own quantizer and palette index so that it stays indexed.
            If IsGlobalColorMode() = False OrElse GetCurrentColorMode() <> NPSLayerColorMode.Indexed Then

                If DestLayer.ColorMode = NPSLayerColorMode.Indexed Then

                    img = ToIndexedInternal(New FastBitmap(img), DestLayer.PaletteQuantizer, DestLayer.PaletteIndex, DestLayer Is BackgroundLayer, True).ImageData

                End If

            End If

            ' A destination that marks transparency with a palette color has the alpha converted
            ' to that transparent index.
            If DestLayer.TransparencyMode = NPSLayerTransparencyMode.TransparentColor AndAlso DestLayer.PaletteQuantizer.HasTransparentColor Then

                img = AlphaBitToTransColor(img, DestLayer.PaletteQuantizer.TransparentIndex)

            End If

            ' The destination is replaced by position, resolved just before the call, before the
            ' source is deleted.
            ReplaceLayer(img, CurrentDocument.ResolvePosition(DestLayer), "MergeDown.ReplaceDest")

            DeleteLayer(SrcLayer)

            ' The merged image starts at the corner of BoundsRect, so a non-background destination
            ' is moved there; the background keeps its location.
            If DestLayer IsNot BackgroundLayer AndAlso DestLayer.Location <> BoundsRect.Location Then SetLayerLocation(DestLayer, BoundsRect.Location)

            If MultiPart = False Then EndMultiUndoStep()

        Catch ex As Exception

            ' On failure the grouped undo step is closed and the exception rethrown, which skips
            ' the selection and state updates below.
            If MultiPart = False Then TryEndMultiUndoStep()

            Throw

        End Try

        SetActiveLayer(DestLayer)

        RaiseEvent LayerListUpdated(Me, New EventArgs)

        UpdateDocumentState()

        UpdateDocumentAnimationState()

    End Sub

    ''' <summary>
    ''' Merges every layer into the background at index 0 and deletes the rest. With MergeToAverage,
    ''' the opacities are first lowered inside the same undo group.
    ''' </summary>
    Public Sub Flatten(Optional MergeToAverage As Boolean = False, Optional MultiPart As Boolean = False)

        If PromptCanEditDocument() = False Then Exit Sub

        ' A single-layer document has nothing to merge.
        If CurrentDocument.Layers.Count = 1 Then

            MsgBoxEx("", "The image is already flat", "You can only flatten an image with 2 or more layers.", , NPSDialogButtonFlags.OK, , NPSDialogIcon.Error, , , , , , , , , , , , , , ParentForm)

            Exit Sub

        End If

        ' Index 0 is the background and the merge target, so it must be visible and unlocked.
        If IsLayerEditable(CurrentDocument.Layers(0)) = False Then

            MsgBoxEx("", "The background layer is locked or hidden", "You cannot merge to a locked or hidden layer. Please unlock the background layer and try again.", , NPSDialogButtonFlags.OK, , NPSDialogIcon.Error, , , , , , , , , , , , , , ParentForm)

            Exit Sub

        End If

        ' Hidden layers are discarded, so flattening continues only when the user answers OK.
        If CurrentDocument.HasHiddenLayers() AndAlso MsgBoxEx("HiddenLayerMergeDown", "One or more layers are hidden and will be lost if the image is flattened.", "To preserve these layers in the flattened image, either un-hide them or use Merge Visible.", "Flatten Image", NPSDialogButtonFlags.OK Or NPSDialogButtonFlags.Cancel, , NPSDialogIcon.Error, , True, , "", "", "", "", "", "Discard and &Flatten", , , , , ParentForm) <> MsgBoxResult.Ok Then

            Exit Sub

        End If

        Try

            If MultiPart = False Then BeginMultiUndoStep(If(MergeToAverage, "Merge to Average", "Flatten"))

            If MergeToAverage Then

                ' Layer i gets opacity 255 / (i + 1), so layer 1 gets 127.5, layer 2 gets 85 and
                ' layer 3 gets 63.75. Starting at 1 leaves the background at full opacity.
                For i = 1 To CurrentDocument.Layers.Count - 1

                    UpdateStatus("Calculating opacity for layer " & i & " of " & CurrentDocument.Layers.Count)

                    SetLayerOpacity(CurrentDocument.Layers(i), 1 / (i + 1) * 255)

                Next

            End If

            UpdateStatus("Rendering flattened image")

            Dim img As Bitmap

            ' In global indexed mode the image is rendered indexed and the background stays
            ' indexed, but a transparent-color background is switched to alpha-bit transparency.
            ' Otherwise the render is true color and an indexed background is converted to true
            ' color before it is replaced.
            If IsGlobalColorMode() AndAlso BackgroundLayer.ColorMode = NPSLayerColorMode.Indexed Then

                img = CurrentDocument.GetFlattenedImage(, , , , PaintBackgroundColor, , True)

                If BackgroundLayer.TransparencyMode = NPSLayerTransparencyMode.TransparentColor Then SetLayerTransparencyMode(BackgroundLayer, NPSLayerTransparencyMode.AlphaBit)

            Else

                img = CurrentDocument.GetFlattenedImage(, , , , PaintBackgroundColor)

                If BackgroundLayer.ColorMode = NPSLayerColorMode.Indexed Then SetLayerColorMode(BackgroundLayer, NPSLayerColorMode.TrueColor, Nothing, True)

            End If

            ReplaceLayer(img, 0, "Flatten.ReplaceBackground")

            ' LayerCount is captured before any deletion, so the status counts upward. Example:
            ' with 4 layers the messages read 1 of 4, 2 of 4 and 3 of 4, and the loop stops when
            ' one layer remains.
            Dim LayerCount As Integer = CurrentDocument.Layers.Count

            Do While CurrentDocument.Layers.Count > 1

                UpdateStatus("Removing layer " & (LayerCount - CurrentDocument.Layers.Count + 1) & " of " & LayerCount)

                ' Deleting from the top keeps index 0 pointing at the background throughout.
                DeleteLayer(CurrentDocument.Layers(CurrentDocument.Layers.Count - 1))

            Loop

            If MultiPart = False Then EndMultiUndoStep()

            UpdateStatus("Ready")

        Catch ex As Exception

            If MultiPart = False Then TryEndMultiUndoStep()

            UpdateStatus("Error")

            Throw

        End Try

        RaiseEvent LayerListUpdated(Me, New EventArgs)

    End Sub

    ''' <summary>
    ''' Unlike Flatten, this has no MultiPart flag and always opens its own undo group. Hidden
    ''' layers other than the background remain in the document afterwards.
    ''' </summary>
    Public Sub MergeVisible()

        If PromptCanEditDocument() = False Then Exit Sub

        If IsLayerEditable(CurrentDocument.Layers(0)) = False Then

            MsgBoxEx("", "The background layer is locked or hidden", "You cannot merge to a locked or hidden layer. Please unlock the background layer and try again.", , NPSDialogButtonFlags.OK, , NPSDialogIcon.Error, , , , , , , , , , , , , , ParentForm)

            Exit Sub

        End If

        Try

            BeginMultiUndoStep("Merge Visible")

            UpdateStatus("Rendering flattened image")

            Dim img As Bitmap

            img = CurrentDocument.GetFlattenedImage(, , , , PaintBackgroundColor)

            ReplaceLayer(img, 0, "Flatten.ReplaceBackground")

            ' The visible layers are copied into a list first, so deleting them does not change
            ' the collection being enumerated.
            Dim VisibleLayers = CurrentDocument.Layers.Where(Function(l As NPSLayer)
                                                                 Return l.Visible
                                                             End Function).ToList

            For Each l As NPSLayer In VisibleLayers

                ' The background already holds the rendered result, so it is kept even when
                ' visible.
                If l IsNot CurrentDocument.BackgroundLayer Then

                    UpdateStatus("Removing visible layer: " & CurrentDocument.GetLayerDisplayName(l))

                    DeleteLayer(l)

                End If

            Next

            EndMultiUndoStep()

        Catch ex As Exception

            TryEndMultiUndoStep()

            Throw

        End Try

        RaiseEvent LayerListUpdated(Me, New EventArgs)

    End Sub

    Public Sub DecomposeLayer(l As NPSLayer, Optional NoUndo As Boolean = False)

        ' The channel layers get their own blending modes, so a non-Normal mode on l is lost and
        ' the user must confirm.
        If l.BlendingMode <> NPSLayerBlendingMode.Normal Then

            If MsgBoxEx("", "Decomposing a layer with a blending mode will reset the effective blending mode to Normal", "If you would like to preserve the effect, you will need to merge the layer down with what's beneath it and then decompose the merged layer.", "Decompose Layer", NPSDialogButtonFlags.OK Or NPSDialogButtonFlags.Cancel, , NPSDialogIcon.Error, , , , "", "", "", "", "", "Reset and Decompose", , , , , ParentForm) <> MsgBoxResult.Ok Then Exit Sub

        End If

        If NoUndo = False Then BeginMultiUndoStep("Decompose Layer")

        Dim l_r = New NPSLayer(l)
        Dim l_g = New NPSLayer(l)
        Dim l_b = New NPSLayer(l)

        ' Pixels are 4 bytes each, addressed through ImgFmt offsets, and each copy gets one source
        ' channel in all three color bytes. Example: R=200, G=100, B=50 becomes gray 200 in the
        ' red layer, 100 in green and 50 in blue, each keeping the original alpha.
        For x = 0 To l_r.ImageDataPixels.Length - 4 Step 4

            l_r.ImageDataPixels(x + ImgFmt.BLUE) = l.ImageDataPixels(x + ImgFmt.RED)
            l_r.ImageDataPixels(x + ImgFmt.GREEN) = l.ImageDataPixels(x + ImgFmt.RED)
            l_r.ImageDataPixels(x + ImgFmt.RED) = l.ImageDataPixels(x + ImgFmt.RED)
            l_r.ImageDataPixels(x + ImgFmt.ALPHA) = l.ImageDataPixels(x + ImgFmt.ALPHA)

            l_g.ImageDataPixels(x + ImgFmt.BLUE) = l.ImageDataPixels(x + ImgFmt.GREEN)
            l_g.ImageDataPixels(x + ImgFmt.GREEN) = l.ImageDataPixels(x + ImgFmt.GREEN)
            l_g.ImageDataPixels(x + ImgFmt.RED) = l.ImageDataPixels(x + ImgFmt.GREEN)
            l_g.ImageDataPixels(x + ImgFmt.ALPHA) = l.ImageDataPixels(x + ImgFmt.ALPHA)

            l_b.ImageDataPixels(x + ImgFmt.BLUE) = l.ImageDataPixels(x + ImgFmt.BLUE)
            l_b.ImageDataPixels(x + ImgFmt.GREEN) = l.ImageDataPixels(x + ImgFmt.BLUE)
            l_b.ImageDataPixels(x + ImgFmt.RED) = l.ImageDataPixels(x + ImgFmt.BLUE)
            l_b.ImageDataPixels(x + ImgFmt.ALPHA) = l.ImageDataPixels(x + ImgFmt.ALPHA)

        Next

        l_r.BlendingMode = NPSLayerBlendingMode.RGBRed
        l_g.BlendingMode = NPSLayerBlendingMode.RGBGreen
        l_b.BlendingMode = NPSLayerBlendingMode.RGBBlue

        l_r.ColorMode = NPSLayerColorMode.Grayscale
        l_g.ColorMode = NPSLayerColorMode.Grayscale
        l_b.ColorMode = NPSLayerColorMode.Grayscale

        Dim ln As String = CurrentDocument.GetLayerDisplayName(l)

        l_r.Name = ln & "_R"
        l_g.Name = ln & "_G"
        l_b.Name = ln & "_B"

        ' Each insert goes to the position just above l, so later inserts push earlier ones up.
        ' The final order from l upward is blue, green, then red on top.
        InsertLayer(l_r, CurrentDocument.ResolvePosition(l) + 1, NoUndo)
        InsertLayer(l_g, CurrentDocument.ResolvePosition(l) + 1, NoUndo)
        InsertLayer(l_b, CurrentDocument.ResolvePosition(l) + 1, NoUndo)

        ' The background cannot be deleted, so its pixels are cleared to transparent instead. Its
        ' undo snapshot is taken with the background active before the clear.
        If CurrentDocument.ResolvePosition(l) = 0 Then

            If NoUndo = False Then

                SetActiveLayer(CurrentDocument.BackgroundLayer)

                SetUndoStep("Clear Background")

            End If

            Using g = Graphics.FromImage(CurrentDocument.BackgroundLayer.ImageData)

                g.Clear(Color.Transparent)

            End Using

        Else

            DeleteLayer(l)

        End If

        If NoUndo = False Then EndMultiUndoStep()

        RaiseEvent LayerListUpdated(Me, New EventArgs)

        ' The red layer, the topmost of the three, becomes active.
        SetActiveLayer(l_r)

    End Sub

    ''' <summary>
    ''' Looks for one red, one green and one blue channel layer near l, averages each one's gray
    ''' back into a single channel, and replaces the three with one true-color layer. Example:
    ''' background at 0 with B, G and R at 1 to 3 and l being R at 3; posB starts at 5 and is
    ''' clamped to 3, the scan finds R, G and B, and posB ends at 1.
    ''' </summary>
    Public Sub ComposeLayer(l As NPSLayer)

        Dim posB = CurrentDocument.ResolvePosition(l) + 2

        If posB > CurrentDocument.Layers.Count - 1 Then posB = CurrentDocument.Layers.Count - 1

        Dim HasErrors As Boolean = False

        If l.BlendingMode <> NPSLayerBlendingMode.RGBRed AndAlso l.BlendingMode <> NPSLayerBlendingMode.RGBGreen AndAlso l.BlendingMode <> NPSLayerBlendingMode.RGBBlue Then

            HasErrors = True

        End If

        Dim r As NPSLayer = Nothing
        Dim g As NPSLayer = Nothing
        Dim b As NPSLayer = Nothing

        ' Non-channel layers above l are skipped until the first channel is found. Any other
        ' layer met before all three channels are found must be a channel layer with l's
        ' bounds and no duplicate channel. Once all three are found, posB becomes the lowest of
        ' them.
        For i As Integer = posB To Math.Max(0, CurrentDocument.ResolvePosition(l) - 2) Step -1

            If i > CurrentDocument.ResolvePosition(l) AndAlso r Is Nothing AndAlso g Is Nothing AndAlso b Is Nothing AndAlso CurrentDocument.Layers(i).BlendingMode <> NPSLayerBlendingMode.RGBRed AndAlso CurrentDocument.Layers(i).BlendingMode <> NPSLayerBlendingMode.RGBGreen AndAlso CurrentDocument.Layers(i).BlendingMode <> NPSLayerBlendingMode.RGBBlue Then Continue For

            ' Each examined layer must share l's location and size, because channel bytes are
            ' combined index by index.
            If CurrentDocument.Layers(i).Location <> l.Location Then HasErrors = True : Exit For
            If CurrentDocument.Layers(i).ImageData.Size <> l.ImageData.Size Then HasErrors = True : Exit For

            If CurrentDocument.Layers(i).BlendingMode = NPSLayerBlendingMode.RGBRed Then

                If r IsNot Nothing Then HasErrors = True : Exit For

                r = CurrentDocument.Layers(i)

            ElseIf CurrentDocument.Layers(i).BlendingMode = NPSLayerBlendingMode.RGBGreen Then

                If g IsNot Nothing Then HasErrors = True : Exit For

                g = CurrentDocument.Layers(i)

            ElseIf CurrentDocument.Layers(i).BlendingMode = NPSLayerBlendingMode.RGBBlue Then

                If b IsNot Nothing Then HasErrors = True : Exit For

                b = CurrentDocument.Layers(i)

            Else

                HasErrors = True

            End If

            ' posB ends at the lowest channel index, which is where the composed layer is
            ' inserted.
            If r IsNot Nothing AndAlso g IsNot Nothing AndAlso b IsNot Nothing Then

                posB = i

                Exit For

            End If

        Next

        ' HasErrors is also set when l itself is not a channel layer.
        If HasErrors Then

            MsgBoxEx("", "Composition requires exactly one layer for each color component", "You need 3 consecutive layers for the Red, Green, and Blue components. Exactly one of each layer needs to have a blending mode of Red, Green, and Blue. Decompose a full-color layer and do not modify its blending modes to ensure that this is the case.", "Compose Layers", NPSDialogButtonFlags.OK, , NPSDialogIcon.Error, , , , , , , , , , , , , , ParentForm)

            Exit Sub

        End If

        Dim l_c = New NPSLayer(l)

        l_c.BlendingMode = NPSLayerBlendingMode.Normal
        l_c.ColorMode = NPSLayerColorMode.TrueColor

        ' Each channel's value is the integer mean of that channel layer's three color bytes; CInt
        ' makes the sum Integer so it cannot overflow a Byte. Example: 10, 11 and 12 give 11.
        ' Alpha bytes are not written and keep what the layer built from l holds.
        For x = 0 To l_c.ImageDataPixels.Length - 4 Step 4

            l_c.ImageDataPixels(x + ImgFmt.BLUE) = (CInt(b.ImageDataPixels(x + ImgFmt.BLUE)) + b.ImageDataPixels(x + ImgFmt.GREEN) + b.ImageDataPixels(x + ImgFmt.RED)) \ 3
            l_c.ImageDataPixels(x + ImgFmt.GREEN) = (CInt(g.ImageDataPixels(x + ImgFmt.BLUE)) + g.ImageDataPixels(x + ImgFmt.GREEN) + g.ImageDataPixels(x + ImgFmt.RED)) \ 3
            l_c.ImageDataPixels(x + ImgFmt.RED) = (CInt(r.ImageDataPixels(x + ImgFmt.BLUE)) + r.ImageDataPixels(x + ImgFmt.GREEN) + r.ImageDataPixels(x + ImgFmt.RED)) \ 3

        Next

        Dim NewLayerName As String = ""

        If NewLayerName <> "" Then l_c.Name = NewLayerName Else l_c.Name = "Composed"

        ' Inserting at posB pushes the channel layers up by one, and they are then deleted by
        ' reference rather than by index.
        BeginMultiUndoStep("Compose Layers")

        InsertLayer(l_c, posB)
        DeleteLayer(r)
        DeleteLayer(g)
        DeleteLayer(b)

        EndMultiUndoStep()

        RaiseEvent LayerListUpdated(Me, New EventArgs)

        SetActiveLayer(l_c)

        ' Listeners are told about the color mode because the composed layer is set to TrueColor.
        RaiseEvent ColorModeChanged(Me, New ColorModeChangeEventArgs(l_c.ColorMode))

    End Sub

#End Region

End Class
