' Shows a modal dialog for choosing which colour channels (red, green, blue, alpha, mask) to use.
' ShowDialog returns the checked boxes as one selection. On load, the form applies skin colours
' and fits its width to the controls panel.
Imports Zentavia.Win32

Public Class frmColorPickChannels

  Public Overloads Function ShowDialog(owner As IWin32Window, hasMask As Boolean) As NPSChannelSelection
    chkMask.Enabled = hasMask
    ' Any result other than OK raises DialogCanceledException, so callers must catch it instead of
    ' checking a return value.
    If MyBase.ShowDialog(owner) <> DialogResult.OK Then
      Throw New DialogCanceledException()
    End If
    Dim selection As NPSChannelSelection
    selection.Red = chkRed.Checked
    selection.Green = chkGreen.Checked
    selection.Blue = chkBlue.Checked
    selection.Alpha = chkAlpha.Checked
    selection.Mask = chkMask.Checked
    Return selection
  End Function

  Private Sub frmColorPickChannels_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    HybridInstancingInitializeForm(Me)
    SetSkinColors
    SetSkinnedButtonsRecursive(Me)
    ' Only the width changes, so the client area matches pnlControls while keeping the designed
    ' height.
    ClientSize = new Size(pnlControls.Width, ClientSize.Height)
  End Sub

  Public Sub SetSkinColors()
    pnlControls.BackColor = SkinColorTable.DialogControls
    PanelBottomBorder.BackColor = SkinColorTable.PanelBorder
  End Sub

  Private Sub pnlDialogBody_Paint(sender As Object, e As PaintEventArgs) Handles pnlDialogBody.Paint
    DrawPanelGradient(DirectCast(sender, Panel), e.Graphics, Drawing2D.LinearGradientMode.Vertical)
  End Sub
End Class
