Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace CanvasTests
''' <summary>One test per job of the canvas (zoom, undo, selection, image, layers, colours, animation).</summary>
Public Class CanvasJobTests

    ''' <summary>
    ''' Reads the canvas's non-public picPaintArea property by reflection, the same lookup the Mouse
    ''' helper uses. If that member is renamed or turned into a field, GetProperty returns Nothing
    ''' and the call throws.
    ''' </summary>
    Private Shared Function PaintAreaSize(c As NPSCanvas) As Size
        Return CType(GetType(NPSCanvas).GetProperty("picPaintArea", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(c), Control).Size
    End Function

    <Fact>
    Public Sub Zoom_SizesPaintAreaAndSteps()
        ' The 20x10 document at zoom 2 must give a 40x20 paint area, so each document pixel covers
        ' zoom-by-zoom screen pixels.
        Using c = NewCanvas(20, 10)
            c.SetZoomLevel(2)
            Assert.Equal(New Size(40, 20), PaintAreaSize(c))
            ' From zoom 2, one ZoomIn must reach 4, and two ZoomOuts from there must reach 1.5.
            ' Changing the zoom step list therefore breaks these asserts.
            c.ZoomIn()
            Assert.Equal(4.0F, c.ZoomLevel)
            c.ZoomOut()
            c.ZoomOut()
            Assert.Equal(1.5F, c.ZoomLevel)
        End Using
    End Sub

    <Fact>
    Public Sub UndoRedo_ClearImage()
        Using c = NewCanvas(4, 4)
            ' Alpha mode is set before clearing, and the cleared pixel is expected to read as ARGB
            ' 0 rather than white. White is what Undo has to bring back.
            c.TransparencyEditingMode = NPSTransparencyEditingMode.Alpha
            c.ClearImage()
            Assert.Equal(0, Px(c, 1, 1))
            ' Undo and Redo must flip the same pixel between white and 0, so the clear is recorded
            ' in both directions.
            c.Undo()
            Assert.Equal(Argb(Color.White), Px(c, 1, 1))
            c.Redo()
            Assert.Equal(0, Px(c, 1, 1))
        End Using
    End Sub

    <Fact>
    Public Sub UndoRedo_QueuedSnapshotUndoesTheLayerItWasTakenFrom()
        Using c = NewCanvas(8, 8)
            ' The 4x4 layer is smaller than the 8x8 document, so pixel (5,5) exists only on the
            ' background. That difference is what shows up an undo applied to the wrong layer.
            Dim small = c.AddLayer(New Bitmap(4, 4), "small")
            ' Index 0 is the background; it is made active first, so the queued snapshot is taken
            ' from it.
            c.SetActiveLayer(0)
            ' A fast-draw snapshot of the background is queued, the background painted, and the smaller layer selected.
            GetType(NPSCanvas).GetMethod("QueueTempUndoStep", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {"Draw"})
            ' Paint writes straight into the active layer's bitmap without recording an undo step.
            ' Only the queued snapshot can bring the white back.
            Paint(c, New Rectangle(0, 0, 8, 8), Color.Blue)
            ' The small layer is active when Undo runs, yet the restore must still land on the
            ' background the snapshot came from.
            c.SetActiveLayer(small)
            c.Undo()
            ' The background is read directly because Px reads the active layer, which is now the
            ' 4x4 one where (5,5) is out of range.
            Assert.Equal(Argb(Color.White), c.BackgroundLayer.ImageDataFast.GetPixel(5, 5).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub Selection_RectangleToolThenCropToSelection()
        Using c = NewCanvas(20, 10)
            ' The blue marker at (5,3) should land at (1,1) after cropping to a selection that
            ' starts at (4,2): 5 - 4 = 1 and 3 - 2 = 1.
            Paint(c, New Rectangle(5, 3, 1, 1), Color.Blue)
            UseTool(c, NPSDrawingTool.RectangularSelect)
            ' Drag goes down at (4,2), moves through the midpoint (7,4), and ends at (10,7). The
            ' expected bounds 4..10 by 2..7 give a width of 6 and a height of 5, so the end point
            ' is exclusive.
            Drag(c, 4, 2, 10, 7)
            Assert.True(c.IsSelectionActive())
            Assert.Equal(New Rectangle(4, 2, 6, 5), c.GetSelectionBounds())
            ' Cropping resizes the whole document to the 6x5 selection, and Undo must restore the
            ' 20x10 size.
            c.CropActiveLayerToSelection()
            Assert.Equal(New Size(6, 5), c.CurrentDocument.Size)
            Assert.Equal(Argb(Color.Blue), Px(c, 1, 1))
            c.Undo()
            Assert.Equal(New Size(20, 10), c.CurrentDocument.Size)
        End Using
    End Sub

    <Fact>
    Public Sub Image_RotateFlipAndCanvasSize()
        Using c = NewCanvas(4, 2)
            Paint(c, New Rectangle(0, 0, 1, 1), Color.Red)
            ' With H = 2, the red pixel at (0,0) goes to (2 - 1 - 0, 0) = (1,0), and the 4x2 layer
            ' becomes 2x4.
            c.SimpleRotateActiveLayer(NPSImageRotateDirection.Deg_90)
            ' Clockwise: (x, y) goes to (H - 1 - y, x).
            Assert.Equal(New Size(2, 4), c.CurrentDocument.Size)
            Assert.Equal(Argb(Color.Red), Px(c, 1, 0))
            ' Flipping the 2-wide layer horizontally mirrors x to 2 - 1 - x, so red moves from 1
            ' to 0.
            c.FlipActiveLayer(NPSImageFlipDirection.Horizontal)
            Assert.Equal(Argb(Color.Red), Px(c, 0, 0))
            ' Growing the 2x4 image to 4x6 with BottomRight alignment adds 2 columns on the left
            ' and 2 rows on top. Red moves from (0,0) to (2,2), and the new area is filled with
            ' transparent, which reads as 0.
            c.ResizeCanvas(4, 6, NPSImageUnits.Pixels, ContentAlignment.BottomRight, Color.Transparent)
            Assert.Equal(New Size(4, 6), c.CurrentDocument.Size)
            Assert.Equal(Argb(Color.Red), Px(c, 2, 2))
            Assert.Equal(0, Px(c, 0, 0))
        End Using
    End Sub

    <Fact>
    Public Sub Image_OffsetWrapsAndSkewGrows()
        Dim bm As New Bitmap(4, 4)
        bm.SetPixel(3, 3, Color.Red)
        ' An offset of 1,1 moves (3,3) to (4,4), which wraps to (0,0) on the 4x4 image.
        Dim shifted = OffsetImage(bm, New NPSImageOffsetArgs With {.OffsetX = 1, .OffsetY = 1})
        Assert.Equal(Argb(Color.Red), shifted.GetPixel(0, 0).ToArgb())
        ' The third point sits 2 pixels to the right of the first. The result must be the 4-pixel
        ' width plus that shift, 6 wide and still 2 high, with Canvas resize mode letting the
        ' image grow.
        Dim skewed = SkewImage(New Bitmap(4, 2), New Point(0, 0), New Point(4, 0), New Point(2, 2), Color.Transparent, NPSResizeMode.Canvas, Drawing2D.InterpolationMode.NearestNeighbor)
        Assert.Equal(New Size(6, 2), skewed.Size)
    End Sub

    <Fact>
    Public Sub Image_ResizeLayerByPercent()
        Using c = NewCanvas(4, 4)
            ' Only the left half (columns 0 and 1) is red, so after halving, column 0 is red and
            ' column 1 stays white.
            Paint(c, New Rectangle(0, 0, 2, 4), Color.Red)
            ' 50 percent of 4x4 gives 2x2. Nearest neighbour copies source pixels without mixing,
            ' so the exact red and white values survive.
            c.ResizeActiveLayer(New NPSImageResizeArgs With {.Width = 50, .Height = 50, .Units = NPSImageUnits.Percent, .InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor})
            Assert.Equal(New Size(2, 2), c.CurrentDocument.Size)
            Assert.Equal(Argb(Color.Red), Px(c, 0, 1))
            Assert.Equal(Argb(Color.White), Px(c, 1, 1))
        End Using
    End Sub

    ''' <summary>The resize dialog: a relative shrink of -50 percent, switched to pixels and to absolute, with Optimal interpolation.</summary>
    <Fact>
    Public Sub Image_ResizeDialogRelativePercentToPixels()
        ' The temporary settings open the dialog in relative mode with units index 1. The -50
        ' entered below is then a relative percentage, as the summary says.
        NPSTestSettings.UseTempSettings("[ImageResize]" & vbCrLf & "Relative=True" & vbCrLf & "Units=1" & vbCrLf)
        Dim dlg As New frmResize
        Dim err As Exception = Nothing
        ' ShowDialog blocks this thread, so a timer ticking every 50 ms does the dialog input from
        ' inside its modal loop.
        Using tmr As New Timer With {.Interval = 50}
            AddHandler tmr.Tick, Sub()
                                     ' Ticks that arrive before the dialog is shown are skipped.
                                     ' Once it is visible, the timer is stopped so the input runs
                                     ' only once.
                                     If Not dlg.Visible Then Return
                                     tmr.Stop()
                                     ' Any exception is stored in err instead of escaping the tick
                                     ' handler. DialogResult below is then still set, the dialog
                                     ' closes, and the Assert.Null after ShowDialog reports the
                                     ' failure.
                                     Try
                                         dlg.txtWidth.Value = -50
                                         dlg.txtHeight.Value = -50
                                         ' Switching to pixels and then unchecking Relative turns
                                         ' -50 percent of the 800x600 image into the absolute size
                                         ' 400x300.
                                         dlg.cboSizeUnits.SelectedIndex = 0
                                         dlg.chkRelative.Checked = False
                                         ' Index 5 is the entry expected to come back as
                                         ' HighQualityBicubic, which the summary calls Optimal.
                                         dlg.cboInterpolationMode.SelectedIndex = 5
                                     Catch ex As Exception
                                         err = ex
                                     End Try
                                     ' Setting DialogResult on the modal form closes it and makes
                                     ' ShowDialog return.
                                     dlg.DialogResult = DialogResult.OK
                                 End Sub
            tmr.Start()
            ' The dialog is given the 800x600 image being resized and returns the resize arguments
            ' read back below.
            Dim r = dlg.ShowDialog(New Bitmap(800, 600))
            Assert.Null(err)
            Assert.Equal(New SizeF(400, 300), New SizeF(r.Width, r.Height))
            Assert.Equal(NPSImageUnits.Pixels, r.Units)
            Assert.Equal(Drawing2D.InterpolationMode.HighQualityBicubic, r.InterpolationMode)
        End Using
    End Sub

    <Fact>
    Public Sub Layers_AddMergeDownAndDelete()
        Using c = NewCanvas(4, 4)
            ' AddLayer with no arguments adds an empty layer on top, giving two layers.
            Dim l = c.AddLayer()
            Assert.Equal(2, c.CurrentDocument.Layers.Count)
            c.SetActiveLayer(l)
            ' Only (1,1) is painted on the new layer, so after merging, (2,2) must still show the
            ' white background below.
            Paint(c, New Rectangle(1, 1, 1, 1), Color.Lime)
            ' The layer merges into the one beneath it, leaving a single layer; Px then reads that
            ' merged layer.
            c.MergeDown(l)
            Assert.Equal(1, c.CurrentDocument.Layers.Count)
            Assert.Equal(Argb(Color.Lime), Px(c, 1, 1))
            Assert.Equal(Argb(Color.White), Px(c, 2, 2))
            ' Undo must split the merge back into two layers.
            c.Undo()
            Assert.Equal(2, c.CurrentDocument.Layers.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Layers_UndoDuplicateRemovesTheCopy()
        Using c = NewCanvas(4, 4)
            Dim back = c.ActiveLayer
            ' Assert.Same checks that undoing the duplicate leaves the original layer object
            ' itself, not a copy of it.
            c.DuplicateLayer(back)
            c.Undo()
            Assert.Same(back, c.CurrentDocument.Layers.Single())
        End Using
    End Sub

    <Fact>
    Public Sub Layers_MergeToAverage()
        Using c = NewCanvas(1, 1)
            ' The new layer is made active over the white background before it is painted black.
            c.SetActiveLayer(c.AddLayer())
            Paint(c, New Rectangle(0, 0, 1, 1), Color.Black)
            ' With True, layers are averaged rather than stacked. White 255 and black 0 give about
            ' 127.5, and the range 126..129 allows for rounding.
            c.Flatten(True)
            ' White and black at equal weight.
            Assert.InRange(CInt(c.CurrentDocument.Layers(0).ImageDataFast.GetPixel(0, 0).R), 126, 129)
        End Using
    End Sub

    <Fact>
    Public Sub Colours_InvertAverageAndPickChannels()
        Using c = NewCanvas(2, 1)
            Paint(c, New Rectangle(0, 0, 2, 1), Color.FromArgb(255, 10, 20, 30))
            ' Inversion gives 255 minus each channel: (10,20,30) becomes (245,235,225). The change
            ' goes in as a named replacement of the active layer.
            c.ReplaceActiveLayer(InvertColors(c.ActiveLayer.ImageData), "Invert Colors")
            Assert.Equal(Argb(Color.FromArgb(255, 245, 235, 225)), Px(c, 0, 0))
            ' Only red, alpha and mask are kept, so green and blue are zeroed and (245,235,225)
            ' becomes (245,0,0).
            c.PickChannels(New NPSChannelSelection With {.Red = True, .Alpha = True, .Mask = True})
            Assert.Equal(Argb(Color.FromArgb(255, 245, 0, 0)), Px(c, 1, 0))
            Dim two As New Bitmap(2, 1)
            two.SetPixel(0, 0, Color.Black) : two.SetPixel(1, 0, Color.White)
            ' (0 + 255) / 2 = 127.5 rounds to even: 128.
            Assert.Equal(Argb(Color.FromArgb(255, 128, 128, 128)), GetAverageColor(two).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub Animation_FramesStepAndWrap()
        Using c = NewCanvas(4, 4)
            ' With the background, the two added layers make three frames, numbered 0 to 2.
            c.AddLayer() : c.AddLayer()
            c.SetEnableAnimation(True)
            c.SetFrameMode(True)
            ' Playback is reset to frame 0 before stepping, after animation and frame mode are
            ' switched on.
            c.AnimationReset()
            c.AnimationNextFrame(False)
            Assert.Equal(1, c.AnimationCurrentFrame)
            ' Stepping from frame 1 gives 2, then wraps past the last frame back to 0.
            c.AnimationNextFrame(False)
            c.AnimationNextFrame(False)
            Assert.Equal(0, c.AnimationCurrentFrame)
            ' Stepping back from frame 0 wraps to the last frame, 2.
            c.AnimationPrevFrame()
            Assert.Equal(2, c.AnimationCurrentFrame)
            ' Playing: the timer steps on after each frame's delay, and pausing stops it.
            For Each l In c.CurrentDocument.Layers
                ' At 20 ms per frame, the 400 ms wait below allows many frame changes, so the
                ' check of more than 3 leaves a wide margin.
                l.AnimationFrameDelay = 20
            Next
            ' Repeat is on so playback keeps looping past the last frame during the wait.
            c.AnimationRepeat = True
            Dim frames As Integer = 0
            AddHandler c.DocumentAnimationFrameChanged, Sub(s, e) frames += 1
            c.AnimationPlay()
            Assert.True(c.AnimationPlaying)
            Dim until = DateTime.Now.AddMilliseconds(400)
            ' The test waits 400 ms, running DoEvents between 5 ms sleeps so pending window
            ' messages are handled while animation plays. The handler above counts each frame
            ' change.
            While DateTime.Now < until
                Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(5)
            End While
            ' After Pause, AnimationPlaying must be False before the frame count is checked.
            c.AnimationPause()
            Assert.False(c.AnimationPlaying)
            Assert.True(frames > 3, "frames shown: " & frames)
        End Using
    End Sub

End Class
End Namespace
