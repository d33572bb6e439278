''' <summary>
''' Dialog that holds one integer frame delay, read from and written straight to a numeric control.
''' On load it calls HybridInstancingInitializeForm and applies the skin colors; on close it calls
''' HybridInstancingNotifyClose. Its body panel is painted with a vertical gradient.
''' </summary>
Public Class frmAnimationFrameDelay
    Implements ISkinnable

    Public Property FrameDelay() As Integer
        Get
            ' The control's range is 0 to 655350, so the value always fits in an Integer.
            Return Convert.ToInt32(Me.txtFrameDelay.Value)
        End Get
        Set(ByVal Value As Integer)
            ' The value must lie within 0 to 655350, or the control throws.
            Me.txtFrameDelay.Value = Value
        End Set
    End Property

    Public Sub SetSkinColors() Implements ISkinnable.SetSkinColors

        pnlControls.BackColor = mdlSkin.SkinColorTable.DialogControls
        PanelBottomBorder.BackColor = mdlSkin.SkinColorTable.PanelBorder
        SetSkinnedButtonsRecursive(Me)

    End Sub

    Private Sub frmAnimationFrameDelay_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HybridInstancingInitializeForm(Me, False)
        SetSkinColors()
    End Sub

    Private Sub frmAnimationFrameDelay_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        HybridInstancingNotifyClose(Nothing)
    End Sub

    Private Sub pnlDialogBody_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlDialogBody.Paint
        ' The cast to Panel holds because this handler is wired only to pnlDialogBody's Paint
        ' event.
        DrawPanelGradient(DirectCast(sender, Panel), e.Graphics, Drawing2D.LinearGradientMode.Vertical)
    End Sub
End Class
