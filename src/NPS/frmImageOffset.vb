''' <summary>
''' A dialog that asks for an X/Y image offset in pixels, percent of the image size or degrees, and
''' returns it converted to whole pixels. ShowDialog records the bitmap size, restores the last
''' units and values from settings and shows the form modally. While it is open, changing the unit
''' converts the current values in place, using cboSizeUnits2 to remember the previous unit, and
''' then resets the spin ranges. IsLoading stops that conversion while settings are restored, and
''' FormClosed saves the values in their chosen unit for next time.
''' </summary>
Public Class frmImageOffset
    Private offsetargs As NPSImageOffsetArgs
    Private IsLoading As Boolean
    Private IsIncrementing As Boolean
    Private pix_width As Integer
    Private pix_height As Integer

    ''' <summary>
    ''' The offsets are filled in whatever DialogResult comes back. For example, 90 degrees on a
    ''' 1000 pixel wide bitmap gives 90 / 360 * 1000 = 250 pixels, and 25 percent of an 800 pixel
    ''' height gives 200.
    ''' </summary>
    Public Function ShowDialog(bm As Bitmap, Optional owner As IWin32Window = Nothing) As NPSImageOffsetArgs
        IsLoading = True
        offsetargs = New NPSImageOffsetArgs
        offsetargs.OffsetX = 0
        offsetargs.OffsetY = 0
        ' The size must be stored before the unit index is set, because the change handler uses it
        ' for AdjustMinMax.
        pix_width = bm.Width
        pix_height = bm.Height
        Try
            cboSizeUnits.SelectedIndex = mdlSettings.NPSSettings.ReadSettingInt("ImageOffset", "Units", 0)
            cboSizeUnits2.SelectedIndex = cboSizeUnits.SelectedIndex
            ' The stored value is clamped to the control's current range because a NumericUpDown
            ' throws when Value falls outside Minimum and Maximum.
            txtOffsetX.Value = Math.Min(txtOffsetX.Maximum, Math.Max(txtOffsetX.Minimum, CDec(NPSSettings.ReadSettingInt("ImageOffset", "X", 0))))
            txtOffsetY.Value = Math.Min(txtOffsetY.Maximum, Math.Max(txtOffsetY.Minimum, CDec(NPSSettings.ReadSettingInt("ImageOffset", "Y", 0))))
        Catch ex As Exception
            ' If a stored index or value is rejected, the dialog falls back to pixels.
            cboSizeUnits.SelectedIndex = 0
        End Try
        ' This blocks until the form closes. Load clears IsLoading and FormClosed saves the
        ' settings.
        offsetargs.DialogResult = MyBase.ShowDialog(owner)

        ' CInt rounds to the nearest integer, with halves going to the even number.
        If cboSizeUnits.SelectedIndex = 0 Then
            offsetargs.OffsetX = CInt(txtOffsetX.Value)
            offsetargs.OffsetY = CInt(txtOffsetY.Value)
        ElseIf cboSizeUnits.SelectedIndex = 1 Then
            offsetargs.OffsetX = CInt(txtOffsetX.Value / 100 * pix_width)
            offsetargs.OffsetY = CInt(txtOffsetY.Value / 100 * pix_height)
        ElseIf cboSizeUnits.SelectedIndex = 2 Then
            offsetargs.OffsetX = CInt(txtOffsetX.Value / 360 * pix_width)
            offsetargs.OffsetY = CInt(txtOffsetY.Value / 360 * pix_height)
        End If
        Return offsetargs
    End Function

    Private Sub frmImageOffset_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Values are saved in the selected unit, not converted to pixels.
        NPSSettings.WriteSetting("ImageOffset", "X", txtOffsetX.Value)
        NPSSettings.WriteSetting("ImageOffset", "Y", txtOffsetY.Value)
        NPSSettings.WriteSetting("ImageOffset", "Units", cboSizeUnits.SelectedIndex)
    End Sub

    Private Sub frmImageOffset_Load(sender As Object, e As EventArgs) Handles Me.Load
        HybridInstancingInitializeForm(Me, False)
        SetSkinColors()
        SetSkinnedButtonsRecursive(Me)
        ' The window is made exactly as wide as the controls panel.
        ClientSize = New Size(pnlControls.Width, ClientSize.Height)
        IsLoading = False
    End Sub

    Public Sub SetSkinColors()
        pnlControls.BackColor = SkinColorTable.DialogControls
        PanelBottomBorder.BackColor = SkinColorTable.PanelBorder
    End Sub
    Private Sub pnlDialogBody_Paint(sender As Object, e As PaintEventArgs) Handles pnlDialogBody.Paint
        DrawPanelGradient(CType(sender, Panel), e.Graphics, Drawing2D.LinearGradientMode.Vertical)
    End Sub
    Private Sub cboSizeUnits_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSizeUnits.SelectedIndexChanged
        ' Conversion goes from the unit in cboSizeUnits2 (the previous choice) to the new one. It
        ' is skipped while settings are being restored.
        If IsLoading = False Then
            Try
                ' The range is widened first so the converted value can be assigned without
                ' throwing; AdjustMinMax narrows it afterwards.
                txtOffsetX.Maximum = Integer.MaxValue
                txtOffsetX.Minimum = Integer.MinValue
                txtOffsetY.Maximum = Integer.MaxValue
                txtOffsetY.Minimum = Integer.MinValue
                If cboSizeUnits.SelectedIndex = 0 Then
                    If cboSizeUnits2.SelectedIndex = 1 Then
                        'Percents to Pixel
                        txtOffsetX.Value = txtOffsetX.Value / 100 * pix_width
                        txtOffsetY.Value = txtOffsetY.Value / 100 * pix_height
                    ElseIf cboSizeUnits2.SelectedIndex = 2 Then
                        'Degrees to Pixel
                        txtOffsetX.Value = txtOffsetX.Value / 360 * pix_width
                        txtOffsetY.Value = txtOffsetY.Value / 360 * pix_height
                    Else
                        MsgBox("error happen")
                    End If
                ElseIf cboSizeUnits.SelectedIndex = 1 Then
                    If cboSizeUnits2.SelectedIndex = 0 Then
                        'Pixel to Percent
                        txtOffsetX.Value = txtOffsetX.Value / pix_width * 100
                        txtOffsetY.Value = txtOffsetY.Value / pix_height * 100
                    ElseIf cboSizeUnits2.SelectedIndex = 2 Then
                        'degrees to percent
                        txtOffsetX.Value = txtOffsetX.Value / 360 * 100
                        txtOffsetY.Value = txtOffsetY.Value / 360 * 100
                    Else
                        MsgBox("error happen2")
                    End If

                ElseIf cboSizeUnits.SelectedIndex = 2 Then
                    If cboSizeUnits2.SelectedIndex = 0 Then
                        'Pixel to degrees
                        txtOffsetX.Value = txtOffsetX.Value / pix_width * 360
                        txtOffsetY.Value = txtOffsetY.Value / pix_height * 360
                    ElseIf cboSizeUnits2.SelectedIndex = 1 Then
                        'Percent to degrees
                        txtOffsetX.Value = txtOffsetX.Value / 100 * 360
                        txtOffsetY.Value = txtOffsetY.Value / 100 * 360
                    Else
                        MsgBox("error happen3")
                    End If
                Else
                    MsgBox("error happen4")
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
        ' This runs during loading too, so the ranges follow the restored unit. A NumericUpDown
        ' pulls Value inside a new range.
        AdjustMinMax()
        ' The new unit is recorded as the previous one for the next change.
        cboSizeUnits2.SelectedIndex = cboSizeUnits.SelectedIndex
    End Sub
    ''' <summary>
    ''' The limits are plus or minus the image size for pixels, 100 for percent and 360 for degrees.
    ''' Any other index leaves the ranges unchanged.
    ''' </summary>
    Private Sub AdjustMinMax()
        If cboSizeUnits.SelectedIndex = 0 Then
            txtOffsetX.Minimum = -pix_width
            txtOffsetX.Maximum = pix_width
            txtOffsetY.Minimum = -pix_height
            txtOffsetY.Maximum = pix_height
        ElseIf cboSizeUnits.SelectedIndex = 1 Then
            txtOffsetX.Minimum = -100
            txtOffsetX.Maximum = 100
            txtOffsetY.Minimum = -100
            txtOffsetY.Maximum = 100
        ElseIf cboSizeUnits.SelectedIndex = 2 Then
            txtOffsetX.Minimum = -360
            txtOffsetX.Maximum = 360
            txtOffsetY.Minimum = -360
            txtOffsetY.Maximum = 360
        End If
    End Sub
End Class
