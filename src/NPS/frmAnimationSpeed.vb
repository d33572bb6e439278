' Dialog for choosing a percentage scale: each preset toolbar button sets the numeric box, and
' every change to the box checks the preset whose caption equals the value plus "%". Skin colours
' and instance registration are applied on load, and the close is reported on close.
Option Strict On
Option Explicit On
Public Class frmAnimationSpeed
    Implements ISkinnable

    Public Sub SetSkinColors() Implements ISkinnable.SetSkinColors
        pnlControls.BackColor = SkinColorTable.DialogControls
        PanelBottomBorder.BackColor = SkinColorTable.PanelBorder
        SetSkinnedButtonsRecursive(Me)
    End Sub

    Private Sub frmAnimationSpeed_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call HybridInstancingInitializeForm(Me, False)
        tsPreset.Renderer = NPSProRenderBorderless
        SetSkinColors()
    End Sub

    Private Sub frmAnimationSpeed_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Call HybridInstancingNotifyClose(Nothing)
    End Sub

    Private Sub tbScale(sender As Object, e As EventArgs) Handles tb10.Click, tb25.Click, tb50.Click, tb75.Click, tb100.Click, tb125.Click, tb150.Click, tb200.Click, tb400.Click, tb800.Click
        ' Val reads the leading number of the button text, so "25%" gives 25; preset captions must
        ' start with their value.
        ' Setting Value raises ValueChanged, which highlights the matching preset.
        txtScale.Value = CInt(Val(CType(sender, ToolStripItem).Text))
    End Sub

    'Highlights whatever scale button matches the specified scale.
    Private Sub UpdateScaleButton(Scale As Integer)
        ' Every item in tsPreset must be a ToolStripButton, because the loop casts each item.
        For Each tlButton As ToolStripButton In tsPreset.Items
            ' Scale 25 builds "25%" and checks that button. A typed value with no matching
            ' caption, such as 30, leaves every preset unchecked.
            If tlButton.Text = Scale & "%" Then
                tlButton.Checked = True
            Else
                tlButton.Checked = False
            End If
        Next
    End Sub

    Private Sub txtScale_ValueChanged(sender As Object, e As EventArgs) Handles txtScale.ValueChanged
        ' CInt rounds a fractional value before it is matched against the captions.
        Call UpdateScaleButton(CInt(txtScale.Value))
    End Sub

    Private Sub pnlDialogBody_Paint(sender As Object, e As PaintEventArgs) Handles pnlDialogBody.Paint
        Call DrawPanelGradient(CType(sender, Panel), e.Graphics, Drawing2D.LinearGradientMode.Vertical)
    End Sub

End Class
