' A settings control for the custom-brush tool whose drop-down lists shared brush menu items and
' shows a preview of the chosen brush. When the drop-down opens, the shared items are loaded and a
' temporary separator and "Edit Current Brush..." entry are added. When it closes, the temporary
' entries are removed by name and the shared items are unloaded. Opening and closing therefore
' have to happen in pairs. Choosing a tagged brush item updates the preview and raises
' CustomBrushShapeChanged with the item's Tag.
Namespace DrawingToolsControls
Public Class CustomBrush

    Public Event CustomBrushShapeChanged(ByVal sender As Object,
                                         ByVal e As SingleValueChangedEventArgs(Of mdlCustomBrushes.NPSCustomBrush))
    Public Event BrushEdited(ByVal sender As Object,
                             ByVal e As SingleValueChangedEventArgs(Of String))


    ''' <summary>
    ''' Assumes sender is a ToolStripMenuItem, and ignores items without a Tag. The image is cloned,
    ''' so the preview holds its own bitmap rather than the menu item's.
    ''' </summary>
    Public Sub SOCustomBrushClickHandler(sender As Object, e As EventArgs)
        Dim mnu As ToolStripMenuItem = sender

        If mnu.Tag Is Nothing = False Then
            picCustomBrushPreview.Image = CType(mnu.Image.Clone, Bitmap)
            picCustomBrushPreview.Refresh()
            RaiseEvent CustomBrushShapeChanged(Me, New SingleValueChangedEventArgs(Of mdlCustomBrushes.NPSCustomBrush)(mnu.Tag))
        End If
    End Sub

    Private Sub tsSCustomBrushBrushes_DropDownClosed(sender As Object,
                                                     e As EventArgs) Handles tsSCustomBrushBrushes.DropDownClosed
        ' RemoveByKey ignores missing keys, and the empty Catch makes sure the shared items are
        ' still unloaded.
        Try
            tsSCustomBrushBrushes.DropDownItems.RemoveByKey("TmpCustomBrushBrushesSep")
            tsSCustomBrushBrushes.DropDownItems.RemoveByKey("TmpCustomBrushBrushesEditor")
        Catch
        End Try

        Call UnloadSharedMenuItems(tsSCustomBrushBrushes, mdlCustomBrushes.CustomBrushesMenu)
    End Sub

    Private Sub tsSCustomBrushBrushes_DropDownOpening(sender As Object,
                                                      e As EventArgs) Handles tsSCustomBrushBrushes.DropDownOpening
        Dim mnu As ToolStripItem

        ' Shared items are loaded before the temporary entries are added, so the separator and
        ' editor entry appear at the bottom of the list.
        Call LoadSharedMenuItems(tsSCustomBrushBrushes, mdlCustomBrushes.CustomBrushesMenu, ParentForm, False, False, "")

        mnu = New ToolStripSeparator
        mnu.Name = "TmpCustomBrushBrushesSep"
        tsSCustomBrushBrushes.DropDownItems.Add(mnu)

        mnu = New ToolStripMenuItem
        mnu.Name = "TmpCustomBrushBrushesEditor"
        mnu.Text = "Edit Current Brush..."
        mnu.ForeColor = mdlSkin.SkinColorTable.MenuText
        AddHandler mnu.Click, AddressOf mnuToolsBrushEditor_Click
        tsSCustomBrushBrushes.DropDownItems.Add(mnu)
    End Sub

    Private Sub mnuToolsBrushEditor_Click(sender As Object, e As EventArgs)
        RaiseEvent BrushEdited(Me, New SingleValueChangedEventArgs(Of String)("TODO"))
    End Sub

    Private Sub pnlToolsCustomBrush_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pnlToolsCustomBrush.Paint
        Using p As New Pen(mdlSkin.SkinColorTable.PanelLogicalBorder)
            ' Uses the same frame geometry as the clone control: 4 px left, 2 px top, width minus
            ' 11, height minus 6.
            e.Graphics.DrawRectangle(p, 4, 2, DirectCast(sender, Panel).Width - 11, DirectCast(sender, Panel).Height - 6)
        End Using
    End Sub

    Private Sub CustomBrush_Load(sender As Object, e As EventArgs) Handles Me.Load
        tsSCustomBrush.Renderer = mdlSkin.NPSProRenderBorderless
    End Sub
End Class
End Namespace
