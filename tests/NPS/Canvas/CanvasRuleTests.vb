Imports System.Drawing
Imports Xunit
Imports Zentavia.NPS

Namespace CanvasTests
''' <summary>Rules the canvas jobs rest on: locked layers, masks, blending, disposal, selection bounds.</summary>
Public Class CanvasRuleTests

    <Fact>
    Public Sub LockedLayer_RefusesDrawing()
        Using c = NewCanvas(10, 10)
            ' The active layer is locked before the pencil stroke, so the stroke must leave (5,5)
            ' white and PromptCanEditLayer must answer False.
            c.SetLayerLocked(c.ActiveLayer, True)
            UseTool(c, NPSDrawingTool.Pencil, New DrawingTools.Pencil())
            ' Drag passes through (1,5), (4,5) and (8,5), so (5,5) lies on the stroke path.
            Drag(c, 1, 5, 8, 5)
            Assert.Equal(Argb(Color.White), Px(c, 5, 5))
            Assert.False(c.PromptCanEditLayer(c.ActiveLayer))
        End Using
    End Sub

    <Fact>
    Public Sub Mask_HidesLayerWhereBlackAndUndoes()
        Using c = NewCanvas(4, 1)
            Dim l = c.AddLayer()
            c.SetActiveLayer(l)
            Paint(c, New Rectangle(0, 0, 4, 1), Color.Blue)
            ' Creating the mask is one undo step. Setting the edited copy back with SetLayerMask
            ' is a second, which is why two Undos are needed before l.Mask is Nothing.
            c.CreateNewLayerMask(l, False)
            Dim m As New Bitmap(l.Mask.ImageData)
            m.SetPixel(0, 0, Color.Black)
            c.SetLayerMask(l, New FastBitmap(m))
            Dim flat = c.CurrentDocument.GetFlattenedImage()
            ' Black at mask pixel (0,0) hides the blue layer there, so the flattened image shows
            ' the white background; (1,0) stays blue.
            Assert.Equal(Argb(Color.White), flat.GetPixel(0, 0).ToArgb())
            Assert.Equal(Argb(Color.Blue), flat.GetPixel(1, 0).ToArgb())
            c.Undo()
            c.Undo()
            Assert.Null(l.Mask)
            ' Redo reapplies the mask creation, so the mask is present again.
            c.Redo()
            Assert.NotNull(l.Mask)
            ' Redoing a mask delete creates the mask again, and redoing a create deletes it.
            Assert.Equal(NPSUndoAction.MaskCreate, NPSUndoState.GetInverseAction(NPSUndoAction.MaskDelete))
            Assert.Equal(NPSUndoAction.MaskDelete, NPSUndoState.GetInverseAction(NPSUndoAction.MaskCreate))
        End Using
    End Sub

    <Fact>
    Public Sub Blending_MultiplyAndOpacity()
        Using c = NewCanvas(2, 1)
            Paint(c, New Rectangle(0, 0, 2, 1), Color.FromArgb(255, 200, 100, 50))
            Dim l = c.AddLayer()
            c.SetActiveLayer(l)
            Paint(c, New Rectangle(0, 0, 2, 1), Color.FromArgb(255, 128, 128, 128))
            ' Multiply scales each background channel by the layer channel over 255, giving about
            ' (100,50,25) for (200,100,50) under 128 grey. The ranges allow 1 either way for
            ' rounding.
            c.SetLayerBlendingMode(l, NPSLayerBlendingMode.Multiply)
            ' 200 * 128 / 255 = 100.4, 100 * 128 / 255 = 50.2, 50 * 128 / 255 = 25.1
            Dim p = c.CurrentDocument.GetFlattenedImage().GetPixel(0, 0)
            Assert.InRange(CInt(p.R), 99, 101) : Assert.InRange(CInt(p.G), 49, 51) : Assert.InRange(CInt(p.B), 24, 26)
            ' Back in Normal mode with opacity 0, the layer adds nothing, so the flattened pixel
            ' equals the background exactly.
            c.SetLayerBlendingMode(l, NPSLayerBlendingMode.Normal)
            c.SetLayerOpacity(l, 0)
            Assert.Equal(Argb(Color.FromArgb(255, 200, 100, 50)), c.CurrentDocument.GetFlattenedImage().GetPixel(1, 0).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub Blending_HalfTransparentLayerOverItsDuplicate()
        ' A transparent background means only the two red layers make up the result.
        Using c = NewCanvas(1, 1, "transparent")
            Paint(c, New Rectangle(0, 0, 1, 1), Color.FromArgb(127, 255, 0, 0))
            c.DuplicateLayer(c.ActiveLayer)
            ' Red at alpha 127 twice is red at alpha 127 + 127 * 128 / 255 = 191.
            Dim p = c.CurrentDocument.GetFlattenedImage().GetPixel(0, 0)
            ' Red must stay fully red with no green creeping in, and the alpha must land within 2
            ' of 191.
            Assert.InRange(CInt(p.A), 189, 193) : Assert.InRange(CInt(p.R), 253, 255) : Assert.InRange(CInt(p.G), 0, 2)
        End Using
    End Sub

    <Fact>
    Public Sub Blending_FaintPixelAtLowOpacityOverAClearPixelLeavesItClear()
        ' Alpha 1 at opacity 100 rounds to 0; the clear pixel below stays as it was.
        Dim src As Byte() = {10, 20, 30, 1}, dst As Byte() = {0, 0, 0, 0}
        ' Each 4-byte array holds one pixel with alpha in the last byte, and the same 1x1
        ' rectangle is passed for every region.
        Dim r As New Rectangle(0, 0, 1, 1)
        mdlLayerHelpers.BlendPixels(src, dst, r, r, r, r, Rectangle.Empty, 4, 4, 1, NPSLayerBlendingMode.Normal, 100)
        ' The bytes are converted to Integers so they can be compared with the Integer literal
        ' array.
        Assert.Equal({0, 0, 0, 0}, dst.Select(Function(b) CInt(b)))
    End Sub

    <Fact>
    Public Sub UndoRedo_LayerCreateOpacityAndLocation()
        Using c = NewCanvas(4, 4)
            Dim l = c.AddLayer()
            ' Create, opacity and location are three separate undo steps. Two Undos reverse
            ' location, then opacity; the third removes the layer.
            c.SetLayerOpacity(l, 128)
            c.SetLayerLocation(l, New Point(2, 1))
            c.Undo() : c.Undo()
            Assert.Equal(255, l.Opacity)
            Assert.Equal(Point.Empty, l.Location)
            c.Undo()
            Assert.Equal(1, c.CurrentDocument.Layers.Count)
            ' The three Redos replay in the original order. The layer is then looked up again by
            ' index rather than reusing l.
            c.Redo() : c.Redo() : c.Redo()
            Assert.Equal(2, c.CurrentDocument.Layers.Count)
            Dim back = c.CurrentDocument.Layers(1)
            Assert.Equal(128, back.Opacity)
            Assert.Equal(New Point(2, 1), back.Location)
        End Using
    End Sub

    <Fact>
    Public Sub UndoRedo_DeletedIndexedLayerComesBackWithItsTransparencyAndOutline()
        Using c = NewCanvas(4, 4)
            ' An 8bpp indexed bitmap is expected to give the new layer TransparentColor mode.
            Dim l = c.AddLayer(New Bitmap(4, 4, Imaging.PixelFormat.Format8bppIndexed), "indexed")
            Assert.Equal(NPSLayerTransparencyMode.TransparentColor, l.TransparencyMode)
            ' The outline is switched on before deleting, so undoing the delete must restore both
            ' the transparency mode and the outline.
            c.SetLayerOutline(l, True, True)
            c.DeleteLayer(l)
            c.Undo()
            Dim back = c.CurrentDocument.Layers(1)
            Assert.Equal(NPSLayerTransparencyMode.TransparentColor, back.TransparencyMode)
            Assert.True(back.Outline)
        End Using
    End Sub

    <Fact>
    Public Sub AnimationDisposal_DecidesWhatStays()
        Using c = NewCanvas(4, 4)
            c.AddLayer() : c.AddLayer()
            ' One visibility flag per layer, which AnimationCalculateStates updates in place.
            Dim vis As New List(Of Boolean) From {True, False, False}
            c.CurrentDocument.Layers(0).AnimationFrameDisposal = NPSLayerFrameDisposalMethod.Combine
            ' With layer 0 set to Combine, the step with 1 and 0 keeps layer 0 shown next to layer
            ' 1, while layer 2 stays hidden.
            c.AnimationCalculateStates(vis, 1, 0)
            Assert.Equal({True, True, False}, vis.ToArray())
            c.CurrentDocument.Layers(1).AnimationFrameDisposal = NPSLayerFrameDisposalMethod.Background
            ' With layer 1 set to Background, the step with 2 and 1 hides the earlier frames and
            ' leaves only layer 2 visible.
            c.AnimationCalculateStates(vis, 2, 1)
            Assert.Equal({False, False, True}, vis.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ContentBounds_IgnoreTransparentAndKeyColour()
        Dim bm As New Bitmap(10, 10)
        bm.SetPixel(2, 3, Color.Red) : bm.SetPixel(6, 4, Color.White)
        ' FromLTRB(2,3,7,5) covers the red (2,3) and white (6,4) pixels, with right and bottom one
        ' past the last painted pixel.
        Assert.Equal(Rectangle.FromLTRB(2, 3, 7, 5), GetContentBounds(bm, Nothing))
        ' Passing White as the key colour drops the white pixel, leaving only the red one at
        ' (2,3).
        Assert.Equal(New Rectangle(2, 3, 1, 1), GetContentBounds(bm, Color.White))
        ' A fully transparent bitmap has no content and gives Rectangle.Empty.
        Assert.Equal(Rectangle.Empty, GetContentBounds(New Bitmap(3, 3), Nothing))
    End Sub

End Class
End Namespace
