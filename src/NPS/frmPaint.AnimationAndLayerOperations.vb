' Implements the paint form's animation and layer menu commands, plus a text effect menu that
' borrows its items from the text toolbox. Several menu handlers pass the name of a method in this
' file to ExecAction; the Ui methods check for an open, animation-capable, editable document, show
' a dialog and hand the chosen values to a worker method. Workers group their per-layer changes
' between Canvas.BeginMultiUndoStep and EndMultiUndoStep so the batch undoes as one step. They
' report through UpdateStatus or the generic progress window, and long loops disable the form's
' native window until they finish. Layer commands index CurrentDocument.Layers directly, using
' layer 0 as the background.
Imports KGySoft.Drawing.Imaging
Imports NPSShared
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.Design.AxImporter

'Partial Class of frmPaint to split form across files and simplify maintenance
Partial Public Class frmPaint
    Inherits Form

#Region "Pre v3 Code"
#Region "Animation"
    ''' <summary>
    ''' Converts the dialog's percentage into a multiplier for frame delays. For example, 200
    ''' becomes 2, then 1/2 = 0.5, so delays are halved and playback runs twice as fast. A value of
    ''' 50 gives a multiplier of 2, which doubles the delays.
    ''' </summary>
    Private Sub UiSetAnimationSpeed()
        'This is a macro in every single way
        If Not (Canvas.IsDocumentOpen AndAlso Canvas.CurrentDocument.SupportsAnimation) Then Exit Sub
        If Canvas.PromptCanEditDocument = False Then Exit Sub
        Dim s As New frmAnimationSpeed
        If s.ShowDialog(Me) = DialogResult.OK Then
            Dim scale As Double = s.txtScale.Value
            scale = scale / 100
            scale = 1 / scale
            SetAnimationSpeed(scale)
        End If
    End Sub

    ''' <summary>
    ''' Multiplies each layer's current delay by speed, so the relative timing between frames is
    ''' kept. All layers change inside one multi-step undo.
    ''' </summary>
    Private Sub SetAnimationSpeed(speed As Double)
        UpdateStatus("Setting animation speed", NPSStatusPanel.Main)
        Canvas.BeginMultiUndoStep("Animation Speed")
        For Each l In Canvas.CurrentDocument.Layers
            UpdateStatus("Set layer frame delay: " & Canvas.CurrentDocument.GetLayerDisplayName(l), NPSStatusPanel.Main)
            Canvas.SetLayerAnimationFrameDelay(l, l.AnimationFrameDelay * speed)
        Next
        Canvas.EndMultiUndoStep()
        UpdateStatus("Ready", NPSStatusPanel.Main)
    End Sub

    Private Sub mnuImageAnimationOperationsAllFrameDelay_Click(sender As Object, e As EventArgs) Handles mnuImageAnimationOperationsAllFrameDelay.Click
        ExecAction("UiSetAllFrameDelay")
    End Sub

    ''' <summary>
    ''' The dialog is pre-filled with the active layer's delay, so confirming without edits leaves
    ''' layers that already match untouched.
    ''' </summary>
    Private Sub UiSetAllFrameDelay()
        If Not (Canvas.IsDocumentOpen AndAlso Canvas.CurrentDocument.SupportsAnimation) Then Exit Sub
        If Canvas.PromptCanEditDocument = False Then Exit Sub
        Dim s As New frmAnimationFrameDelay
        s.FrameDelay = Canvas.ActiveLayer.AnimationFrameDelay
        If s.ShowDialog(Me) = DialogResult.OK Then
            SetAllFrameDelay(s.FrameDelay)
        End If
    End Sub

    ''' <summary>
    ''' Layers that already have the requested delay are skipped, so they get no status message and
    ''' no change recorded in the undo step.
    ''' </summary>
    Private Sub SetAllFrameDelay(delay As Integer)
        If Not (Canvas.IsDocumentOpen AndAlso Canvas.CurrentDocument.SupportsAnimation) Then Exit Sub
        Canvas.BeginMultiUndoStep("All Frame Delay")
        For Each l In Canvas.CurrentDocument.Layers
            If l.AnimationFrameDelay <> delay Then
                UpdateStatus("Set layer frame delay: " & Canvas.CurrentDocument.GetLayerDisplayName(l), NPSStatusPanel.Main)
                Canvas.SetLayerAnimationFrameDelay(l, delay)
            End If
        Next
        Canvas.EndMultiUndoStep()
        UpdateStatus("Ready", NPSStatusPanel.Main)
    End Sub

    Private Sub mnuImageAnimationOperationsAllFrameDisposal_Click(sender As Object, e As EventArgs) Handles mnuImageAnimationOperationsAllFrameDisposal.Click
        ExecAction("UiSetAllFrameDisposal")
    End Sub

    ''' <summary>
    ''' The dialog starts from the active layer's disposal method. The chosen value is applied to
    ''' every layer by SetAllFrameDisposal.
    ''' </summary>
    Private Sub UiSetAllFrameDisposal()
        If Not (Canvas.IsDocumentOpen AndAlso Canvas.CurrentDocument.SupportsAnimation) Then Exit Sub
        If Canvas.PromptCanEditDocument = False Then Exit Sub
        Dim s As New frmAnimationFrameDisposal()
        s.FrameDisposalMethod = Canvas.ActiveLayer.AnimationFrameDisposal
        If s.ShowDialog = DialogResult.OK Then
            SetAllFrameDisposal(s.FrameDisposalMethod)
        End If
    End Sub

    ''' <summary>
    ''' Skips layers that already use the requested disposal method, so unchanged layers add nothing
    ''' to the undo step.
    ''' </summary>
    Private Sub SetAllFrameDisposal(disposal As NPSLayerFrameDisposalMethod)
        Canvas.BeginMultiUndoStep("All Frame Disposal")
        For Each l In Canvas.CurrentDocument.Layers
            If l.AnimationFrameDisposal <> disposal Then
                UpdateStatus("Set layer frame disposal: " & Canvas.CurrentDocument.GetLayerDisplayName(l), NPSStatusPanel.Main)
                Canvas.SetLayerAnimationFrameDisposal(l, disposal)
            End If
        Next
        Canvas.EndMultiUndoStep()
        UpdateStatus("Ready", NPSStatusPanel.Main)
    End Sub

    Private Sub mnuImageAnimationOperationsFullFrames_Click(sender As Object, e As EventArgs) Handles mnuImageAnimationOperationsFullFrames.Click
        ExecAction("AnimationGenerateFullFrames")
    End Sub

    ''' <summary>
    ''' Replaces each layer with the fully composited frame it shows during playback. The first pass
    ''' renders every frame into memory, and the second pass swaps the layers' images.
    ''' </summary>
    Private Sub AnimationGenerateFullFrames()
        If Canvas.IsDocumentOpen = False Then Exit Sub
        If Canvas.CurrentDocument.SupportsAnimation = False Then Exit Sub
        If Canvas.PromptCanEditDocument = False Then Exit Sub
        ' The count check also keeps the progress divisor Count - 1 above zero in both passes.
        If Canvas.CurrentDocument.Layers.Count < 2 Then
            MsgBoxEx("", "Generating full frames requires at least 2 layers", "Add one or more layers and try again.", mnuImageAnimationOperationsFullFrames.Text)
            Exit Sub
        End If
        Try
            UpdateStatus("Unoptimizing frames...", NPSStatusPanel.Main)
            SetNativeEnabled(Me.Handle, False)
            ShowGenericProgress("Processing layers...", -1, Me)
            Dim gpn As ProgressNotifier = GetGenericProgressNotifier()
            Dim origIndex As Integer = Canvas.CurrentDocument.ActiveLayerIndex
            ' Resets the animation before rendering, so the state passed for frame i starts from
            ' frame 0.
            Canvas.AnimationReset()
            Dim imageList As New List(Of Bitmap)
            Dim visibilities = Canvas.GetLayerVisibilities
            For i = 0 To Canvas.CurrentDocument.Layers.Count - 1
                ' Step 1 fills the first half of the bar. With 3 layers, i = 0, 1, 2 gives 0, 25
                ' and 50 percent.
                ShowGenericProgress("Processing layer " & i + 1 & " of " & Canvas.CurrentDocument.Layers.Count & " (step 1 of 2)", 50 * (i / (Canvas.CurrentDocument.Layers.Count - 1)), Me, True)
                ' A cancel here leaves the loop before any layer is changed. No undo step has been
                ' opened yet.
                If gpn.IsCanceled Then Exit For
                ' Updates the shared visibilities list for frame i, given the previous frame i -
                ' 1. The same list is then passed to GetFlattenedImage below.
                Canvas.AnimationCalculateStates(visibilities, i, i - 1)
                Dim oldMode = Canvas.CurrentDocument.Layers(i).TransparencyMode
                ' In global color mode, the layer's transparency mode is switched to AlphaBit only
                ' while it is flattened. The original mode is restored right after.
                If Canvas.IsGlobalColorMode Then
                    Canvas.CurrentDocument.Layers(i).TransparencyMode = NPSLayerTransparencyMode.AlphaBit
                End If
                ' Wraps the flattened result in a new Bitmap, so each frame is kept as its own
                ' image after the loop moves on.
                Dim thisbm As New Bitmap(Canvas.CurrentDocument.GetFlattenedImage(, , , , , , Canvas.IsGlobalColorMode, visibilities))
                imageList.Add(thisbm)
                If Canvas.IsGlobalColorMode Then
                    Canvas.CurrentDocument.Layers(i).TransparencyMode = oldMode
                End If

            Next
            If Not gpn.IsCanceled Then
                Canvas.BeginMultiUndoStep("Full Frames (Unoptimize)")
                'Replace images
                For i = 0 To imageList.Count - 1
                    ' Step 2 fills the second half of the bar, from 50 to 100 percent.
                    ShowGenericProgress("Replacing layer " & i + 1 & " of " & Canvas.CurrentDocument.Layers.Count & " (step 2 of 2)", 50 + 50 * (i / (Canvas.CurrentDocument.Layers.Count - 1)), Me)
                    ' Each replaced layer is hidden and, outside global color mode, switched to
                    ' true color before its image is replaced. Layers above 0 are moved to the
                    ' origin so the full-size frame lines up with the canvas.
                    Canvas.SetLayerVisibility(Canvas.CurrentDocument.ResolveLayer(i), False)
                    If Canvas.IsGlobalColorMode = False Then
                        Canvas.SetLayerColorMode(Canvas.CurrentDocument.ResolveLayer(i), NPSLayerColorMode.TrueColor)
                    End If
                    If i > 0 Then
                        Canvas.SetLayerLocation(Canvas.CurrentDocument.ResolveLayer(i), New Point(0, 0))
                    End If
                    Canvas.ReplaceLayer(imageList(i), i, "Generate Full Frames")
                Next
                ' After replacement, the animation is reset and frame mode is turned on. The
                ' active layer index saved before rendering is then restored.
                Canvas.AnimationReset()
                Canvas.SetFrameMode(True)
                Canvas.SetActiveLayer(origIndex)
                SetNativeEnabled(Me.Handle, True)
                HideGenericProgress()
                Canvas.EndMultiUndoStep()
            Else
                SetNativeEnabled(Me.Handle, True)
                HideGenericProgress()
            End If
            UpdateStatus("Ready", NPSStatusPanel.Main)
        Catch ex As Exception
            ShowError("AnimationOperationsFullFrames", ex)
        Finally
            ' The Finally block re-enables the window and hides the progress again, whatever path
            ' was taken, including cancel and error.
            SetNativeEnabled(Me.Handle, True)
            HideGenericProgress()
        End Try
    End Sub

    Private Sub mnuImageAnimationOperationsSpin_Click(sender As Object, e As EventArgs) Handles mnuImageAnimationOperationsSpin.Click
        ExecAction("UiAnimationSpin")
    End Sub

    ''' <summary>
    ''' Rather than spinning directly, this builds a space-separated "AnimationSpin" command line
    ''' from the dialog values. The color and interpolation are converted to their script text, so
    ''' the command can be run through ExecAction like a typed action.
    ''' </summary>
    Private Sub UiAnimationSpin()
        'By design only allows spins by frame count
        If Not (Canvas.IsDocumentOpen AndAlso Canvas.CurrentDocument.SupportsAnimation) Then Exit Sub
        If Canvas.PromptCanEditDocument = False Then Exit Sub
        Dim s As New frmAnimationSpin
        If s.ShowDialog(Me) = DialogResult.OK Then
            Dim frames As Integer = s.FrameCount
            Dim duration As Integer = s.Duration
            Dim bgColor As Color = s.Background
            Dim interpolation As InterpolationMode = s.InterpolationMode
            Dim reverse As Boolean = s.Reverse
            ExecAction("AnimationSpin " & frames.ToString & " " & duration.ToString & " " &
                       ConvertColor(bgColor) & " " & ScriptableTypeToText(interpolation) & " " & reverse.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Adds frameCount new layers, each a rotated copy of the active layer's image. The total
    ''' duration is split evenly across the new frames.
    ''' </summary>
    Private Sub AnimationSpin(frameCount As Integer, totalDuration As Integer, background As Color, interpolation As InterpolationMode, reverse As Boolean)
        'Initialization
        Dim perFrame As Integer = totalDuration / frameCount
        Dim angle As Double = 0
        Dim sourceLayer As NPSLayer = Canvas.ActiveLayer
        ' For indexed images, the background is snapped to the nearest palette color and
        ' nearest-neighbour interpolation is forced. This avoids introducing colors that the
        ' palette does not hold.
        If Canvas.GetCurrentColorMode = NPSLayerColorMode.Indexed Then
            background = Canvas.ActiveLayer.PaletteQuantizer.FindNearestColor(background)
            interpolation = InterpolationMode.NearestNeighbor
        End If
        UpdateStatus("Animation: Spin...", NPSStatusPanel.Main)
        Canvas.BeginMultiUndoStep("Spin")

        Canvas.SetLayerAnimationFrameDisposal(Canvas.ActiveLayer, NPSLayerFrameDisposalMethod.Previous)
        ' The source bitmap is read once before the loop, so every frame rotates the same original
        ' image.
        Dim bm As Bitmap = Canvas.ActiveLayer.ImageData
        For i = 0 To frameCount - 1
            UpdateStatus("Generating layer " & i & " of " & frameCount, NPSStatusPanel.Main)
            ' Angles are spread evenly over a full turn. With 4 frames they are 0, 90, 180 and
            ' 270; reverse turns them into 360, 270, 180 and 90.
            angle = (i * 360) / frameCount
            If reverse Then
                angle = 360 - angle
            End If
            ' Each new layer copies the source layer's color mode and palette, and uses the same
            ' per-frame delay and Previous disposal as the source.
            Dim thisLayer As NPSLayer = Canvas.AddLayer(RotateImage(bm, angle, background, NPSResizeMode.None, interpolation), "", True)
            thisLayer.AnimationFrameDelay = perFrame
            thisLayer.AnimationFrameDisposal = NPSLayerFrameDisposalMethod.Previous
            thisLayer.ColorMode = sourceLayer.ColorMode
            thisLayer.Palette = sourceLayer.Palette
        Next
        Canvas.AnimationReset()
        Canvas.EndMultiUndoStep()
        UpdateStatus("Ready", NPSStatusPanel.Main)
    End Sub

    ''' <summary>
    ''' Only checks that the document supports animation, then reports the tween command as not
    ''' implemented.
    ''' </summary>
    Private Sub mnuImageAnimationOperationsTween_Click(sender As Object, e As EventArgs)
        'Check animation support (bail if not supported regardless)
        If Not (Canvas.IsDocumentOpen AndAlso Canvas.CurrentDocument.SupportsAnimation) Then Exit Sub
        ErrNotImplemented("Animation Tween")
    End Sub


#End Region
#Region "Layer"
    Private Sub mnuImageLayerOperationsShowAll_Click(sender As Object, e As EventArgs) Handles mnuImageLayerOperationsShowAll.Click
        Canvas.SetAllLayerVisibility(True) '<currently does not work with animation, since animation state is currently not modified
    End Sub

    Private Sub mnuImageLayerOperationsHideAll_Click(sender As Object, e As EventArgs) Handles mnuImageLayerOperationsHideAll.Click
        Canvas.SetAllLayerVisibility(False) '<currently does not work with animation, since animation state is currently not modified
    End Sub

    Private Sub mnuImageLayerOperationsUnlockAll_Click(sender As Object, e As EventArgs) Handles mnuImageLayerOperationsUnlockAll.Click
        Canvas.SetAllLayerLocked(False) '<currently does not work with animation, since animation state is currently not modified
    End Sub

    Private Sub mnuImageLayerOperationsMergeToAverage_Click(sender As Object, e As EventArgs) Handles mnuImageLayerOperationsMergeToAverage.Click
        ' Delegates to Canvas.Flatten; no averaging is done in this handler.
        Canvas.Flatten()
    End Sub

    ''' <summary>
    ''' Reverses the layer order, including the background, under one undo step. It works on a
    ''' temporary copy of the background, then writes the layer that ends up at index 1 into slot 0.
    ''' </summary>
    Private Sub mnuImageLayerOperationsReverseOrder_Click(sender As Object, e As EventArgs) Handles mnuImageLayerOperationsReverseOrder.Click
        If Canvas.IsDocumentOpen = False Then Exit Sub
        If Canvas.PromptCanEditDocument = False Then Exit Sub
        If Canvas.CurrentDocument.Layers.Count < 2 Then
            MsgBoxEx("", "This operation requires 2 or more layers", "Add one or more layers to the document and try again.", mnuImageLayerOperationsReverseOrder.Text)
            Exit Sub
        End If
        Try
            Canvas.BeginMultiUndoStep("Reverse Layer Order")
            SetNativeEnabled(Me.Handle, False)
            Canvas.DuplicateLayer(Canvas.BackgroundLayer)
            ' Each pass moves layer i down to index 1. Later layers are pushed in beneath earlier
            ' ones, so the layers above the background end up in reverse order.
            For i = 1 To Canvas.CurrentDocument.Layers.Count - 1
                ' The duplicate raises Count to at least 3 here, so Count - 1 is never zero in the
                ' progress percentage.
                ShowGenericProgress("Processing layer " & i & " of " & Canvas.CurrentDocument.Layers.Count, (i / (Canvas.CurrentDocument.Layers.Count - 1)) * 100, Me)
                Canvas.MoveLayerTo(Canvas.CurrentDocument.ResolveLayer(i), 1)
            Next
            ShowGenericProgress("Processing background", , , Nothing)
            Canvas.SetActiveLayer(1)
            ' The background size is captured before its image is replaced, so the canvas can be
            ' restored to it afterwards.
            Dim background_size As Size = Canvas.CurrentDocument.Layers(0).Size
            'Copy background data to the first layer
            Canvas.ReplaceLayer(Canvas.CurrentDocument.Layers(1).ImageData, 0, "Reverse Layer Order")
            'copy mask over
            If Canvas.CurrentDocument.Layers(1).Mask IsNot Nothing Then
                ' The mask and its enabled state travel with the image into the background slot.
                ' After that, the now-redundant layer 1 is deleted.
                Canvas.SetLayerMask(Canvas.BackgroundLayer, Canvas.CurrentDocument.Layers(1).Mask)
                Canvas.SetMaskEnabled(Canvas.BackgroundLayer, Canvas.CurrentDocument.Layers(1).MaskEnabled)
            End If
            Canvas.DeleteLayer(Canvas.CurrentDocument.Layers(1))
            ' Resizes back to the original background size, anchored top-left, with any new area
            ' filled transparent.
            Canvas.ResizeCanvas(background_size.Width, background_size.Height, NPSImageUnits.Pixels, ContentAlignment.TopLeft, Color.Transparent)
            SetNativeEnabled(Me.Handle, True)
            HideGenericProgress()
            Canvas.EndMultiUndoStep()
        Catch ex As Exception
            ShowError("LayerOperationsReverseOrder", ex)
            ' On error, any open multi-step undo is closed and the window is re-enabled before the
            ' handler returns.
            Canvas.TryEndMultiUndoStep()
            SetNativeEnabled(Me.Handle, True)
            HideGenericProgress()
            Exit Sub
        End Try
    End Sub

    Private Sub mnuImageLayerOperationsSetAllProperties_Click(sender As Object, e As EventArgs) Handles mnuImageLayerOperationsSetAllProperties.Click
        PromptLayerProperties(True)
    End Sub

    ''' <summary>
    ''' Centers every layer above the background on the background's image. Layer 0 is the reference
    ''' and is not moved.
    ''' </summary>
    Private Sub mnuImageLayerOperationsAlignAll_Click(sender As Object, e As EventArgs) Handles mnuImageLayerOperationsAlignAll.Click
        If Canvas.IsDocumentOpen = False Then Exit Sub
        If Canvas.PromptCanEditDocument = False Then Exit Sub
        If Canvas.CurrentDocument.Layers.Count < 2 Then
            MsgBoxEx("", "This operation requires 2 or more layers", "Add one or more layers to the document and try again.", mnuImageLayerOperationsReverseOrder.Text)
            Exit Sub
        End If
        Try
            Canvas.BeginMultiUndoStep("Center All Layers")
            SetNativeEnabled(Me.Handle, False)
            For i = 1 To Canvas.CurrentDocument.Layers.Count - 1
                ShowGenericProgress("Processing layer " & i & " of " & Canvas.CurrentDocument.Layers.Count, (i / (Canvas.CurrentDocument.Layers.Count - 1)) * 100, Me)
                Dim layer = Canvas.CurrentDocument.Layers(i)
                ' Halves are computed as Doubles and rounded into the Integer. For a background
                ' 100 wide and a layer 31 wide, 50 - 15.5 = 34.5 rounds to 34, because Visual
                ' Basic rounds halves to even.
                Dim newX As Integer = (Canvas.BackgroundLayer.ImageData.Width / 2) - (layer.ImageData.Width / 2)
                Dim newY As Integer = (Canvas.BackgroundLayer.ImageData.Height / 2) - (layer.ImageData.Height / 2)
                Canvas.SetLayerLocation(layer, New Point(newX, newY))
            Next
            Canvas.EndMultiUndoStep()
            SetNativeEnabled(Me.Handle, True)
            HideGenericProgress()
        Catch ex As Exception
            ShowError("LayerOperationsReverseOrder", ex)
            Canvas.TryEndMultiUndoStep()
            SetNativeEnabled(Me.Handle, True)
            HideGenericProgress()
            Exit Sub
        End Try

    End Sub

    Private Sub mnuImageLayerOperationsMergeVisible_Click(sender As Object, e As EventArgs) Handles mnuImageLayerOperationsMergeVisible.Click
        'MergeVisible now supports undo natively
        Canvas.MergeVisible()
    End Sub

    ''' <summary>
    ''' Imports every readable image in the chosen folder (not its subfolders) as a layer. If no
    ''' document is open, the first readable image becomes a new document instead.
    ''' </summary>
    Private Sub mnuFileImportLayersfromFolder_Click(sender As Object, e As EventArgs) Handles mnuFileImportLayersfromFolder.Click
        If Canvas.IsDocumentOpen = True Then
            If Canvas.PromptCanEditDocument = False Then Exit Sub
        End If
        Dim f As New FolderBrowserDialog()
        If f.ShowDialog = DialogResult.OK Then
            If Directory.GetFiles(f.SelectedPath).Count = 0 Then
                MsgBoxEx("", "No files found", "The selected folder does not contain any files.", mnuFileImportLayersfromFolder.Text, , , , , , , , , , , , , , , , , Me)
                Exit Sub
            End If
            Dim bCreated As Boolean = False '<Indicates if the image was created in this operation
            For Each file In Directory.GetFiles(f.SelectedPath)
                UpdateStatus("Importing " & file, NPSStatusPanel.Main)
                Dim layerimage As Bitmap = Nothing
                Try
                    ' The load and its assignment to a Bitmap both sit inside the Try. A file that
                    ' cannot be read or is not a bitmap leaves layerimage as Nothing and is
                    ' skipped.
                    layerimage = Image.FromFile(file)
                Catch ex As Exception

                End Try
                If layerimage IsNot Nothing Then
                    ' The loaded copy is released, and the file is opened as the new document. The
                    ' title is then set from the folder's name.
                    If Canvas.IsDocumentOpen = False Then
                        layerimage.Dispose()
                        layerimage = Nothing
                        bCreated = True
                        OpenDocument(file, True, False, False)
                        strFileName = Path.GetFileName(f.SelectedPath)
                        UpdateFormTitle()
                    Else
                        ' The undo step is opened on the first added layer only. Later files join
                        ' that same step.
                        If Canvas.MultiUndoStepInProgress = False Then
                            Canvas.BeginMultiUndoStep("Import Multiple Layers")
                        End If
                        Canvas.AddLayer(layerimage, Path.GetFileNameWithoutExtension(file), False)
                    End If
                End If
            Next
            Canvas.EndMultiUndoStep()
            ' For a document created by this import, the undo history is cleared and the document
            ' is marked clean, so it opens as an unmodified file.
            If bCreated Then
                Canvas.ClearUndoSteps()
                Canvas.MarkClean()
            End If
            UpdateStatus("Ready", NPSStatusPanel.Main)
        End If
    End Sub

    ''' <summary>
    ''' Saves every layer as a PNG named by its index, plus a "_mask" PNG for layers that have a
    ''' mask.
    ''' </summary>
    Private Sub mnuFileExportLayerstoFolder_Click(sender As Object, e As EventArgs) Handles mnuFileExportLayerstoFolder.Click
        If Canvas.IsDocumentOpen = False Then Exit Sub
        Dim f As New FolderBrowserDialog()
        If f.ShowDialog = DialogResult.OK Then
            For i = 0 To Canvas.CurrentDocument.Layers.Count - 1
                Dim lThis As NPSLayer = Canvas.CurrentDocument.Layers(i)
                ' This local name shadows the form's strFileName field, so exporting does not
                ' change the document's name. The index is zero-padded to the digit count of the
                ' layer total; with 12 layers, layer 3 becomes Layer_03.
                Dim strFileName As String = "Layer_" & i.ToString().PadLeft(Canvas.CurrentDocument.Layers.Count.ToString().Length, "0")
                UpdateStatus("Exporting layer " & i, NPSStatusPanel.Main)
                Dim bmToSave As Bitmap = lThis.ImageData
                Dim clrmode As NPSLayerColorMode = lThis.ColorMode
                Dim palette As List(Of Color) = lThis.Palette
                ' In global color mode, layer 0's color mode and palette apply to every exported
                ' layer.
                If Canvas.CurrentDocument.GlobalColorMode Then
                    clrmode = Canvas.CurrentDocument.Layers(0).ColorMode
                    palette = Canvas.CurrentDocument.Layers(0).Palette
                End If
                If clrmode = NPSLayerColorMode.Indexed Then
                    bmToSave = ToNativeIndexed(bmToSave, palette, False)
                End If
                SaveImageToFile(bmToSave, Path.Combine(f.SelectedPath, strFileName & ".png"), NPSImageFormat.PNG)
                ' Only a bitmap created by ToNativeIndexed is disposed. The layer's own image is
                ' never released here.
                If clrmode = NPSLayerColorMode.Indexed AndAlso bmToSave IsNot lThis.ImageData Then
                    bmToSave.Dispose()
                End If
                If lThis.Mask IsNot Nothing Then
                    SaveImageToFile(lThis.Mask.ImageData, Path.Combine(f.SelectedPath, strFileName & "_mask.png"), NPSImageFormat.PNG)
                End If
            Next
            UpdateStatus("Ready", NPSStatusPanel.Main)
        End If
    End Sub

    Private Sub mnuImageLayerOperationsCropAllToContent_Click(sender As Object, e As EventArgs) Handles mnuImageLayerOperationsCropAllToContent.Click
        ' Crops all layers to their content, after confirming the document may be edited.
        If Canvas.PromptCanEditDocument = False Then Exit Sub
        Canvas.CropFit(CropFitTarget.AllLayers, CropFitSource.Content)
    End Sub

    Private Sub mnuImageLayerOperationsFitAllToCanvas_Click(sender As Object, e As EventArgs) Handles mnuImageLayerOperationsFitAllToCanvas.Click
        ' Fits all layers to the canvas bounds, after confirming the document may be edited.
        If Canvas.PromptCanEditDocument = False Then Exit Sub
        Canvas.CropFit(CropFitTarget.AllLayers, CropFitSource.CanvasBoundsFit)
    End Sub
#End Region
#End Region

#Region "Dynamic Text Menu"
    'This region contains code that dynamically replicates the Text menu from the format toolbox

    Private Sub mnuFormatTextEffect_DropDownOpening(sender As Object, e As EventArgs) Handles mnuFormatTextEffect.DropDownOpening
        ' The toolbox's effect list is loaded lazily, the first time either menu needs it.
        If pnlToolsText.tbTextEffect.DropDownItems.Count = 0 Then
            pnlToolsText.LoadTextEffects()
        End If
        ' The toolbox's items are moved into this menu while it is open, because a ToolStripItem
        ' can belong to only one owner at a time.
        mnuFormatTextEffect.DropDownItems.Clear()
        mnuFormatTextEffect.DropDownItems.AddRange(pnlToolsText.tbTextEffect.DropDownItems)
    End Sub

    Private Sub mnuFormatTextEffect_DropDownClosed(sender As Object, e As EventArgs) Handles mnuFormatTextEffect.DropDownClosed
        ' On close the items go back to the toolbox. A placeholder keeps this menu non-empty until
        ' the next opening, when Clear removes it.
        pnlToolsText.tbTextEffect.DropDownItems.AddRange(mnuFormatTextEffect.DropDownItems)
        mnuFormatTextEffect.DropDownItems.Add(GetEmptyPlaceholderItem)
    End Sub
#End Region

End Class

''' <summary>
''' Declares an empty class with no members.
''' </summary>
Public Class frmPaint2
End Class
