' Holds the main paint form's debug benchmarks, diagnostic image dumps and a set of menu handlers.
' Most menu commands either call the Canvas directly or build a command string and pass it to
' ExecAction. The benchmarks time repeated flattening or palette lookups, write progress to the
' main status panel, and show their results in a message box. While Edit > Move is open it borrows
' the context menu's Move items and returns them once it closes. The color-mode and
' transparency-mode submenus are rebuilt each time they open, with each item's enum value stored
' in its Tag for a shared click handler.
Imports System.Text
Imports NPS.NPSScriptingHelpers
Imports Zentavia.NPS.dlgBrushAdvanced
Imports Zentavia.NPS.Enums
Imports Zentavia.NPS.mdlGraphicsCropFit
Imports Zentavia.NPS.mdlLicensing
Imports Zentavia.NPS.mdlMessageBox
Imports Zentavia.NPS.mdlSkin
Imports Zentavia.NPS.mdlStringCleanup
Imports Zentavia.NPS.mdlUpdateUI
Imports Zentavia.NPS.PictureBoxZoom

Partial Public Class frmPaint
    Inherits Form

    ''' <summary>
    ''' Times three ways of flattening every layer of the current document. Each stage has its own
    ''' Try, so one method that throws still leaves a timing or FAIL line for each of the others in
    ''' the report.
    ''' </summary>
    Private Sub mnuDebugBenchmarkLayer_Click(sender As Object, e As EventArgs)
        If Canvas.CurrentDocument Is Nothing Then
            MsgBox("You must open a document to run this benchmark.")
            Exit Sub
        End If

        Dim sw As New Stopwatch

        ' The header includes the layer count so that timings can be read against the size of the
        ' document.
        Dim report As String = "Benchmark complete for " & 100 & " iterations " & Canvas.CurrentDocument.Layers.Count & " layers:" & vbNewLine & vbNewLine
        UpdateStatus("Running layer render benchmark (1 of 3)...", NPSStatusPanel.Main)

        ' Collecting before each timed stage makes it less likely that garbage from earlier work
        ' is collected inside the next stage's measurement.
        GC.Collect()
        Try
            sw.Start()

            ' The flattened result is thrown away and only the elapsed time is used. 0 To 100 is
            ' inclusive, so the call runs 101 times.
            For i As Integer = 0 To 100
                Canvas.CurrentDocument.GetFlattenedImageA(Nothing, NPSDocument.NPSLayerRange.All, Nothing, Nothing, Nothing)
            Next

            sw.Stop()
            report &= "DrawImageUnscaledAndClipped: " & sw.ElapsedMilliseconds & " ms" & vbNewLine
        Catch ex As Exception
            report &= "DrawImageUnscaledAndClipped: FAIL" & vbNewLine
        End Try
        ' Reset zeroes the elapsed time so the next stage's Start does not add onto this stage's
        ' milliseconds.
        sw.Reset()
        UpdateStatus("Running layer render benchmark (2 of 3)...", NPSStatusPanel.Main)

        GC.Collect()
        Try
            sw.Start()

            For i As Integer = 0 To 100
                ' This stage and the next differ only in the fourth argument, False here and True
                ' below, and the report labels them managed and unmanaged.
                Canvas.CurrentDocument.GetFlattenedImageV(Nothing, NPSDocument.NPSLayerRange.All, Nothing, False, Nothing, Nothing, Nothing, False, Nothing)
            Next

            sw.Stop()
            report &= "NPS Blend Managed: " & sw.ElapsedMilliseconds & " ms" & vbNewLine
        Catch ex As Exception
            report &= "NPS Blend Managed: FAIL " & ex.Message & vbNewLine
        End Try
        sw.Reset()
        UpdateStatus("Running layer render benchmark (3 of 3)...", NPSStatusPanel.Main)

        GC.Collect()
        Try
            sw.Start()

            For i As Integer = 0 To 100
                Canvas.CurrentDocument.GetFlattenedImageV(Nothing, NPSDocument.NPSLayerRange.All, Nothing, True, Nothing, Nothing, Nothing, False, Nothing)
            Next

            sw.Stop()
            report &= "NPS Blend Unmanaged: " & sw.ElapsedMilliseconds & " ms" & vbNewLine
        Catch ex As Exception
            report &= "NPS Blend Unmanaged: FAIL " & ex.Message & vbNewLine
        End Try
        sw.Reset()

        GC.Collect()

        MsgBoxEx(report, vbInformation, "Layer Render Benchmark")
        UpdateStatus("Ready", NPSStatusPanel.Main)
    End Sub

    Private Sub mnuDebugTestUnmanaged_Click(sender As Object, e As EventArgs)
        ' Calls the unmanaged Add with fixed inputs and shows the result, so a working call can be
        ' checked against the expected 5.
        MsgBox("What's 2 + 3? " & NPSUnmanaged.Add(2, 3))
    End Sub

    ''' <summary>
    ''' Builds one profiler line per palette. The current document's palette is included only when a
    ''' document is open and its quantizer has a palette. Named colors are generated on first use,
    ''' and the three fixed palettes are always included.
    ''' </summary>
    Private Sub mnuDebugBenchmarkColorQuant_Click(sender As Object, e As EventArgs)
        Dim sb As New StringBuilder
        If Canvas.IsDocumentOpen Then
            ' The null-conditional operator turns a missing quantizer into a Nothing palette,
            ' which the next check then skips.
            Dim pal = Canvas.GetCurrentPaletteQuantizer()?.Palette
            If pal IsNot Nothing Then
                sb.AppendLine(BenchmarkQuant("Current Document", pal))
            End If
        End If
        ' Fills the named-color palette when it is missing or empty, so the benchmark never runs
        ' on an empty list.
        If mdlColor.NamedColors Is Nothing OrElse mdlColor.NamedColors.Count = 0 Then
            mdlColor.GeneratePaletteForNamedColors()
        End If
        sb.AppendLine(BenchmarkQuant("Named Colors", mdlColor.NamedColors))
        sb.AppendLine(BenchmarkQuant("Halftone", PaletteUtils.GenerateFixedPaletteHalftone()))
        sb.AppendLine(BenchmarkQuant("Grayscale", PaletteUtils.GenerateFixedPaletteGrayscale()))
        sb.AppendLine(BenchmarkQuant("VGA", PaletteUtils.GenerateFixedPaletteVGA()))

        UpdateStatus("Ready", NPSStatusPanel.Main)
        ' The status is set to Ready before the results dialog opens. The report text goes in the
        ' dialog's body argument.
        MsgBoxEx("", "Color quantizer performance", sb.ToString(), "", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.None, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
    End Sub

    ''' <summary>
    ''' Profiles two steps: building the quantizer together with its lookup cache, then
    ''' nearest-color lookups over a coarse RGB grid. Exceptions come back as a text line rather
    ''' than being thrown, so one failing palette does not stop the others.
    ''' </summary>
    Private Function BenchmarkQuant(Name As String, pal As List(Of Color)) As String
        Try
            UpdateStatus("Benchmarking palette quantize " & Name, NPSStatusPanel.Main)
            ' DoEvents lets the status bar repaint before the long blocking work starts.
            Application.DoEvents()
            ' Resetting here makes GetPerfString report only this palette's steps, not steps left
            ' over from the previous palette.
            NPSProfiler.ResetProfiler()
            NPSProfiler.BeginStep("Quantize " & Name)
            Dim q As New PaletteQuantizer(pal)
            q.GenerateOptimizedLookupCache(False, False)
            UpdateStatus("Benchmarking palette lookup " & Name, NPSStatusPanel.Main)
            Application.DoEvents()
            NPSProfiler.BeginStep("Lookup " & Name)
            ' Each channel takes 0, 2, …, 254, which is 128 values, so the loop makes 128 × 128 ×
            ' 128 = 2,097,152 lookups.
            For r = 0 To 255 Step 2
                For g = 0 To 255 Step 2
                    For b = 0 To 255 Step 2
                        q.FindNearestColor(Color.FromArgb(r, g, b))
                    Next
                Next
            Next
            NPSProfiler.EndStep()
            Return NPSProfiler.GetPerfString()
        Catch ex As Exception
            Return "<EXCEPTION> " & Name & ": " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Passes the dialog the selection state, the active layer's index, the layer count and the
    ''' hidden and uneditable layer flags. On OK the choice runs as the command "cropfit
    ''' &lt;target&gt; &lt;source&gt;" through ExecAction.
    ''' </summary>
    Private Sub mnuImageCropAndFit_Click(sender As Object, e As EventArgs) Handles mnuImageCropAndFit.Click
        If Canvas.PromptCanEditDocument() AndAlso Canvas.CurrentDocument IsNot Nothing Then
            Dim frm As New frmCropFit(Canvas.IsSelectionActive, Canvas.CurrentDocument.Layers.IndexOf(Canvas.ActiveLayer), Canvas.CurrentDocument.Layers.Count, Canvas.ContainsHiddenLayer(), Canvas.ContainsUneditableLayer())
            If frm.ShowDialog(Me) = DialogResult.OK Then
                ExecAction("cropfit " & ScriptableTypeToText(frm.CropFitTarget) & " " & ScriptableTypeToText(frm.CropFitSource), "")
            End If
        End If
    End Sub

    Private Sub mnuDebugClearSelectionPoints_Click(sender As Object, e As EventArgs)
        ' The refresh makes the selection overlay repaint at once without the cleared points.
        Canvas.SelectionPoints.Clear()
        Canvas.picSelection.Refresh()
    End Sub

    Private Sub mnuDebugGetActiveLayerWithSelection_Click(sender As Object, e As EventArgs)
        ' Collects labelled bitmaps for the viewer. The optional entries are added only when the
        ' mask, selection or selection mask exists, and each label is distinct, so Add never sees
        ' a duplicate key.
        Dim l As New Dictionary(Of String, Bitmap)
        l.Add("Active layer with all selections", Canvas.GetRenderedActiveLayerWithSelection)
        l.Add("Active layer image data", Canvas.ActiveLayer.ImageData)
        If Canvas.ActiveLayer.Mask IsNot Nothing Then
            l.Add("Active layer mask", Canvas.ActiveLayer.Mask.ImageData)
        End If
        If Canvas.IsSelectionActive Then
            l.Add("Selection image", Canvas.SelectionImage)
        End If
        If Canvas.SelectionHasMask Then
            l.Add("Selection mask", Canvas.SelectionMaskImage)
        End If
        Dim frm As New frmImageViewer
        frm.ShowDialog(l, Me)
    End Sub

    ''' <summary>
    ''' Dumps each layer's raw data and the images derived from it into one viewer. Every key starts
    ''' with the layer's display name, so two layers with the same display name make Dictionary.Add
    ''' throw on the duplicate key.
    ''' </summary>
    Private Sub mnuDebugDumpDocument_Click(sender As Object, e As EventArgs)
        Dim l As New Dictionary(Of String, Bitmap)
        For Each layer In Canvas.CurrentDocument.Layers
            l.Add(Canvas.CurrentDocument.GetLayerDisplayName(layer) & " - Raw image data" & " - " & ScriptableTypeToText(layer.ColorMode), layer.ImageData)
            If layer.ColorMode = NPSLayerColorMode.Indexed Then
                Try
                    ' Renders an indexed layer with its own palette. If that fails, a 64x64
                    ' placeholder is added under the same key so one bad layer does not stop the
                    ' dump.
                    l.Add(Canvas.CurrentDocument.GetLayerDisplayName(layer) & " - Rendered image data", FromIndexedInternal(layer.ImageDataFast, layer.Palette, True).ImageData)
                Catch ex As Exception
                    l.Add(Canvas.CurrentDocument.GetLayerDisplayName(layer) & " - Rendered image data", GenerateXPlaceholderImage(64, 64))
                End Try
            End If
            ' The condition tests the background layer, not the loop's layer. When it holds, every
            ' layer in the loop gets an extra image rendered with the background layer's palette.
            If Canvas.IsGlobalColorMode(False) AndAlso Canvas.BackgroundLayer.ColorMode = NPSLayerColorMode.Indexed Then
                Try
                    l.Add(Canvas.CurrentDocument.GetLayerDisplayName(layer) & " - Rendered image data with global palette", FromIndexedInternal(layer.ImageDataFast, Canvas.BackgroundLayer.Palette, True).ImageData)
                Catch ex As Exception
                    l.Add(Canvas.CurrentDocument.GetLayerDisplayName(layer) & " - Rendered image data with global palette", GenerateXPlaceholderImage(64, 64))
                End Try
            End If
            If Not layer.Palette Is Nothing Then
                Try
                    ' Nearest-neighbor scaling to 256x256 keeps each palette swatch hard-edged
                    ' rather than blurred.
                    l.Add(Canvas.CurrentDocument.GetLayerDisplayName(layer) & " - Palette", ResizeImage(PaletteToImage(layer.Palette).ImageData, 256, 256, Drawing2D.InterpolationMode.NearestNeighbor))
                Catch ex As Exception
                    l.Add(Canvas.CurrentDocument.GetLayerDisplayName(layer) & " - Palette", GenerateXPlaceholderImage(64, 64))
                End Try
            End If
            If layer.Mask IsNot Nothing Then
                l.Add(Canvas.CurrentDocument.GetLayerDisplayName(layer) & " - Mask", layer.Mask.ImageData)
            End If
        Next
        Dim frm As New frmImageViewer
        frm.ShowDialog(l, Me)
    End Sub

    Private Sub mnuEditFindNext_Click(sender As Object, e As EventArgs) Handles mnuEditFindNext.Click
        Canvas.FindNext()
    End Sub

    Private Sub mnuHelpFacebook_Click(sender As Object, e As EventArgs) Handles mnuHelpFacebook.Click
        LaunchURL("https://www.facebook.com/example.page/")
    End Sub

    Private Sub frmPaint_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
    End Sub

    Private Sub frmPaint_Enter(sender As Object, e As EventArgs) Handles Me.Enter
    End Sub

    ''' <summary>
    ''' One handler serves all ten Move items. The sender is compared by reference to choose the
    ''' MoveObject argument, and a sender that matches none of them does nothing.
    ''' </summary>
    Private Sub mnuCSelectionPosition_Click(sender As Object, e As EventArgs) Handles mnuCSelectionMoveLeft.Click, mnuCSelectionMoveRight.Click, mnuCSelectionMoveTop.Click, mnuCSelectionMoveBottom.Click, mnuCSelectionMoveCenter.Click, mnuCSelectionMoveCenterHoriz.Click, mnuCSelectionMoveCenterVert.Click, mnuCSelectionMoveOriginCanvas.Click, mnuCSelectionMoveOriginLayer.Click, mnuCSelectionMoveOriginViewport.Click
        If sender Is mnuCSelectionMoveLeft Then
            ExecAction("MoveObject Left", "")
        ElseIf sender Is mnuCSelectionMoveRight Then
            ExecAction("MoveObject Right", "")
        ElseIf sender Is mnuCSelectionMoveTop Then
            ExecAction("MoveObject Top", "")
        ElseIf sender Is mnuCSelectionMoveBottom Then
            ExecAction("MoveObject Bottom", "")
        ElseIf sender Is mnuCSelectionMoveCenter Then
            ExecAction("MoveObject Center", "")
        ElseIf sender Is mnuCSelectionMoveCenterHoriz Then
            ExecAction("MoveObject CenterHorizontal", "")
        ElseIf sender Is mnuCSelectionMoveCenterVert Then
            ExecAction("MoveObject CenterVertical", "")
        ElseIf sender Is mnuCSelectionMoveOriginCanvas Then
            ExecAction("MoveObject OriginCanvas", "")
        ElseIf sender Is mnuCSelectionMoveOriginLayer Then
            ExecAction("MoveObject OriginLayer", "")
        ElseIf sender Is mnuCSelectionMoveOriginViewport Then
            ExecAction("MoveObject OriginViewport", "")
        End If
    End Sub

    ''' <summary>
    ''' Uses the same reference-comparison pattern as the Move handler and maps each item to one
    ''' RefineSelection argument.
    ''' </summary>
    Private Sub mnuCSelectionRefine_Click(sender As Object, e As EventArgs) Handles mnuCSelectionRefineFillWidth.Click, mnuCSelectionRefineFillHeight.Click, mnuCSelectionRefineExpand.Click, mnuCSelectionRefineShrink.Click, mnuCSelectionRefineFillLeft.Click, mnuCSelectionRefineFillRight.Click, mnuCSelectionRefineFillUp.Click, mnuCSelectionRefineFillDown.Click
        If sender Is mnuCSelectionRefineFillWidth Then
            ExecAction("RefineSelection FillWidth", "")
        ElseIf sender Is mnuCSelectionRefineFillHeight Then
            ExecAction("RefineSelection FillHeight", "")
        ElseIf sender Is mnuCSelectionRefineFillLeft Then
            ExecAction("RefineSelection FillLeft", "")
        ElseIf sender Is mnuCSelectionRefineFillRight Then
            ExecAction("RefineSelection FillRight", "")
        ElseIf sender Is mnuCSelectionRefineFillUp Then
            ExecAction("RefineSelection FillUp", "")
        ElseIf sender Is mnuCSelectionRefineFillDown Then
            ExecAction("RefineSelection FillDown", "")
        ElseIf sender Is mnuCSelectionRefineExpand Then
            ExecAction("RefineSelection Expand", "")
        ElseIf sender Is mnuCSelectionRefineShrink Then
            ExecAction("RefineSelection Shrink", "")
        End If
    End Sub

    Private Sub sbStatus_Click(sender As Object, e As EventArgs) Handles sbStatus.Click

    End Sub

    Private Sub ClassicPalette_Load(sender As Object, e As EventArgs) Handles ClassicPalette.Load

    End Sub

    Private Sub ClassicPalette_ColorSelected(sender As Object, e As ColorChangeEventArgs) Handles ClassicPalette.ColorSelected
        ' e.Background chooses whether the picked color becomes the background paint color or the
        ' foreground one.
        Canvas.SetPaintColor(e.Color, e.Background, False, False)
    End Sub

    Private Sub mnuHelpReleaseNotes_Click(sender As Object, e As EventArgs) Handles mnuHelpReleaseNotes.Click
        mdlUpdateUIHelper.ShowReleaseNotesUI()
    End Sub

    Private Sub sbStop_Click(sender As Object, e As EventArgs) Handles sbStop.Click
        ' Stops the running script. The status bar Stop button is its only trigger here.
        AbortScript(False)
    End Sub

    Private Sub sbStop_Paint(sender As Object, e As PaintEventArgs) Handles sbStop.Paint
        ' The Stop button is painted by hand: a solid red background with its own text drawn in
        ' white, centered in the content rectangle.
        e.Graphics.Clear(Color.Red)

        Using sb As New SolidBrush(Color.White)
            Using sf As New StringFormat()
                ' Center the text...'
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center
                e.Graphics.DrawString(sbStop.Text, sbStop.Font, sb, sbStop.ContentRectangle, sf)
            End Using
        End Using
    End Sub


    Private Sub mnuCSelectionCrop_Click(sender As Object, e As EventArgs) Handles mnuCSelectionCrop.Click
        CropToSelection()
    End Sub

    ''' <summary>
    ''' The context-menu and Edit-menu Ripple Delete items both run this same Canvas call.
    ''' </summary>
    Private Sub mnuCSelectionRippleDelete_Click(sender As Object, e As EventArgs) Handles mnuCSelectionRippleDelete.Click, mnuEditRippleDelete.Click
        Canvas.RippleDeleteSelection()
    End Sub

    Private Sub mnuEditMove_DropDownOpening(sender As Object, e As EventArgs) Handles mnuEditMove.DropDownOpening
        ' This moves the context menu's Move items into Edit > Move rather than copying them, each
        ' taken out before it is added (Mono leaves an added item in its old menu too). The
        ' closing handler moves them back.
        mnuEditMove.DropDownItems.Clear()
        ' ToList takes a snapshot, so removing items from the source collection does not disturb
        ' the loop that is walking it.
        For Each item In mnuCSelectionMove.DropDownItems.Cast(Of ToolStripItem).ToList
            mnuCSelectionMove.DropDownItems.Remove(item)
            mnuEditMove.DropDownItems.Add(item)
        Next
    End Sub

    Private Sub mnuEditMove_DropDownClosed(sender As Object, e As EventArgs) Handles mnuEditMove.DropDownClosed
        ' Mono still needs the clicked item in this dropdown after the click, so the items move back once it is done.
        If sender IsNot Me Then BeginInvoke(New EventHandler(AddressOf mnuEditMove_DropDownClosed), Me, e) : Return
        For Each item In mnuEditMove.DropDownItems.Cast(Of ToolStripItem).ToList
            mnuEditMove.DropDownItems.Remove(item)
            mnuCSelectionMove.DropDownItems.Add(item)
        Next
        ' The placeholder keeps Edit > Move holding at least one item, so it still opens as a
        ' submenu and raises DropDownOpening, whose Clear removes the placeholder again.
        mnuEditMove.DropDownItems.Add(New ToolStripMenuItem("(Empty)"))
    End Sub

    ''' <summary>
    ''' Hides the main menu dropdowns, both context menus and the toolbar dropdowns. Any exception
    ''' is swallowed, which also skips whatever hides come after the one that failed.
    ''' </summary>
    Private Sub CloseAllMenus()
        Try
            For Each item As ToolStripMenuItem In tsMainMenu.Items
                item.HideDropDown()
            Next
            mnuCColorPicker.Hide()
            mnuCToolbars.Hide()
            tbPaletteLoad.HideDropDown()
            tbColorCyclingMode.HideDropDown()
            tbColorCompositingMode.HideDropDown()
            tbTransparencyEditingMode.HideDropDown()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Refuses layers whose color mode already needs a palette. Otherwise it asks for a palette,
    ''' maps the active layer's pixels onto it, and replaces the active layer under the name "Reduce
    ''' Color Depth".
    ''' </summary>
    Private Sub mnuColorReduceColorDepth_Click(sender As Object, e As EventArgs) Handles mnuColorReduceColorDepth.Click
        If Canvas.PromptCanEditDocument() Then
            If ColorModeNeedsPalette(Canvas.ActiveLayer.ColorMode) Then
                MsgBoxEx("", "The active layer already has a palette", "To reduce its color depth, please edit the existing palette, or switch to a non-palette color mode and try again.", "Reduce Color Depth", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
                Return
            End If
            ' A Nothing palette from the prompt means no palette was chosen, and the layer is left
            ' as it is.
            Dim p = PromptForIndexedPalette(Canvas.ActiveLayer.ImageDataFast, Canvas.CurrentDocument.SupportsSemitransparentPalette, Canvas.GetRelevantAdditionalPalettes(), MyBase.ParentForm)
            If p IsNot Nothing Then
                ' If ToPalette throws, ReplaceActiveLayer is never reached and the layer stays as
                ' it was. The catch closes the progress dialog so it is not left open, then shows the error.
                Try
                    ShowGenericProgress("Quantizing image...", -1, MyBase.ParentForm, True)
                    Dim pq As New PaletteQuantizer(p)
                    Dim fb As FastBitmap = ToPalette(Canvas.ActiveLayer.ImageDataFast, pq, False)
                    HideGenericProgress()

                    Canvas.ReplaceActiveLayer(fb.ImageData, "Reduce Color Depth")
                    pq.ClearFullColorCache()
                Catch ex As Exception
                    HideGenericProgress()
                    MsgBoxEx("", "The color depth could not be reduced", ex.Message, "Reduce Color Depth", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                End Try
            End If
        End If
    End Sub

    Private Sub mnuColorIndexedPalette_Click(sender As Object, e As EventArgs) Handles mnuColorIndexedPalette.Click
        LayerList.mnuContextColorModeEditPalette_Click(sender, e)
    End Sub

    Private Sub mnuColorGlobal_Click(sender As Object, e As EventArgs) Handles mnuColorGlobal.Click
        ' Toggles the global color mode by reading its current state and passing the opposite.
        Canvas.SetGlobalColorMode(Not Canvas.IsGlobalColorMode(False), False, False)
    End Sub

    Private Sub mnuImageFrameMode_Click(sender As Object, e As EventArgs) Handles mnuImageFrameMode.Click
        Canvas.SetFrameMode(Not Canvas.CurrentDocument.FrameMode, False)
    End Sub

    Private Sub mnuImageEnableAnimation_Click(sender As Object, e As EventArgs) Handles mnuImageEnableAnimation.Click
        Canvas.SetEnableAnimation(Not Canvas.CurrentDocument.SupportsAnimation, False)
    End Sub

    ''' <summary>
    ''' Rebuilt on every opening, so the check mark always follows the current active layer. The Tag
    ''' holds the enum key that the shared LayerList handler reads.
    ''' </summary>
    Private Sub mnuColorColorMode_DropDownOpening(sender As Object, e As EventArgs) Handles mnuColorColorMode.DropDownOpening
        mnuColorColorMode.DropDownItems.Clear()
        For Each cm In GetLayerColorModes()
            Dim mi As New ToolStripMenuItem
            mi.Text = cm.Value
            mi.ForeColor = SkinColorTable.MenuText
            mi.Tag = cm.Key
            If Canvas.ActiveLayer.ColorMode = cm.Key Then mi.Checked = True
            AddHandler mi.Click, AddressOf mnuColorColorModeDropdown_Click
            mnuColorColorMode.DropDownItems.Add(mi)
        Next
    End Sub

    Private Sub mnuColorColorModeDropdown_Click(sender As Object, e As EventArgs)
        LayerList.mnuContextColorModeDropdown_Click(sender, e)
    End Sub

    Private Sub mnuColorTransparencyMode_DropDownOpening(sender As Object, e As EventArgs) Handles mnuColorTransparencyMode.DropDownOpening
        mnuColorTransparencyMode.DropDownItems.Clear()
        For Each tm In GetLayerTransparencyModes()
            Dim mi As New ToolStripMenuItem
            mi.Text = tm.Value
            mi.ForeColor = SkinColorTable.MenuText
            mi.Tag = tm.Key
            ' The TransparentColor item is enabled only when the active layer's color mode needs a
            ' palette. All other modes stay enabled.
            If tm.Key = NPSLayerTransparencyMode.TransparentColor Then
                mi.Enabled = ColorModeNeedsPalette(Canvas.ActiveLayer.ColorMode)
            End If
            If Canvas.ActiveLayer.TransparencyMode = tm.Key Then mi.Checked = True
            AddHandler mi.Click, AddressOf mnuContextTransparencyModeDropdown_Click
            mnuColorTransparencyMode.DropDownItems.Add(mi)
        Next
    End Sub

    ''' <summary>
    ''' Reads the chosen mode from the item's Tag and applies it only when it differs, so clicking
    ''' the already-checked mode changes nothing.
    ''' </summary>
    Private Sub mnuContextTransparencyModeDropdown_Click(sender As Object, e As EventArgs)
        If Not Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then Exit Sub

        Dim item = DirectCast(sender, ToolStripMenuItem)
        Dim newtm = CType(item.Tag, NPSLayerTransparencyMode)
        If newtm <> Canvas.ActiveLayer.TransparencyMode Then
            Canvas.SetLayerTransparencyMode(Canvas.ActiveLayer, newtm, False)
        End If
    End Sub

    Private Sub mnuImageSpritesheetToLayers_Click(sender As Object, e As EventArgs) Handles mnuImageSpritesheetToLayers.Click
        If Not Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then Exit Sub

        Dim fps As Integer = 0
        Dim offmethod As NPSLayerFrameDisposalMethod

        ' fps and offmethod start at their default values and are passed to the prompt together
        ' with the canvas and this form.
        Dim size = mdlSprite.PromptSpriteToLayers(Canvas, Me, fps, offmethod)

        ' The conversion runs only when the returned size has a positive width. Any other result
        ' leaves the document untouched.
        If size.Width > 0 Then
            UpdateStatus("Spritesheet to layers...", NPSStatusPanel.Main)
            Canvas.SpritesheetToLayers(size, fps, offmethod)
            UpdateStatus("Ready", NPSStatusPanel.Main)
        End If
    End Sub

    Private Sub mnuImageLayersToSpritesheet_Click(sender As Object, e As EventArgs) Handles mnuImageLayersToSpritesheet.Click
        If Not Canvas.PromptCanEditDocument() Then Exit Sub

        Dim size = mdlSprite.PromptLayersToSprite(Canvas, Me)

        ' As with the reverse conversion, a width of zero or less from the prompt skips the
        ' operation.
        If size.Width > 0 Then
            UpdateStatus("Layers to spritesheet...", NPSStatusPanel.Main)
            Canvas.LayersToSpritesheet(size.Width)
            UpdateStatus("Ready", NPSStatusPanel.Main)
        End If
    End Sub

    ''' <summary>
    ''' Enables at most one of the two commands: Layers to Spritesheet for more than one layer,
    ''' Spritesheet to Layers for exactly one. With no document open, both keep their previous
    ''' state.
    ''' </summary>
    Private Sub mnuImageSprite_DropDownOpening(sender As Object, e As EventArgs) Handles mnuImageSprite.DropDownOpening
        If Canvas.CurrentDocument IsNot Nothing Then
            mnuImageLayersToSpritesheet.Enabled = Canvas.CurrentDocument.Layers.Count > 1
            mnuImageSpritesheetToLayers.Enabled = Canvas.CurrentDocument.Layers.Count = 1
        End If
    End Sub

    Private Sub mnuImageGenerateIconVariants_Click(sender As Object, e As EventArgs) Handles mnuImageGenerateIconVariants.Click
        ' The action name passed here matches the name of the function below.
        ExecAction("UiImageGenerateIconVariants", "")
    End Sub

    ''' <summary>
    ''' Returns False at the first failed check: no document open, document not editable, more than
    ''' one layer, or a side longer than 256 (a 300x200 layer fails on its width). It also returns
    ''' False if the dialog is cancelled.
    ''' </summary>
    Private Function UiImageGenerateIconVariants() As Boolean
        If Not Canvas.IsDocumentOpen Then Return False
        If Not Canvas.PromptCanEditDocument() Then Return False
        If Canvas.CurrentDocument.Layers.Count > 1 Then
            MsgBoxEx("", "Icon variants can only be generated from a flattened image", "Please flatten your image and try again.", "Generate Icon Variants", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            Return False
        End If
        If Canvas.ActiveLayer.Size.Width > 256 OrElse Canvas.ActiveLayer.Size.Height > 256 Then
            MsgBoxEx("", "The maximum size of an icon is 256x256 pixels", "Please resize your image to 256x256 pixels (or smaller) and try again.", "Generate Icon Variants", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            Return False
        End If
        Dim dlg As New frmIconVariant
        If dlg.ShowDialog(Me) <> DialogResult.OK Then
            Return False
        End If

        ' Sizes and bit depths are collected largest first, in a fixed order. If no boxes are
        ' checked, empty arrays are passed on unchanged.
        Dim res As New List(Of Integer)
        If dlg.chkSize256.Checked Then res.Add(256)
        If dlg.chkSize128.Checked Then res.Add(128)
        If dlg.chkSize96.Checked Then res.Add(96)
        If dlg.chkSize64.Checked Then res.Add(64)
        If dlg.chkSize48.Checked Then res.Add(48)
        If dlg.chkSize32.Checked Then res.Add(32)
        If dlg.chkSize24.Checked Then res.Add(24)
        If dlg.chkSize16.Checked Then res.Add(16)

        Dim bpp As New List(Of Integer)
        If dlg.chkColor32.Checked Then bpp.Add(32)
        If dlg.chkColor24.Checked Then bpp.Add(24)
        If dlg.chkColor16.Checked Then bpp.Add(16)
        If dlg.chkColor8.Checked Then bpp.Add(8)
        If dlg.chkColor4.Checked Then bpp.Add(4)
        If dlg.chkColor1.Checked Then bpp.Add(1)

        Canvas.GenerateIconVariants(res.ToArray(), bpp.ToArray())
        Return True
    End Function

    Private Sub mnuImageAnimationOperationsSpeed_Click(sender As Object, e As EventArgs) Handles mnuImageAnimationOperationsSpeed.Click
        ' Runs the animation speed command by name through ExecAction rather than calling it
        ' directly.
        ExecAction("UiSetAnimationSpeed", "")
    End Sub


End Class
