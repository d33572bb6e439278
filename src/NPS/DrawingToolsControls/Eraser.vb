' Wraps the eraser-intensity control and republishes its value to listeners as an IntensityChanged
' event carrying an EraserIntensityEventArgs. Setting Intensity writes the control and raises the
' event directly. The control's own ValueChanged handler raises it again, so one assignment that
' changes the value can notify listeners twice. On load the control's background takes the skin
' palette, and the panel gets a one-pixel skin border.
Namespace DrawingToolsControls
Public Class Eraser

    Public Property Intensity As Integer
        Set(value As Integer)
            tbEraserIntensity.Value = value
            RaiseEvent IntensityChanged(Me, New EraserIntensityEventArgs(value))
        End Set
        Get
            Return tbEraserIntensity.Value
        End Get
    End Property

    Public Event IntensityChanged(ByVal sender As Object, ByVal e As EraserIntensityEventArgs)

    Private Sub pnlToolsEraser_Paint(sender As Object, e As PaintEventArgs) Handles pnlToolsEraser.Paint
        Using p As New Pen(mdlSkin.SkinColorTable.PanelLogicalBorder)
            ' Draws the border inset from the panel edges: for a 100x50 panel the rectangle starts
            ' at (4,2) with size 89x44.
            e.Graphics.DrawRectangle(p, 4, 2, CType(sender, Panel).Width - 11, CType(sender, Panel).Height - 6)
        End Using
    End Sub

    Private Sub tbEraserIntensity_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tbEraserIntensity.ValueChanged
        RaiseEvent IntensityChanged(Me, New EraserIntensityEventArgs(tbEraserIntensity.Value))
    End Sub

    Private Sub Eraser_BackColorChanged(sender As Object, e As EventArgs) Handles Me.BackColorChanged

    End Sub

    Private Sub Eraser_Load(sender As Object, e As EventArgs) Handles Me.Load
        SetSkinColors()
    End Sub

    Public Sub SetSkinColors()
        tbEraserIntensity.BackColor = mdlSkin.SkinColorTable.PanelGradientMiddle
    End Sub

End Class

Public Class EraserIntensityEventArgs
    Inherits EventArgs
    Public Intensity As Integer

    Public Sub New(Intensity As Integer)
        Me.Intensity = Intensity
    End Sub
End Class
End Namespace
