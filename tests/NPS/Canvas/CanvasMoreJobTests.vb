Imports System.Drawing
Imports Xunit
Imports Zentavia.NPS

Namespace CanvasTests
''' <summary>Sprite sheets, image colour commands and brush options, through the canvas's own code.</summary>
Public Class CanvasMoreJobTests

    <Fact>
    Public Sub Sprite_SheetToLayersAndBack()
        Using c = NewCanvas(4, 2)
            Paint(c, New Rectangle(0, 0, 2, 2), Color.Red)
            Paint(c, New Rectangle(2, 0, 2, 2), Color.Blue)
            c.SpritesheetToLayers(New Size(2, 2))
            Assert.Equal(2, c.CurrentDocument.Layers.Count)
            Assert.Equal(Argb(Color.Red), c.CurrentDocument.Layers(0).ImageDataFast.GetPixel(1, 1).ToArgb())
            Assert.Equal(Argb(Color.Blue), c.CurrentDocument.Layers(1).ImageDataFast.GetPixel(1, 1).ToArgb())
            c.LayersToSpritesheet(2)
            Assert.Equal(1, c.CurrentDocument.Layers.Count)
            Assert.Equal(New Size(4, 2), c.CurrentDocument.Size)
            Assert.Equal(Argb(Color.Red), Px(c, 0, 1))
            Assert.Equal(Argb(Color.Blue), Px(c, 3, 1))
        End Using
    End Sub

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

End Class
End Namespace
