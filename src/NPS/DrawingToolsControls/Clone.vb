' A settings control for the clone tool that exposes a toolbar toggle button's checked state as a
' Boolean property and raises an event with the new state whenever that state changes.
Namespace DrawingToolsControls
Public Class Clone
    Public Event CloneSourceSelectingChanged(sender As Object,
                                             e As SingleValueChangedEventArgs(Of Boolean))

    ''' <summary>
    ''' Reads and writes go straight to the toggle, so setting this also raises
    ''' CloneSourceSelectingChanged through the CheckedChanged handler.
    ''' </summary>
    Public Property CloneSourceSelecting As Boolean
        Get
            Return tsSCloneSource.Checked
        End Get
        Set(value As Boolean)
            tsSCloneSource.Checked = value
        End Set
    End Property


    Private Sub tsSCloneSource_CheckedChanged(sender As Object, e As EventArgs) Handles tsSCloneSource.CheckedChanged
        RaiseEvent CloneSourceSelectingChanged(Me,
                                               New SingleValueChangedEventArgs(Of Boolean)(tsSCloneSource.Checked))
    End Sub

    Private Sub pnlToolsClone_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pnlToolsClone.Paint
        Using p As New Pen(mdlSkin.SkinColorTable.PanelLogicalBorder)
            ' Inset frame: for example, a 200×50 panel gets a 189×44 rectangle at (4,2).
            e.Graphics.DrawRectangle(p, 4, 2, DirectCast(sender, Panel).Width - 11, DirectCast(sender, Panel).Height - 6)
        End Using
    End Sub

    Private Sub Clone_Load(sender As Object, e As EventArgs) Handles Me.Load
        tsSClone.Renderer = mdlSkin.NPSProRenderBorderless
    End Sub
End Class
End Namespace
