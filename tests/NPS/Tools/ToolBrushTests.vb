Imports System.Drawing
Imports Xunit
Imports Zentavia.NPS

Namespace CanvasTests
''' <summary>Hatch and two-colour fills, texture and custom brushes, the brush editor.</summary>
Public Class ToolBrushTests

    <Fact>
    Public Sub Rectangle_HatchFillUsesBothColoursWithTwoColourOption()
        Using c = NewCanvas(24, 24)
            c.FillStyle = NPSFillStyle.FillOnly
            c.PaintHatchStyle = Drawing2D.HatchStyle.Vertical
            c.TwoColorBorderFill = True
            UseTool(c, NPSDrawingTool.BasicRectangle, New DrawingTools.BasicRectangle())
            Drag(c, 2, 2, 22, 22)
            ' Vertical lines in the background colour (red) on the foreground colour (black).
            Dim seen As New HashSet(Of Integer)
            For x = 4 To 20
                seen.Add(Px(c, x, 12))
            Next
            Assert.Equal({Argb(Color.Black), Argb(Color.Red)}.OrderBy(Function(v) v), seen.OrderBy(Function(v) v))
            Assert.Equal(Argb(Color.White), Px(c, 1, 12))
        End Using
    End Sub

    <Fact>
    Public Sub TextureBrush_PaintsTheTextureUnderTheTip()
        Using c = NewCanvas(12, 12)
            Dim tex As New Bitmap(2, 1)
            tex.SetPixel(0, 0, Color.Blue) : tex.SetPixel(1, 0, Color.Lime)
            c.TextureBrushTexture = New NPSTextureBrush With {.Name = "t", .ImageRaw = tex}
            c.LineWidth = 4
            UseTool(c, NPSDrawingTool.TextureBrush, New DrawingTools.TextureBrush())
            Mouse(c, "Down", 5, 5) : Mouse(c, "Up", 5, 5)
            Dim seen As New HashSet(Of Integer)
            For x = 4 To 6
                seen.Add(Px(c, x, 5))
            Next
            Assert.Equal({Argb(Color.Blue), Argb(Color.Lime)}.OrderBy(Function(v) v), seen.OrderBy(Function(v) v))
            Assert.Equal(Argb(Color.White), Px(c, 10, 10))
        End Using
    End Sub

    <Fact>
    Public Sub CustomBrush_MonochromeStampTakesTheForegroundColour()
        Using c = NewCanvas(12, 12)
            Dim img As New Bitmap(3, 3)
            Using g = Graphics.FromImage(img)
                g.Clear(Color.White)
            End Using
            img.SetPixel(1, 1, Color.Black)
            c.SetPaintColor(Color.Blue)
            c.CustomBrushShape = New NPSCustomBrush With {.Name = "dot", .ImageRaw = img, .TileCount = 1, .ColorMode = NPSCustomBrushColorMode.Monochrome}
            UseTool(c, NPSDrawingTool.CustomBrush, New DrawingTools.CustomBrush())
            Mouse(c, "Down", 6, 6) : Mouse(c, "Up", 6, 6)
            ' Black in the brush is the stamp; white is clear.
            Dim blue As Integer = 0
            For y = 4 To 8
                For x = 4 To 8
                    If Px(c, x, y) = Argb(Color.Blue) Then blue += 1 Else Assert.Equal(Argb(Color.White), Px(c, x, y))
                Next
            Next
            Assert.Equal(1, blue)
        End Using
    End Sub

    <Fact>
    Public Sub BrushEditor_ReturnsTheHeaderEdited()
        NewCanvas(1, 1).Dispose()
        Dim editor As New frmBrushEditorBasic
        Dim shownName As String = Nothing
        Using tmr As New Windows.Forms.Timer With {.Interval = 50}
            AddHandler tmr.Tick, Sub()
                                     If Not editor.Visible Then Return
                                     tmr.Stop()
                                     shownName = editor.txtName.Text
                                     editor.txtAuthor.Text = "Me"
                                     editor.cboColorMode.SelectedIndex = 1
                                     editor.DialogResult = Windows.Forms.DialogResult.OK
                                 End Sub
            tmr.Start()
            Dim h = editor.ShowDialog(New Bitmap(8, 8), New BrushInfoHeader With {.BrushName = "Star", .TileCount = 1})
            Assert.Equal("Star", shownName)
            Assert.Equal("Star", h.BrushName)
            Assert.Equal("Me", h.BrushAuthor)
            Assert.Equal(NPSBrushColorMode.FullColor, h.ColorMode)
        End Using
    End Sub

End Class
End Namespace
