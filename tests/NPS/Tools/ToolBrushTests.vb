Imports System.Drawing
Imports Xunit
Imports Zentavia.NPS

Namespace CanvasTests
''' <summary>The brush editor (frmBrushEditorBasic) as saving a brush opens it.</summary>
Public Class ToolBrushTests

    <Fact>
    Public Sub BrushEditor_ReturnsTheHeaderEdited()
        ' A 1 by 1 canvas is created and disposed before the editor is built; nothing of it is
        ' kept.
        NewCanvas(1, 1).Dispose()
        Dim editor As New frmBrushEditorBasic
        Dim shownName As String = Nothing
        ' ShowDialog blocks, so a 50 ms timer edits the form once it is visible. It stops itself
        ' so the edits happen only once, and it closes the form by setting DialogResult.
        Using tmr As New Windows.Forms.Timer With {.Interval = 50}
            AddHandler tmr.Tick, Sub()
                                     If Not editor.Visible Then Return
                                     tmr.Stop()
                                     shownName = editor.txtName.Text
                                     editor.txtAuthor.Text = "Me"
                                     ' The colour mode at list index 1 is expected back as
                                     ' FullColor.
                                     editor.cboColorMode.SelectedIndex = 1
                                     editor.DialogResult = Windows.Forms.DialogResult.OK
                                 End Sub
            tmr.Start()
            ' TileCount, TileHeight, Spacing, AnimationMode and AllowScaling are set here only so
            ' the asserts below can see them come back unchanged.
            Dim h = editor.ShowDialog(New Bitmap(8, 8), New BrushInfoHeader With {.BrushName = "Star", .TileCount = 1, .TileHeight = 8, .Spacing = 3, .AnimationMode = NPSBrushAnimationMode.Random, .AllowScaling = True})
            Assert.Equal("Star", shownName)
            Assert.Equal("Star", h.BrushName)
            Assert.Equal("Me", h.BrushAuthor)
            Assert.Equal(NPSBrushColorMode.FullColor, h.ColorMode)
            ' The fields the editor does not show come back as they went in.
            Assert.Equal({1S, 8S, 3S}, {h.TileCount, h.TileHeight, h.Spacing})
            Assert.Equal(NPSBrushAnimationMode.Random, h.AnimationMode)
            Assert.True(h.AllowScaling)
        End Using
    End Sub

End Class
End Namespace
