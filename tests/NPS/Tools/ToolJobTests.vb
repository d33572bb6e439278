Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace CanvasTests
''' <summary>Each tool drawn with the mouse on a canvas: the pixels it changes and its one undo step.</summary>
Public Class ToolJobTests

    <Fact>
    Public Sub Pencil_DrawsTheStrokeAsOneUndoStep()
        ' The asserts in this class rely on a white canvas, a black foreground and a red
        ' background.
        Using c = NewCanvas(20, 10)
            UseTool(c, NPSDrawingTool.Pencil, New DrawingTools.Pencil())
            ' A horizontal drag along row 5 from x 2 to x 12. The point (7,5) lies on the stroke;
            ' (7,8) and (16,5) lie off it.
            Drag(c, 2, 5, 12, 5)
            Assert.Equal(Argb(Color.Black), Px(c, 7, 5))
            Assert.Equal(Argb(Color.White), Px(c, 7, 8))
            Assert.Equal(Argb(Color.White), Px(c, 16, 5))
            ' A single Undo clears the whole stroke, which shows the drag made one undo step.
            c.Undo()
            Assert.Equal(Argb(Color.White), Px(c, 7, 5))
        End Using
    End Sub

    <Fact>
    Public Sub Line_RightButtonUsesBackgroundColourAndWidth()
        Using c = NewCanvas(20, 10)
            c.LineWidth = 3
            UseTool(c, NPSDrawingTool.Line, New DrawingTools.Line())
            ' The right button draws with the background colour, red here.
            Drag(c, 2, 5, 17, 5, MouseButtons.Right)
            ' Width 3 centred on row 5 covers rows 4 to 6.
            Assert.Equal(Argb(Color.Red), Px(c, 10, 4))
            Assert.Equal(Argb(Color.Red), Px(c, 10, 6))
            Assert.Equal(Argb(Color.White), Px(c, 10, 8))
        End Using
    End Sub

    <Fact>
    Public Sub Rectangle_BorderInForegroundFillInBackground()
        Using c = NewCanvas(20, 16)
            c.FillStyle = NPSFillStyle.BorderFill
            UseTool(c, NPSDrawingTool.BasicRectangle, New DrawingTools.BasicRectangle())
            ' A drag from corner (4,4) to corner (14,12). On row 8, x 4 and x 14 are the left and
            ' right border, x 9 is inside, and x 2 is outside.
            Drag(c, 4, 4, 14, 12)
            Assert.Equal(Argb(Color.Black), Px(c, 4, 8))
            Assert.Equal(Argb(Color.Black), Px(c, 14, 8))
            Assert.Equal(Argb(Color.Red), Px(c, 9, 8))
            Assert.Equal(Argb(Color.White), Px(c, 2, 8))
        End Using
    End Sub

    <Fact>
    Public Sub Ellipse_FillsCentreNotCorner()
        Using c = NewCanvas(20, 20)
            c.FillStyle = NPSFillStyle.FillOnly
            UseTool(c, NPSDrawingTool.Ellipse, New DrawingTools.Ellipse())
            ' The point (3,3) lies inside the drag's bounding box but outside the ellipse, so it
            ' stays white.
            Drag(c, 2, 2, 18, 18)
            Assert.Equal(Argb(Color.Red), Px(c, 10, 10))
            Assert.Equal(Argb(Color.White), Px(c, 3, 3))
        End Using
    End Sub

    <Fact>
    Public Sub RoundedRectangle_SameShapeWhicheverWayDragged()
        Dim shapes As New List(Of String)
        ' The same rectangle dragged from top-left, from bottom-right, and from top-right to
        ' bottom-left. Each 30 by 26 canvas is flattened into one comma-joined string of pixel
        ' values for comparison.
        For Each d In {({4, 4, 24, 20}), ({24, 20, 4, 4}), ({24, 4, 4, 20})}
            Using c = NewCanvas(30, 26)
                UseTool(c, NPSDrawingTool.RoundedRectangle, New DrawingTools.RoundedRectangle())
                Drag(c, d(0), d(1), d(2), d(3))
                shapes.Add(String.Join(",", From y In Enumerable.Range(0, 26) From x In Enumerable.Range(0, 30) Select Px(c, x, y)))
            End Using
        Next
        ' Makes sure the shape was drawn, so three equally blank canvases cannot pass the test.
        Assert.Contains(CStr(Argb(Color.Black)), shapes(0))
        Assert.Equal(shapes(0), shapes(1))
        Assert.Equal(shapes(0), shapes(2))
    End Sub

    <Fact>
    Public Sub Eraser_MakesPixelsTransparentInAlphaMode()
        Using c = NewCanvas(10, 10)
            c.TransparencyEditingMode = NPSTransparencyEditingMode.Alpha
            c.LineWidth = 3
            c.DrawShape = NPSDrawingShape.Square
            UseTool(c, NPSDrawingTool.Eraser, New DrawingTools.Eraser())
            Mouse(c, "Down", 5, 5) : Mouse(c, "Up", 5, 5)
            ' A square tip of 3 around (5, 5) covers 4 to 6.
            Assert.Equal(0, Px(c, 4, 4))
            Assert.Equal(0, Px(c, 6, 6))
            ' x 7 lies one pixel past the tip's right edge at 6, so it is untouched.
            Assert.Equal(Argb(Color.White), Px(c, 7, 5))
        End Using
    End Sub

    <Fact>
    Public Sub Gradient_RunsFromForegroundToBackground()
        Using c = NewCanvas(20, 4)
            UseTool(c, NPSDrawingTool.Gradient, New DrawingTools.Gradient())
            ' A drag from x 2 to x 17. Beyond the ends, x 0 holds the foreground colour and x 19
            ' the background colour, read on row 2, away from the dragged row.
            Drag(c, 2, 1, 17, 1)
            Assert.Equal(Argb(Color.Black), Px(c, 0, 2))
            Assert.Equal(Argb(Color.Red), Px(c, 19, 2))
            Dim mid = c.ActiveLayer.ImageDataFast.GetPixel(10, 2)
            ' Between black's red value of 0 and red's 255, x 10 holds a mix. The wide range
            ' allows for where the mid-point falls.
            Assert.InRange(CInt(mid.R), 60, 200)
        End Using
    End Sub

    <Fact>
    Public Sub Eyedropper_PicksForegroundAndBackground()
        Using c = NewCanvas(10, 10)
            Paint(c, New Rectangle(3, 3, 1, 1), Color.Lime)
            UseTool(c, NPSDrawingTool.Eyedropper)
            c.EyedropperScope = NPSEyedropperScope.ActiveLayer
            Mouse(c, "Down", 3, 3) : Mouse(c, "Up", 3, 3)
            Assert.Equal(Argb(Color.Lime), c.PaintForegroundColor.ToArgb())
            ' A right click on an untouched white pixel takes the background colour from that
            ' pixel.
            Mouse(c, "Down", 0, 0, MouseButtons.Right) : Mouse(c, "Up", 0, 0, MouseButtons.Right)
            Assert.Equal(Argb(Color.White), c.PaintBackgroundColor.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub MagicWand_SelectsTheRegionBounds()
        Using c = NewCanvas(20, 20)
            Paint(c, New Rectangle(4, 5, 3, 2), Color.Blue)
            UseTool(c, NPSDrawingTool.MagicWand)
            ' With a tolerance of 0, the wand takes only the exact blue, so the selection bounds
            ' equal the painted 3 by 2 rectangle.
            c.MagicWandTolerance = 0
            Mouse(c, "Down", 5, 5) : Mouse(c, "Up", 5, 5)
            Assert.True(c.IsSelectionActive())
            Assert.Equal(New Rectangle(4, 5, 3, 2), c.GetSelectionBounds())
        End Using
    End Sub

    <Fact>
    Public Sub Move_DragsTheLayerWithOneUndoStep()
        Using c = NewCanvas(20, 20)
            Dim l = c.AddLayer()
            c.SetActiveLayer(l)
            UseTool(c, NPSDrawingTool.Move)
            ' Dragging from (2,2) to (5,6) moves the layer by (3,4).
            Drag(c, 2, 2, 5, 6)
            Assert.Equal(New Point(3, 4), l.Location)
            c.Undo()
            Assert.Equal(New Point(0, 0), l.Location)
        End Using
    End Sub

    <Fact>
    Public Sub FreeformSelect_MakesAMaskedSelection()
        Using c = NewCanvas(20, 20)
            UseTool(c, NPSDrawingTool.FreeformSelect)
            ' The path runs through (2,2), (12,2), (12,10) and (2,10). FromLTRB's right and bottom
            ' are exclusive, so 13 and 11 include pixels 12 and 10.
            Mouse(c, "Down", 2, 2) : Mouse(c, "Move", 12, 2) : Mouse(c, "Move", 12, 10) : Mouse(c, "Up", 2, 10)
            Assert.True(c.IsSelectionActive())
            Assert.True(c.SelectionHasMask)
            Assert.Equal(Rectangle.FromLTRB(2, 2, 13, 11), c.GetSelectionBounds())
        End Using
    End Sub

    <Fact>
    Public Sub Ellipse_TwoColourBorderLeavesTheCornersAlone()
        Using c = NewCanvas(20, 20)
            c.FillStyle = NPSFillStyle.BorderOnly
            c.TwoColorBorderFill = True
            c.LineWidth = 3
            UseTool(c, NPSDrawingTool.Ellipse, New DrawingTools.Ellipse())
            Drag(c, 2, 2, 18, 18)
            ' With the border only and two-colour border on, the box corner (2,2) lies outside the
            ' ellipse and stays white, while the top middle (10,2) carries the border.
            Assert.Equal(Argb(Color.White), Px(c, 2, 2))
            Assert.Equal(Argb(Color.Black), Px(c, 10, 2))
        End Using
    End Sub
End Class
End Namespace
