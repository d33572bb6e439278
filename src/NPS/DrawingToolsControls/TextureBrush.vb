' Hosts texture brush selection: the user picks a texture from a drop-down built from a shared
' menu, the choice is previewed, and setting Texture raises TextureChanged. On opening, shared
' items are loaded and a "From Selection..." item is appended last; on closing, that last item is
' removed before the shared items are unloaded.
Imports Zentavia.NPS.frmPaint

Namespace DrawingToolsControls
Public Class TextureBrush
    Delegate Sub TextureChangedEventHandler(sender As Object, e As SingleValueChangedEventArgs(Of NPSTextureBrush))

    Private _Texture As NPSTextureBrush
    Public Property Texture As NPSTextureBrush
        Get
            Return Me._Texture
        End Get
        Set(value As NPSTextureBrush)
            Me._Texture = value
            ' Raised on every assignment, even when the value is unchanged.
            RaiseEvent TextureChanged(Me, New SingleValueChangedEventArgs(Of NPSTextureBrush)(value))
        End Set
    End Property

    Public Event TextureChanged As TextureChangedEventHandler


    ''' <summary>
    ''' Handler for the shared menu items: it updates the preview from the clicked item and takes
    ''' the new texture from its Tag.
    ''' </summary>
    Sub SOTextureBrushClickHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim sndr As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim oldPreview As Image = Me.picTextureBrushPreview.Image
        ' A clone is shown so the menu item's own image is never disposed with the preview.
        Me.picTextureBrushPreview.Image = CType(sndr.Image.Clone, Image)
        If oldPreview IsNot Nothing Then oldPreview.Dispose()
        Me.picTextureBrushPreview.Refresh()
        ' Items without a Tag change only the preview, not Texture.
        If sndr.Tag IsNot Nothing Then
            Texture = DirectCast(sndr.Tag, NPSTextureBrush)
        End If
    End Sub

    Private Sub tsSTextureBrushTextures_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsSTextureBrushTextures.DropDownClosed
        ' Relies on "From Selection..." being the last item, as added during opening.
        tsSTextureBrushTextures.DropDownItems.RemoveAt(tsSTextureBrushTextures.DropDownItems.Count - 1)
        UnloadSharedMenuItems(tsSTextureBrushTextures, mdlTextureBrush.TextureBrushesMenu)
    End Sub

    Private Sub tsSTextureBrushTextures_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsSTextureBrushTextures.DropDownOpening
        LoadSharedMenuItems(tsSTextureBrushTextures, mdlTextureBrush.TextureBrushesMenu, CType(Me.ParentForm, frmPaint), False, False, "")
        Dim tsmiFromSelection As New ToolStripMenuItem With {.Text = "From Selection...", .ForeColor = SkinColorTable.MenuText}
        tsSTextureBrushTextures.DropDownItems.Add(tsmiFromSelection)
    End Sub

    Private Sub pnlToolsTextureBrush_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlToolsTextureBrush.Paint
        Using P As New Pen(SkinColorTable.PanelLogicalBorder)
            ' For a 100×50 panel, this draws from (4,2) to (93,46).
            e.Graphics.DrawRectangle(P, 4, 2, CType(sender, Panel).Width - 11, CType(sender, Panel).Height - 6)
        End Using
    End Sub

    Private Sub TextureBrush_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.tsSTextureBrush.Renderer = NPSProRenderBorderless
    End Sub

    Private Sub tsSTextureBrushTextures_Click(sender As Object, e As EventArgs) Handles tsSTextureBrushTextures.Click

    End Sub
End Class
End Namespace
