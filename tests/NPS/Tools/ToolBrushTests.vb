Imports System.Drawing
Imports Xunit
Imports Zentavia.NPS

Namespace CanvasTests
''' <summary>The brush editor (frmBrushEditorBasic) as saving a brush opens it.</summary>
Public Class ToolBrushTests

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
