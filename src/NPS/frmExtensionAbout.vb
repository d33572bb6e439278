Imports System.Drawing.Drawing2D
Public Class frmExtensionAbout
    Private Sub frmExtensionAbout_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' When the form loads, the controls panel takes the skin's window base colour.
        pnlControls.BackColor = SkinColorTable.WindowBase

    End Sub

    Private Sub pnlDialog_Paint(sender As Object, e As PaintEventArgs) Handles pnlDialog.Paint
        ' The gradient is painted first and the border line is drawn after it, so the gradient
        ' cannot paint over the line.
        DrawPanelGradient(pnlDialog, e.Graphics, LinearGradientMode.Vertical)
        With e.Graphics
            ' Height - 1 puts the separator on the last visible pixel row of the panel.
            Using borderPen As New Pen(SkinColorTable.PanelBorder)
                .DrawLine(borderPen, 0, pnlDialog.Height - 1, pnlDialog.Width, pnlDialog.Height - 1)
            End Using
        End With
    End Sub
End Class
