Namespace DrawingToolsControls
Public Class Blank

    Private Sub pnlToolsBlank_Paint(sender As Object, e As PaintEventArgs) Handles pnlToolsBlank.Paint
        ' The pen is created and disposed on every repaint of the panel.
        Using blackPen = New Pen(SkinColorTable.PanelLogicalBorder)
            ' The outline is drawn inset from the panel edges, so a 100x50 panel gets a rectangle
            ' at (4,2) sized 89x44.
            e.Graphics.DrawRectangle(blackPen, 4, 2, CType(sender, Panel).Width - 11, CType(sender, Panel).Height - 6)
        End Using
    End Sub


End Class
End Namespace
