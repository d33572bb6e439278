' A modal dialog that gathers three corner points, a fit mode, an interpolation mode and a fill
' color for skewing a bitmap, and returns them in an NPSImageSkewArgs. The ShowDialog overload
' seeds the coordinates from the bitmap size and restores saved preferences, shows the form, then
' reads every control back after it closes. While the form is open, each control change calls
' UpdatePreview. That method maps the coordinates onto the picPreviewSource image, skews it,
' scales it by the accumulated form scale factor and swaps it into picSample. IsLoading holds
' previews back until Load has drawn the first one.
Imports System.Drawing.Drawing2D

Public Class frmSkew
    Private skewargs As NPSImageSkewArgs
    Private OrigSize As Size
    Private IsLoading As Boolean = True
    ''' <summary>
    ''' Running product of every factor passed to ScaleControl. For example, scalings of 1.25 and
    ''' then 1.2 give 1.5. The preview is resized by it so it keeps pace with the form's DPI
    ''' scaling.
    ''' </summary>
    Private FormScaleFactor As New SizeF(1, 1)
    Protected Overrides Sub ScaleControl(ByVal factor As System.Drawing.SizeF, ByVal specified As System.Windows.Forms.BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub
    Public Overloads Function ShowDialog(bm As Bitmap, Optional ByVal owner As IWin32Window = Nothing) As NPSImageSkewArgs
        ' Raised before the controls are assigned, so their ValueChanged handlers return early
        ' instead of previewing with a stale OrigSize.
        IsLoading = True
        skewargs = New NPSImageSkewArgs
        skewargs.TopLeft = New Point(0, 0)
        ' The defaults describe the unskewed image. A 640x480 bitmap gives top-left (0,0),
        ' top-right (640,0) and bottom-left (0,480).
        skewargs.TopRight = New Point(bm.Width, 0)
        skewargs.BottomLeft = New Point(0, bm.Height)
        OrigSize = bm.Size
        txtTopLeftX.Value = 0
        txtTopLeftY.Value = 0
        txtTopRightX.Value = bm.Width
        txtTopRightY.Value = 0
        txtBottomLeftX.Value = 0
        txtBottomLeftY.Value = bm.Height
        chkGrow.Checked = NPSSettings.ReadSettingBool("ImageSkew", "AutoSize", True)
        cboFillWith.SelectedIndex = NPSSettings.ReadSettingInt("ImageSkew", "CanvasFill", 0)
        ' The saved interpolation index is applied only when the combo is enabled. Otherwise its
        ' current selection is kept.
        If cboInterpolationMode.Enabled Then
            cboInterpolationMode.SelectedIndex = NPSSettings.ReadSettingInt("ImageSkew", "InterpolationMode", 2)
        End If
        ' Blocks until the form closes. The coordinates below are read back whatever the result,
        ' so callers must check DialogResult before using them.
        skewargs.DialogResult = MyBase.ShowDialog(owner)
        skewargs.TopLeft = New Point(Convert.ToInt32(txtTopLeftX.Value), Convert.ToInt32(txtTopLeftY.Value))
        skewargs.TopRight = New Point(Convert.ToInt32(txtTopRightX.Value), Convert.ToInt32(txtTopRightY.Value))
        skewargs.BottomLeft = New Point(Convert.ToInt32(txtBottomLeftX.Value), Convert.ToInt32(txtBottomLeftY.Value))


        skewargs.ResizeMode = IIf(chkGrow.Checked, NPSResizeMode.Canvas, NPSResizeMode.ImageOnly)
        ' Same index order as GetInterpolationMode. Any other index, such as -1 for no selection,
        ' leaves InterpolationMode unset.
        Select Case cboInterpolationMode.SelectedIndex
            Case 0
                skewargs.InterpolationMode = InterpolationMode.NearestNeighbor
            Case 1
                skewargs.InterpolationMode = InterpolationMode.Bilinear
            Case 2
                skewargs.InterpolationMode = InterpolationMode.Bicubic
            Case 3
                skewargs.InterpolationMode = InterpolationMode.HighQualityBilinear
            Case 4
                skewargs.InterpolationMode = InterpolationMode.HighQualityBicubic
            Case 5
                skewargs.InterpolationMode = InterpolationMode.High
        End Select

        Select Case cboFillWith.SelectedIndex
            Case 0
                skewargs.FillColor = Color.Transparent
            Case 1
                ' A non-null owner is cast to frmPaint, so passing any other form type raises
                ' InvalidCastException.
                If owner IsNot Nothing Then
                    skewargs.FillColor = CType(owner, frmPaint).Canvas.PaintBackgroundColor
                Else
                    skewargs.FillColor = Color.White
                End If
            Case 2
                skewargs.FillColor = Color.White
        End Select
        Return skewargs
    End Function
    Private Sub frmSkew_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HybridInstancingInitializeForm(Me, False)
        SetSkinColors()
        SetSkinnedButtonsRecursive(Me)
        picSample.BackgroundImage = My.Resources.transparency_back
        ' Force is required because IsLoading is still True here. It is cleared only after this
        ' first render.
        UpdatePreview(True)
        IsLoading = False
    End Sub
    Private Sub UpdatePreview(Optional ByVal Force As Boolean = False)
        If IsLoading = False Or Force = True Then
            If picPreviewSource Is Nothing = False Then

                ' Each point is scaled from the original bitmap size to the preview image size.
                ' For example, X = 320 on a 640-wide bitmap with a 200-wide preview gives 100.
                ' Convert.ToInt32 rounds the Decimal result to the nearest integer.
                Dim p0 As New Point(Convert.ToInt32((txtTopLeftX.Value / OrigSize.Width) * picPreviewSource.Image.Width), Convert.ToInt32((txtTopLeftY.Value / OrigSize.Height) * picPreviewSource.Image.Height))
                Dim p1 As New Point(Convert.ToInt32((txtTopRightX.Value / OrigSize.Width) * picPreviewSource.Image.Width), Convert.ToInt32((txtTopRightY.Value / OrigSize.Height) * picPreviewSource.Image.Height))
                Dim p2 As New Point(Convert.ToInt32((txtBottomLeftX.Value / OrigSize.Width) * picPreviewSource.Image.Width), Convert.ToInt32((txtBottomLeftY.Value / OrigSize.Height) * picPreviewSource.Image.Height))
                ' The preview always fills with Transparent, so the cboFillWith choice doesn't
                ' change the preview's fill.
                Dim skewed As Image = SkewImage(picPreviewSource.Image, p0, p1, p2, Color.Transparent, IIf(chkGrow.Checked, NPSResizeMode.Canvas, NPSResizeMode.ImageOnly), GetInterpolationMode(cboInterpolationMode.SelectedIndex))
                ' The previous image is kept aside and disposed only after picSample has been
                ' given its replacement.
                Dim oldImage As Image = picSample.Image
                picSample.Image = ResizeImage(skewed, FormScaleFactor)
                skewed.Dispose()
                If oldImage IsNot Nothing Then oldImage.Dispose()
                picSample.Refresh()
            End If

        End If
    End Sub
    ''' <summary>
    ''' An index outside 0 to 5 falls through with no Return. That yields the enum's zero value,
    ''' InterpolationMode.Default.
    ''' </summary>
    Private Function GetInterpolationMode(ByVal index As Integer) As Drawing2D.InterpolationMode
        Select Case index
            Case 0
                Return InterpolationMode.NearestNeighbor
            Case 1
                Return InterpolationMode.Bilinear
            Case 2
                Return InterpolationMode.Bicubic
            Case 3
                Return InterpolationMode.HighQualityBilinear
            Case 4
                Return InterpolationMode.HighQualityBicubic
            Case 5
                Return InterpolationMode.High
        End Select
    End Function
    Sub SetSkinColors()
        pnlControls.BackColor = SkinColorTable.DialogControls
        PanelBottomBorder.BackColor = SkinColorTable.PanelBorder
    End Sub
    Private Sub frmSkew_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Preferences are saved only on OK. Cancelling leaves the stored settings untouched.
        If DialogResult = Windows.Forms.DialogResult.OK Then
            NPSSettings.WriteSetting("ImageSkew", "AutoSize", chkGrow.Checked)
            If cboInterpolationMode.Enabled Then
                NPSSettings.WriteSetting("ImageSkew", "InterpolationMode", cboInterpolationMode.SelectedIndex)
            End If
            NPSSettings.WriteSetting("ImageSkew", "CanvasFill", cboFillWith.SelectedIndex)
        End If
        ' Runs on every close, whatever the result.
        HybridInstancingNotifyClose(Me)
    End Sub
#Region ""
    Private Sub pnlDialogBody_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlDialogBody.Paint
        DrawPanelGradient(DirectCast(sender, Panel), e.Graphics, LinearGradientMode.Vertical)
    End Sub

    Private Sub txtCoord_GotFocus(sender As Object, e As EventArgs) Handles txtTopLeftX.GotFocus, txtTopRightX.GotFocus, txtTopLeftY.GotFocus, txtTopRightY.GotFocus, txtBottomLeftX.GotFocus, txtBottomLeftY.GotFocus
        If TypeOf sender Is NumericUpDown Then
            ' Selects the value's text so that typing replaces it rather than appending to it.
            DirectCast(sender, NumericUpDown).Select(0, Len(DirectCast(sender, NumericUpDown).Value.ToString))
        End If
    End Sub

    Private Sub txtCoord_ValueChanged(sender As Object, e As EventArgs) Handles txtTopLeftX.ValueChanged, txtTopRightX.ValueChanged, txtTopLeftY.ValueChanged, txtTopRightY.ValueChanged, txtBottomLeftX.ValueChanged, txtBottomLeftY.ValueChanged
        ' Every coordinate edit re-renders the preview once loading is finished.
        UpdatePreview()
    End Sub

#End Region

    Private Sub pnlControls_Paint(sender As Object, e As PaintEventArgs) Handles pnlControls.Paint

    End Sub

    Private Sub chkGrow_CheckedChanged(sender As Object, e As EventArgs) Handles chkGrow.CheckedChanged
        UpdatePreview()
    End Sub

    Private Sub cboInterpolationMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboInterpolationMode.SelectedIndexChanged
        UpdatePreview()
    End Sub

    Private Sub cboFillWith_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFillWith.SelectedIndexChanged
        ' Re-renders even though the preview's fill color stays Transparent.
        UpdatePreview()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

    End Sub

    Private Sub picSample_Click(sender As Object, e As EventArgs) Handles picSample.Click

    End Sub

    Private Sub picSample_Resize(sender As Object, e As EventArgs) Handles picSample.Resize
        ' Widens the client area to the preview's right edge plus an 8-pixel margin, with a floor
        ' of 495. For example, Left 12 and Width 600 give 620. The height is unchanged.
        Dim NewClientWidth As Integer = Max(picSample.Width + picSample.Left + 8, 495)
        ClientSize = New Size(NewClientWidth, ClientSize.Height)
    End Sub
End Class
