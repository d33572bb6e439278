''' <summary>
''' Dialog for choosing one of four frame disposal methods from a combo box, exposed as the
''' FrameDisposalMethod enum property, which maps list positions 0 to 3 to Default, Combine,
''' Background and Previous in both directions. On load it initializes the form through the hybrid
''' instancing helper and applies skin colors, and on close it notifies that helper.
''' </summary>
Public Class frmAnimationFrameDisposal

    Implements ISkinnable

    Public Property FrameDisposalMethod As NPSLayerFrameDisposalMethod
        Get
            ' The mapping relies on the combo's items being in this order; an index of -1 (nothing
            ' selected) or above 3 throws.
            Select Case cboFrameDisposalMethod.SelectedIndex
                Case 0
                    Return NPSLayerFrameDisposalMethod.Default
                Case 1
                    Return NPSLayerFrameDisposalMethod.Combine
                Case 2
                    Return NPSLayerFrameDisposalMethod.Background
                Case 3
                    Return NPSLayerFrameDisposalMethod.Previous
                Case Else
                    Throw New ArgumentException("Invalid frame disposal index")
            End Select
        End Get
        Set(ByVal value As NPSLayerFrameDisposalMethod)

            ' Inverse of the getter, so a value set here reads back unchanged; any enum value
            ' outside the four throws.
            Select Case value
                Case NPSLayerFrameDisposalMethod.Default
                    cboFrameDisposalMethod.SelectedIndex = 0
                Case NPSLayerFrameDisposalMethod.Combine
                    cboFrameDisposalMethod.SelectedIndex = 1
                Case NPSLayerFrameDisposalMethod.Background
                    cboFrameDisposalMethod.SelectedIndex = 2
                Case NPSLayerFrameDisposalMethod.Previous
                    cboFrameDisposalMethod.SelectedIndex = 3
                Case Else
                    Throw New ArgumentOutOfRangeException(NameOf(value), "Invalid frame disposal method")
            End Select
        End Set
    End Property

    Public Sub SetSkinColors() Implements ISkinnable.SetSkinColors

        pnlControls.BackColor = SkinColorTable.DialogControls
        PanelBottomBorder.BackColor = SkinColorTable.PanelBorder

        SetSkinnedButtonsRecursive(Me)

    End Sub

    Private Sub frmAnimationFrameDisposal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        HybridInstancingInitializeForm(Me, False)
        SetSkinColors()

    End Sub

    Private Sub frmAnimationFrameDisposal_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        HybridInstancingNotifyClose(Nothing)

    End Sub

    Private Sub pnlDialogBody_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlDialogBody.Paint

        ' The cast holds because this handler is wired only to pnlDialogBody.
        DrawPanelGradient(DirectCast(sender, Panel), e.Graphics, Drawing2D.LinearGradientMode.Vertical)

    End Sub

End Class
