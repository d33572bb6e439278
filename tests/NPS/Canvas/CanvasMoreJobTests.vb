Imports System.Drawing
Imports System.Reflection
Imports Xunit
Imports Zentavia.NPS

Namespace CanvasTests
''' <summary>Image colour commands through the canvas's own code.</summary>
Public Class CanvasMoreJobTests

    <Fact>
    Public Sub Colours_MakeOpaqueAndSwapAlphaWithMask()
        Using c = NewCanvas(2, 1)
            Paint(c, New Rectangle(0, 0, 1, 1), Color.Transparent)
            c.MakeOpaque()
            ' The background colour (red) shows where the layer was clear.
            Assert.Equal(Argb(c.PaintBackgroundColor), Px(c, 0, 0))
            Assert.Equal(Argb(Color.White), Px(c, 1, 0))
            ' Swap: the mask's black (hidden) becomes clear alpha; the opaque alpha becomes a white mask.
            Dim m As New Bitmap(2, 1)
            m.SetPixel(0, 0, Color.Black) : m.SetPixel(1, 0, Color.White)
            c.SetLayerMask(c.ActiveLayer, m)
            c.SwapAlphaAndMask()
            Assert.Equal(0, c.ActiveLayer.ImageDataFast.GetPixel(0, 0).A)
            Assert.Equal(255, c.ActiveLayer.ImageDataFast.GetPixel(1, 0).A)
            Assert.Equal(Argb(Color.White), New Bitmap(c.ActiveLayer.Mask.ImageData).GetPixel(0, 0).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub Selection_InvertAtZoom200KeepsTheSameArea()
        Using c = NewCanvas(40, 30)
            Paint(c, New Rectangle(10, 5, 12, 8), Color.Lime)
            c.SetZoomLevel(2)
            c.MakeSelection(10, 5, 12, 8)
            c.InvertSelection()
            ' The old selection goes back where it was and is all that is left out of the new one.
            Assert.Equal(Argb(Color.Lime), Px(c, 10, 5))
            Assert.Equal(Argb(Color.Black), c.SelectionMaskImage.GetPixel(10, 5).ToArgb())
            Assert.Equal(Argb(Color.White), c.SelectionMaskImage.GetPixel(22, 13).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub Paint_ClipOffTheZoomGridIsPaintedToItsEnd()
        Using c = NewCanvas(8, 8), b As New Bitmap(32, 32), g = Graphics.FromImage(b)
            c.SetZoomLevel(4)
            g.Clear(Color.Blue)
            ' Screen X 10 to 14 ends inside document pixel 3, which is painted whole.
            GetType(NPSCanvas).GetMethod("RenderPaintArea", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {g, New Rectangle(10, 8, 4, 4), Point.Empty})
            Assert.NotEqual(Argb(Color.Blue), b.GetPixel(14, 10).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub Image_CropCanvasToAllLayerContentSkipsAnEmptyLayer()
        Using c = NewCanvas(20, 20)
            c.SetActiveLayer(c.AddLayer())
            Paint(c, New Rectangle(5, 5, 5, 5), Color.Lime)
            c.AddLayer()
            c.CropFit(mdlGraphicsCropFit.CropFitTarget.Canvas, mdlGraphicsCropFit.CropFitSource.AllLayerContent)
            Assert.Equal(New Size(5, 5), c.CurrentDocument.Size)
        End Using
    End Sub

    <Fact>
    Public Sub Selection_CentreOnAnOffsetLayer()
        Using c = NewCanvas(40, 10)
            c.SetLayerLocation(c.ActiveLayer, New Point(10, 0))
            c.MakeSelection(10, 0, 4, 2)
            c.MoveSelection(NPSObjectMoveType.Center)
            ' The layer spans 10 to 50 and 0 to 10, so the 4x2 selection starts at (30 - 2, 5 - 1).
            Assert.Equal(New Point(28, 4), c.GetSelectionBounds().Location)
        End Using
    End Sub

    <Fact>
    Public Sub Image_NearestNeighbourResizeKeepsTheColours()
        Using c = NewCanvas(7, 5)
            Paint(c, New Rectangle(0, 0, 3, 5), Color.Blue)
            c.ResizeActiveLayer(New NPSImageResizeArgs With {.Width = 10, .Height = 7, .InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor})
            Dim seen As New HashSet(Of Integer)
            For y = 0 To 6
                For x = 0 To 9
                    seen.Add(Px(c, x, y))
                Next
            Next
            Assert.Equal({Argb(Color.Blue), Argb(Color.White)}.OrderBy(Function(v) v), seen.OrderBy(Function(v) v))
        End Using
    End Sub

End Class
End Namespace
