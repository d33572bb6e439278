' Lets the user choose where the eyedropper samples from (active layer, all layers or screen) and
' shows the sampled color in a swatch. Both the three menu items and the write-only
' EyedropperScope property go through SetEyedropperScope. That method keeps one item checked,
' updates the button caption and raises EyedropperScopeChanged, so programmatic changes notify
' listeners just as clicks do. ScaleUI sizes the scope button by PaintFormScaleFactor and
' stretches the swatch into the panel space left below the tool strip.
Namespace DrawingToolsControls
Public Class Eyedropper

    Public WriteOnly Property EyedropperScope As NPSEyedropperScope
        Set(value As NPSEyedropperScope)
            SetEyedropperScope(value)
        End Set
    End Property

    Public Property EyedropperColor As Color
        Set(value As Color)
            lblEyedropperColor.BackColor = value
        End Set
        Get
            Return lblEyedropperColor.BackColor
        End Get
    End Property

    Public Event EyedropperScopeChanged(ByVal sender As Object, ByVal e As SingleValueChangedEventArgs(Of NPSEyedropperScope))

    Public Sub RefreshEyedropperColor()
        ' Forces a synchronous repaint through lblEyedropperColor_Paint, so a new color shows at
        ' once.
        lblEyedropperColor.Refresh()
    End Sub

    Private Sub lblEyedropperColor_Paint(sender As Object, e As PaintEventArgs) Handles lblEyedropperColor.Paint
        ' Tiles the checkerboard resource first, so a color with partial alpha painted next shows
        ' the pattern through it.
        Using back As Bitmap = My.Resources.transparency_back, lblPaintBackTextureBrush As New System.Drawing.TextureBrush(back)
            e.Graphics.FillRectangle(lblPaintBackTextureBrush, e.ClipRectangle)
        End Using
        Using colorBrush As New SolidBrush(lblEyedropperColor.BackColor)
            e.Graphics.FillRectangle(colorBrush, e.ClipRectangle)
        End Using
    End Sub

    Private Sub tbEyedropperScope_Click(sender As Object, e As EventArgs) Handles tbEyedropperScopeLayer.Click, tbEyedropperScopeAll.Click, tbEyedropperScopeScreen.Click
        If sender Is tbEyedropperScopeLayer Then
            SetEyedropperScope(NPSEyedropperScope.ActiveLayer)
        ElseIf sender Is tbEyedropperScopeAll Then
            SetEyedropperScope(NPSEyedropperScope.AllLayers)
        ElseIf sender Is tbEyedropperScopeScreen Then
            SetEyedropperScope(NPSEyedropperScope.Screen)
        End If
    End Sub

    Private Sub SetEyedropperScope(Scope As NPSEyedropperScope)
        ' Clears all three items first so that only the one chosen below is left checked.
        tbEyedropperScopeLayer.Checked = False
        tbEyedropperScopeAll.Checked = False
        tbEyedropperScopeScreen.Checked = False

        Select Case Scope
            Case NPSEyedropperScope.ActiveLayer
                tbEyedropperScopeLayer.Checked = True
                tbEyedropperScope.Text = "Layer"
            Case NPSEyedropperScope.AllLayers
                tbEyedropperScopeAll.Checked = True
                tbEyedropperScope.Text = "All"
            Case NPSEyedropperScope.Screen
                tbEyedropperScopeScreen.Checked = True
                tbEyedropperScope.Text = "Screen"
            Case Else
                ' An unknown value throws here after the clearing above, so all three items stay
                ' unchecked and no event is raised.
                Throw New Exception("Bad eyedropper scope specified")
        End Select

        RaiseEvent EyedropperScopeChanged(Me, New SingleValueChangedEventArgs(Of NPSEyedropperScope)(Scope))
    End Sub

    Public Sub ScaleUI(Optional TouchFriendly As Boolean = False)
        ' Scales the 46x19 base size; with a factor of 1.5 this gives 69 by 28, since CInt rounds
        ' 28.5 to the even 28.
        tbEyedropperScope.Width = CInt(46.0F * PaintFormScaleFactor.Width)
        tbEyedropperScope.Height = CInt(19.0F * PaintFormScaleFactor.Height)
        lblEyedropperColor.Location = New Point(5, tsSEyedropper.Top + tsSEyedropper.Height)
        ' Fills the rest of the panel with the swatch: for a 120x80 client area and a swatch top
        ' of 30, the size is 108x45.
        lblEyedropperColor.Size = New Size(pnlToolsEyedropper.ClientSize.Width - 12, pnlToolsEyedropper.ClientSize.Height - lblEyedropperColor.Top - 5)
    End Sub

    Public Sub SetSkinColors()
        tsSEyedropper.Renderer = NPSProRenderBorderless
    End Sub

    Private Sub Eyedropper_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub pnlToolsEyedropper_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlToolsEyedropper.Paint
        Using p As New Pen(SkinColorTable.PanelLogicalBorder)
            e.Graphics.DrawRectangle(p, 4, 2, CType(sender, Panel).Width - 11, CType(sender, Panel).Height - 6)
        End Using
    End Sub
End Class
End Namespace
