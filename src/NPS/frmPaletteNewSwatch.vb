''' <summary>
''' Collects a color expression and a name for a new palette swatch and returns them with the dialog
''' result. ShowDialog fills both text boxes, runs UpdateColor, then shows the modal form and copies
''' the boxes into one shared NPSSwatchInfo. UpdateColor evaluates the expression again after every
''' edit or pick, updates the preview, status icon and RGB readouts, and enables OK only while the
''' expression resolves.
''' </summary>
Public Class frmPaletteNewSwatch
  Private si As New NPSSwatchInfo

  ''' <summary>
  ''' Color and Name are copied back whichever button closed the form, so callers must check
  ''' DialogResult; repeated calls return the same NPSSwatchInfo object.
  ''' </summary>
  Public Function ShowDialog(Color As String, Name As String, PaletteInfo As NPSPaletteInfo, Optional Owner As System.Windows.Forms.IWin32Window = Nothing) As NPSSwatchInfo
    txtColorExpression.Text = Color
    txtColorName.Text = Name
    UpdateColor()
    si.DialogResult = MyBase.ShowDialog(Owner)
    si.Color = txtColorExpression.Text
    si.Name = txtColorName.Text
    Return si
  End Function

  Private Sub UpdateColor()
    ' The old icon is kept so it can be disposed after the new one is set, because My.Resources
    ' builds a new Image on each access.
    Dim OldStatusImage As Image = picEvalStatus.Image
    If txtColorExpression.Text.Trim = "" Then
      picEvalStatus.Image = Nothing
      cmdOK.Enabled = False
    Else
      Dim c As Color = mdlColor.ResolveColor(txtColorExpression.Text)
      ' A failed resolve gives the default Color, which compares equal to Nothing; on failure the
      ' preview keeps its last valid color.
      If Not c = Nothing Then
        'no error
        lblColor.BackColor = c
        picEvalStatus.Image = My.Resources.OK
        cmdOK.Enabled = True
      Else
        'error
        picEvalStatus.Image = My.Resources.Critical
        cmdOK.Enabled = False
      End If
    End If
    If OldStatusImage IsNot Nothing Then OldStatusImage.Dispose()
    picEvalStatus.Refresh()

    ' The readouts follow the preview, so after an empty or invalid expression they still show the
    ' last valid color.
    lblR.Text = lblColor.BackColor.R
    lblG.Text = lblColor.BackColor.G
    lblB.Text = lblColor.BackColor.B
  End Sub

  Private Sub frmPaletteNewSwatch_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
    HybridInstancingNotifyClose(Me)
  End Sub

  Private Sub frmPaletteNewSwatch_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    mdlStartup.HybridInstancingInitializeForm(Me, False)
  End Sub

  Private Sub optColorFormat_CheckedChanged(sender As Object, e As EventArgs)
  End Sub

  Private Sub Panel2_Paint(sender As Object, e As PaintEventArgs) Handles Panel2.Paint
    mdlSkin.DrawPanelGradient(sender, e.Graphics, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
  End Sub

  Private Sub lblColor_Click(sender As Object, e As EventArgs) Handles lblColor.Click
    Try
      ' The picker starts from the typed expression; if it throws, the expression is left
      ' unchanged.
      txtColorExpression.Text = mdlColorPicker.ShowColorDialog(txtColorExpression.Text, Me, NPSColorDialogType.Default, False, True, mdlColor.NPSColorMode.TrueColor, Nothing, False)
      UpdateColor()
    Catch ex As Exception

    End Try
  End Sub

  Private Sub mnuCColorPicker_Click(sender As Object, e As EventArgs) Handles _
                                                                mnuCColorPickerNPS.Click, _
                                                                mnuCColorPickerSystem.Click, _
                                                                mnuCColorPickerQuickEval.Click

    Dim Which As NPSColorDialogType
    ' The three menu items share this handler and are told apart by name.
    Select Case DirectCast(sender, ToolStripMenuItem).Name
      Case mnuCColorPickerNPS.Name
        Which = NPSColorDialogType.NPS
      Case mnuCColorPickerSystem.Name
        Which = NPSColorDialogType.System
      Case mnuCColorPickerQuickEval.Name
        Which = NPSColorDialogType.QuickEval
    End Select
    ' The pick goes into the expression, which UpdateColor (via TextChanged) shows on the swatch.
    txtColorExpression.Text = ConvertColor(mdlColorPicker.ShowColorDialog(lblColor.BackColor, Me, Which, True, mdlColor.NPSColorMode.TrueColor, Nothing, False), NPSColorFormat.Smart)
    UpdateColor()
  End Sub

  Private Sub txtColorExpression_TextChanged(sender As Object, e As EventArgs) Handles txtColorExpression.TextChanged
    UpdateColor()
  End Sub

  Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

  End Sub
End Class
