''' <summary>
''' A modal dialog that gathers settings for rotating an image and returns them as an
''' NPSImageRotateArgs. ShowDialog restores the last-used angle, direction, auto-size, fill and
''' interpolation choices from NPSSettings. It then shows the form and turns the control states into
''' the returned arguments once the form closes. While the dialog is open, each control change
''' redraws a rotated preview of picPreviewSource into picSample. The IsLoading flag holds back
''' previews until Load has finished. When the dialog closes with OK, FormClosed writes the chosen
''' settings back so the next ShowDialog starts from them.
''' </summary>
Public Class frmRotateCustom

    ''' <summary>
    ''' Created fresh on each ShowDialog call and returned to the caller, so no result from an
    ''' earlier call carries over.
    ''' </summary>
    Private rotateargs As NPSImageRotateArgs
    ''' <summary>
    ''' Starts True so that setting control values in ShowDialog does not fire previews from the
    ''' change handlers; Load clears it after its own forced preview.
    ''' </summary>
    Private IsLoading As Boolean = True
    ''' <summary>
    ''' Running product of every scale factor passed to ScaleControl, used to enlarge the preview
    ''' image to match the form's scaling.
    ''' </summary>
    Private FormScaleFactor As New SizeF(1.0F, 1.0F)

    Protected Overrides Sub ScaleControl(ByVal factor As System.Drawing.SizeF, ByVal specified As System.Windows.Forms.BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        ' Multiplied rather than replaced because scaling can happen more than once; factors of
        ' 1.25 and then 1.2 give 1.5.
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    ''' <summary>
    ''' A non-Nothing owner must be a frmPaint, because choosing fill option 1 casts it to read the
    ''' canvas background colour.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal bm As System.Drawing.Bitmap, Optional ByVal owner As System.Windows.Forms.IWin32Window = Nothing, Optional ByVal IsSelection As Boolean = False) As NPSImageRotateArgs
        Me.IsLoading = True

        rotateargs = New NPSImageRotateArgs
        rotateargs.Angle = 0
        Me.txtAngle.Value = NPSSettings.ReadSettingInt("ImageRotate", "Angle", 0)

        ' Stored 0 means clockwise and 1 counterclockwise; any other value leaves the radio
        ' buttons as designed.
        Select Case NPSSettings.ReadSettingInt("ImageRotate", "Direction", 0)
            Case 0
                Me.optClockwise.Checked = True
            Case 1
                Me.optCounterclockwise.Checked = True
        End Select

        Me.chkGrow.Checked = NPSSettings.ReadSettingBool("ImageRotate", "AutoSize", True)
        Me.cboFillWith.SelectedIndex = NPSSettings.ReadSettingInt("ImageRotate", "CanvasFill", 0)
        ' The interpolation setting is read only when the combo is enabled, and it defaults to
        ' index 2, Bicubic.
        If Me.cboInterpolationMode.Enabled Then Me.cboInterpolationMode.SelectedIndex = NPSSettings.ReadSettingInt("ImageRotate", "InterpolationMode", 2)

        ' For a selection, the fill is locked to index 0, that item is relabelled, and the
        ' auto-size text refers to the selection instead of the canvas.
        If IsSelection = True Then
            Me.lblFillWith.Enabled = False
            Me.cboFillWith.Enabled = False
            Me.cboFillWith.SelectedIndex = 0
            Me.cboFillWith.Items(0) = "Selection Mask"
            Me.chkGrow.Text = Replace(Me.chkGrow.Text, "canvas", "selection")
        End If

        ' Blocks until the form closes, and the controls are read afterwards whatever the result,
        ' so callers must check DialogResult before using the other fields.
        rotateargs.DialogResult = MyBase.ShowDialog(owner)
        rotateargs.Angle = Convert.ToDouble(Me.txtAngle.Value)
        ' A counterclockwise choice is returned as a negative angle; 30 degrees counterclockwise
        ' becomes -30.
        If Me.optCounterclockwise.Checked = True Then rotateargs.Angle = -rotateargs.Angle
        rotateargs.ResizeMode = IIf(Me.chkGrow.Checked = True, NPSResizeMode.AutomaticEnlarge, NPSResizeMode.Crop)
        ' Same index-to-mode mapping as GetInterpolationMode; an index outside 0 to 5 leaves the
        ' field at its default.
        Select Case Me.cboInterpolationMode.SelectedIndex
            Case 0
                rotateargs.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            Case 1
                rotateargs.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
            Case 2
                rotateargs.InterpolationMode = Drawing2D.InterpolationMode.Bicubic
            Case 3
                rotateargs.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
            Case 4
                rotateargs.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            Case 5
                rotateargs.InterpolationMode = Drawing2D.InterpolationMode.High
        End Select

        ' Index 0 is transparent, 1 is the owner canvas background, and 2 is white.
        Select Case Me.cboFillWith.SelectedIndex
            Case 0
                rotateargs.FillColor = Color.Transparent
            Case 1
                If owner IsNot Nothing Then
                    rotateargs.FillColor = CType(owner, frmPaint).Canvas.PaintBackgroundColor
                Else
                    rotateargs.FillColor = Color.White
                End If
            Case 2
                rotateargs.FillColor = Color.White
        End Select

        Return rotateargs
    End Function

    Private Sub frmRotateCustom_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        mdlStartup.HybridInstancingInitializeForm(Me, False)
        SetSkinColors()
        mdlUI.SetSkinnedButtonsRecursive(Me)
        Me.picSample.BackgroundImage = My.Resources.transparency_back
        ' Forced because IsLoading is still True at this point, which would otherwise suppress the
        ' first preview.
        Me.UpdatePreview(True)
        Me.IsLoading = False
    End Sub

    ''' <summary>
    ''' Rotates the source preview image with the current direction, auto-size and interpolation,
    ''' always filling with transparent, then scales it by FormScaleFactor into picSample.
    ''' </summary>
    Private Sub UpdatePreview(Optional ByVal Force As Boolean = False)
        If Me.IsLoading = False Or Force = True Then
            If Me.picPreviewSource IsNot Nothing Then
                Dim rotated = RotateImage(Me.picPreviewSource.Image, CType(IIf(Me.optClockwise.Checked = True, Me.txtAngle.Value, -Me.txtAngle.Value), Double), Color.Transparent, IIf(Me.chkGrow.Checked = True, NPSResizeMode.AutomaticEnlarge, NPSResizeMode.Crop), GetInterpolationMode(Me.cboInterpolationMode.SelectedIndex))
                ' The old image is kept and disposed only after picSample holds the new one, so
                ' the box never shows a disposed image; the unscaled rotated copy is disposed too.
                Dim oldImage As Image = Me.picSample.Image
                Me.picSample.Image = ResizeImage(rotated, FormScaleFactor)
                If rotated IsNot Nothing Then rotated.Dispose()
                If oldImage IsNot Nothing Then oldImage.Dispose()
                Me.picSample.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' An index outside 0 to 5 reaches no Return, so the function yields the enum's zero value,
    ''' InterpolationMode.Default.
    ''' </summary>
    Private Function GetInterpolationMode(ByVal index As Integer) As System.Drawing.Drawing2D.InterpolationMode
        Select Case index
            Case 0
                Return Drawing2D.InterpolationMode.NearestNeighbor
            Case 1
                Return Drawing2D.InterpolationMode.Bilinear
            Case 2
                Return Drawing2D.InterpolationMode.Bicubic
            Case 3
                Return Drawing2D.InterpolationMode.HighQualityBilinear
            Case 4
                Return Drawing2D.InterpolationMode.HighQualityBicubic
            Case 5
                Return Drawing2D.InterpolationMode.High
        End Select
    End Function

    Public Sub SetSkinColors()
        Me.pnlControls.BackColor = SkinColorTable.DialogControls
        Me.PanelBottomBorder.BackColor = SkinColorTable.PanelBorder
    End Sub

    Private Sub frmRotateCustom_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Settings are written only on OK, so a cancelled dialog leaves the previous values for
        ' the next ShowDialog.
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            NPSSettings.WriteSetting("ImageRotate", "Angle", Me.txtAngle.Value)
            NPSSettings.WriteSetting("ImageRotate", "AutoSize", Me.chkGrow.Checked)
            If Me.cboInterpolationMode.Enabled Then NPSSettings.WriteSetting("ImageRotate", "InterpolationMode", Me.cboInterpolationMode.SelectedIndex)
            ' Written as 1 or 0 to match the Select Case that reads Direction in ShowDialog.
            NPSSettings.WriteSetting("ImageRotate", "Direction", IIf(Me.optCounterclockwise.Checked = True, 1, 0))
            NPSSettings.WriteSetting("ImageRotate", "CanvasFill", Me.cboFillWith.SelectedIndex)
        End If

        HybridInstancingNotifyClose(Me)
    End Sub

    Private Sub pnlDialogBody_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlDialogBody.Paint
        DrawPanelGradient(CType(sender, Panel), e.Graphics, Drawing2D.LinearGradientMode.Vertical)
    End Sub

    Private Sub txtAngle_GotFocus(sender As System.Object, e As System.EventArgs) Handles txtAngle.GotFocus
        ' Selects the whole displayed value on focus, so typing replaces it instead of adding to
        ' it.
        Me.txtAngle.Select(0, Len(Me.txtAngle.Value.ToString))
    End Sub

    ''' <summary>
    ''' Each control handler below just asks for a preview; during loading they do nothing because
    ''' IsLoading is still set.
    ''' </summary>
    Private Sub txtAngle_ValueChanged(sender As System.Object, e As System.EventArgs) Handles txtAngle.ValueChanged
        UpdatePreview()
    End Sub

    Private Sub pnlControls_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlControls.Paint

    End Sub

    Private Sub optClockwise_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optClockwise.CheckedChanged
        UpdatePreview()
    End Sub

    Private Sub optCounterclockwise_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optCounterclockwise.CheckedChanged
        UpdatePreview()
    End Sub

    Private Sub chkGrow_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkGrow.CheckedChanged
        UpdatePreview()
    End Sub

    Private Sub cboInterpolationMode_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboInterpolationMode.SelectedIndexChanged
        UpdatePreview()
    End Sub

    ''' <summary>
    ''' Redraws the preview, although the preview always uses a transparent fill whatever is
    ''' selected here.
    ''' </summary>
    Private Sub cboFillWith_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboFillWith.SelectedIndexChanged
        UpdatePreview()
    End Sub

    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click

    End Sub
End Class
