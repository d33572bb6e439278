''' <summary>
''' Modal dialog that collects a new canvas or selection size, an anchor alignment and a fill color
''' for a bitmap, and returns them in an NPSImageResizeArgs. ShowDialog seeds the controls from the
''' bitmap and saved settings, shows the form, then turns the boxes' values back into a width and
''' height; FormClosed writes the choices back to settings for the next call. The width and height
''' boxes hold pixels or percent, and either sizes or changes from the original size when the
''' relative box is checked. The unit, relative and constrain handlers convert the values in place
''' whenever a mode changes, and the IsLoading, WidthInc and HeightInc flags stop them from reacting
''' to the dialog's own updates.
''' </summary>
Public Class frmResizeCanvas
    ''' <summary>
    ''' Result object shared by ShowDialog and the handlers; its Width and Height hold the original
    ''' bitmap size while the dialog is open and are replaced with the chosen size only after it
    ''' closes.
    ''' </summary>
    Private resizeargs As NPSImageResizeArgs
    ''' <summary>
    ''' True from the start of ShowDialog until Load runs inside MyBase.ShowDialog, so the
    ''' value-changed handlers skip their recalculations while the controls are being seeded.
    ''' </summary>
    Private IsLoading As Boolean
    ''' <summary>
    ''' Reentrancy guards: one is set while code writes a box, so the other box's ValueChanged
    ''' handler does not write back in turn.
    ''' </summary>
    Private WidthInc As Boolean, HeightInc As Boolean
    ''' <summary>
    ''' Original bitmap size, used as the fixed aspect ratio for constrained pixel edits.
    ''' </summary>
    Private ConstrX As Integer, ConstrY As Integer
    ''' <summary>
    ''' Accumulated form scale, used to size the alignment arrow images; Shadows hides an inherited
    ''' member of the same name.
    ''' </summary>
    Private Shadows FormScaleFactor As New SizeF(1, 1)

    ''' <summary>
    ''' Multiplies instead of replacing, because ScaleControl can run more than once; e.g. 1.25 then
    ''' 1.2 gives 1.5.
    ''' </summary>
    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    ''' <summary>
    ''' The bitmap supplies the original size; owner, when given, is cast to frmPaint for the
    ''' background fill choice. The result is filled in whatever the DialogResult, so callers need
    ''' to check it.
    ''' </summary>
    Public Overloads Function ShowDialog(bm As Bitmap, Optional owner As IWin32Window = Nothing, Optional IsSelection As Boolean = False) As NPSImageResizeArgs
        IsLoading = True
        resizeargs = New NPSImageResizeArgs()
        resizeargs.Width = bm.Width
        resizeargs.Height = bm.Height
        ConstrX = resizeargs.Width
        ConstrY = resizeargs.Height
        ' Restores the options last written by FormClosed.
        chkConstrainProportions.Checked = NPSSettings.ReadSettingBool("ImageResize", "CanvasConstrainProportions", "False")
        chkRelative.Checked = NPSSettings.ReadSettingBool("ImageResize", "CanvasRelative", False)
        cboSizeUnits.SelectedIndex = NPSSettings.ReadSettingInt("ImageResize", "CanvasUnits", 0)
        cboFillWith.SelectedIndex = NPSSettings.ReadSettingInt("ImageResize", "CanvasFill", "0")
        Dim al As ContentAlignment = NPSSettings.ReadSetting("ImageResize.CanvasAlignment", ContentAlignment.TopLeft)
        ' In relative mode the boxes hold changes, so the minimum lets the final size shrink to 1
        ' pixel, e.g. width 800 allows -799, or to 0.1 percent.
        If chkRelative.Checked Then
            If cboSizeUnits.SelectedIndex = 0 Then  'pixels
                txtWidth.Minimum = -resizeargs.Width + 1
                txtHeight.Minimum = -resizeargs.Height + 1
            ElseIf cboSizeUnits.SelectedIndex = 1 Then  'percent
                txtWidth.Minimum = -99.9@
                txtHeight.Minimum = -99.9@
            End If
        Else
            txtWidth.Minimum = 1
            txtHeight.Minimum = 1
        End If
        ' The starting value matches the original size, as its pixels or 100 percent, and is
        ' replaced by a change of zero in relative mode.
        If cboSizeUnits.SelectedIndex = 0 Then  'pixels
            txtWidth.Value = resizeargs.Width
            txtHeight.Value = resizeargs.Height
        ElseIf cboSizeUnits.SelectedIndex = 1 Then  'percent
            txtWidth.Value = 100
            txtHeight.Value = 100
        End If
        If chkRelative.Checked Then
            txtWidth.Value = 0
            txtHeight.Value = 0
        End If
        ' Sets a default anchor in case the saved value matches no case below; checking a button
        ' raises btn_CheckedChanged, which records the alignment and draws the arrows.
        btnTopLeft.Checked = True
        Select Case al
            Case ContentAlignment.TopLeft
                btnTopLeft.Checked = True
            Case ContentAlignment.TopCenter
                btnTopCenter.Checked = True
            Case ContentAlignment.TopRight
                btnTopRight.Checked = True
            Case ContentAlignment.MiddleLeft
                btnMiddleLeft.Checked = True
            Case ContentAlignment.MiddleCenter
                btnMiddleCenter.Checked = True
            Case ContentAlignment.MiddleRight
                btnMiddleRight.Checked = True
            Case ContentAlignment.BottomLeft
                btnBottomLeft.Checked = True
            Case ContentAlignment.BottomCenter
                btnBottomCenter.Checked = True
            Case ContentAlignment.BottomRight
                btnBottomRight.Checked = True
        End Select
        ' For a selection the fill is forced to the first entry, which gives a transparent fill
        ' below, and that entry and the title are relabelled.
        If IsSelection Then  'modify options for selection use
            lblFillWith.Enabled = False
            cboFillWith.Enabled = False
            cboFillWith.SelectedIndex = 0
            cboFillWith.Items(0) = "Selection Mask"
            lblTitle.Text = Replace(lblTitle.Text, "canvas", "selection")
        End If
        ' Blocks until the dialog closes; Load runs inside this call and clears IsLoading.
        resizeargs.DialogResult = MyBase.ShowDialog(owner)
        ' Turns relative changes back into absolute values by adding the original size or 100
        ' percent; e.g. width 800 with a change of 200 pixels gives 1000, and a change of -25
        ' percent gives 75.
        Dim xModifier As Single, yModifier As Single
        If chkRelative.Checked Then
            If cboSizeUnits.SelectedIndex = 0 Then  'pixels
                xModifier += resizeargs.Width
                yModifier += resizeargs.Height
            ElseIf cboSizeUnits.SelectedIndex = 1 Then  'percent
                xModifier += 100.0!
                yModifier += 100.0!
            End If
        End If
        resizeargs.Width = CType(txtWidth.Value, Single) + xModifier
        resizeargs.Height = CType(txtHeight.Value, Single) + yModifier
        ' Units is the combo index, 0 for pixels and 1 for percent, so in percent mode Width and
        ' Height are returned as percentages, not pixels.
        resizeargs.Units = cboSizeUnits.SelectedIndex
        ' Fill index 0 is transparent, 1 is the owner canvas's background color or white without
        ' an owner, and 2 is white.
        Select Case cboFillWith.SelectedIndex
            Case 0
                resizeargs.FillColor = Color.Transparent
            Case 1
                If owner IsNot Nothing Then
                    resizeargs.FillColor = CType(owner, frmPaint).Canvas.PaintBackgroundColor
                Else
                    resizeargs.FillColor = Color.White
                End If
            Case 2
                resizeargs.FillColor = Color.White
        End Select
        Return resizeargs
    End Function

    Private Sub frmResizeCanvas_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' IsLoading is cleared last so skinning and setup do not trigger the recalculation
        ' handlers.
        HybridInstancingInitializeForm(Me, False)
        SetSkinColors()
        SetSkinnedButtonsRecursive(Me)
        IsLoading = False
    End Sub

    Public Sub SetSkinColors()
        'set theme colors and whatnot
        pnlControls.BackColor = SkinColorTable.DialogControls
        PanelBottomBorder.BackColor = SkinColorTable.PanelBorder
    End Sub

    Private Sub frmResizeCanvas_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Saves the current options under the ImageResize section so the next ShowDialog starts
        ' with them.
        NPSSettings.WriteSetting("ImageResize", "CanvasUnits", cboSizeUnits.SelectedIndex)
        NPSSettings.WriteSetting("ImageResize", "CanvasConstrainProportions", chkConstrainProportions.Checked)
        NPSSettings.WriteSetting("ImageResize", "CanvasFill", cboFillWith.SelectedIndex)
        NPSSettings.WriteSetting("ImageResize", "CanvasAlignment", resizeargs.Alignment)
        NPSSettings.WriteSetting("ImageResize", "CanvasRelative", chkRelative.Checked)
        HybridInstancingNotifyClose(Me)
    End Sub

    Private Sub pnlDialogBody_Paint(sender As Object, e As PaintEventArgs) Handles pnlDialogBody.Paint
        DrawPanelGradient(DirectCast(sender, Panel), e.Graphics, Drawing2D.LinearGradientMode.Vertical)
    End Sub

    Private Sub txtHeight_GotFocus(sender As Object, e As EventArgs) Handles txtHeight.GotFocus
        ' Selects the digits so typing replaces the value instead of inserting into it.
        txtHeight.Select(0, txtHeight.Value.ToString().Length)
    End Sub

    Private Sub txtWidth_GotFocus(sender As Object, e As EventArgs) Handles txtWidth.GotFocus
        txtWidth.Select(0, txtWidth.Value.ToString().Length)
    End Sub

    ''' <summary>
    ''' Also handles KeyUp so the height follows while the user types. With the constraint on, pixel
    ''' height is ConstrY / ConstrX × width, rounded by CInt and clamped to the box's range; e.g.
    ''' 800×600 with width 400 gives 300. In percent mode both boxes take the same value.
    ''' </summary>
    Private Sub txtWidth_ValueChanged(sender As Object, e As EventArgs) Handles txtWidth.ValueChanged, txtWidth.KeyUp
        If IsLoading = False AndAlso WidthInc = False AndAlso chkConstrainProportions.Checked Then
            ' Raised before writing the height so txtHeight_ValueChanged returns without writing
            ' the width back.
            HeightInc = True
            If cboSizeUnits.SelectedIndex = 0 Then  '  pixels
                txtHeight.Value = CType(ToBounds(CInt(ConstrY / ConstrX * CType(txtWidth.Value, Double)), CInt(txtHeight.Minimum), CInt(txtHeight.Maximum)), Decimal)
            ElseIf cboSizeUnits.SelectedIndex = 1 Then  ' percent
                txtHeight.Value = txtWidth.Value
            End If
            HeightInc = False
        End If
    End Sub

    ''' <summary>
    ''' Mirror of txtWidth_ValueChanged, computing width as ConstrX / ConstrY × height; e.g. 800×600
    ''' with height 300 gives width 400.
    ''' </summary>
    Private Sub txtHeight_ValueChanged(sender As Object, e As EventArgs) Handles txtHeight.ValueChanged, txtHeight.KeyUp
        If IsLoading = False AndAlso HeightInc = False AndAlso chkConstrainProportions.Checked Then
            WidthInc = True
            If cboSizeUnits.SelectedIndex = 0 Then  '  pixels
                txtWidth.Value = CType(ToBounds(CInt(ConstrX / ConstrY * CType(txtHeight.Value, Double)), CInt(txtWidth.Minimum), CInt(txtWidth.Maximum)), Decimal)
            ElseIf cboSizeUnits.SelectedIndex = 1 Then  ' percent
                txtWidth.Value = txtHeight.Value
            End If
            WidthInc = False
        End If
    End Sub

    ''' <summary>
    ''' Converts both boxes between pixels and percent of the original size; e.g. with width 800,
    ''' 400 pixels becomes 50 percent and 50 percent becomes 400 pixels. Both guards are raised so
    ''' the constrain handlers do not rewrite a box mid-conversion. The second units combo is kept
    ''' on the same index.
    ''' </summary>
    Private Sub cboSizeUnits_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSizeUnits.SelectedIndexChanged
        cboSizeUnits2.SelectedIndex = cboSizeUnits.SelectedIndex
        If IsLoading = False Then
            HeightInc = True
            WidthInc = True
            If cboSizeUnits.SelectedIndex = 0 Then  '  pixels
                If chkRelative.Checked Then
                    ' The minimum is lowered before the value is written, since a value below the
                    ' minimum would be rejected.
                    txtWidth.Minimum = -resizeargs.Width + 1
                    txtHeight.Minimum = -resizeargs.Height + 1
                End If
                ' Math.Max keeps the converted value at or above the current minimum, e.g. 1 pixel
                ' outside relative mode.
                txtWidth.Value = Math.Max(txtWidth.Minimum, CDec(CType(txtWidth.Value / 100@, Single) * resizeargs.Width))
                txtHeight.Value = Math.Max(txtHeight.Minimum, CDec(CType(txtHeight.Value / 100@, Single) * resizeargs.Height))
            ElseIf cboSizeUnits.SelectedIndex = 1 Then  ' percent
                txtWidth.Value = CType(txtWidth.Value, Single) / resizeargs.Width * 100
                txtHeight.Value = CType(txtHeight.Value, Single) / resizeargs.Height * 100
                ' The pixel minimum still in force here already admits the converted change, e.g.
                ' -799 of 800 pixels becomes -99.875 percent, so the percent minimum can be set
                ' afterwards.
                If chkRelative.Checked Then
                    txtWidth.Minimum = -99.9@
                    txtHeight.Minimum = -99.9@
                End If
            End If
            HeightInc = False
            WidthInc = False
        End If
    End Sub

    ''' <summary>
    ''' Constraint and relative mode exclude each other: checking one unchecks and disables the
    ''' other.
    ''' </summary>
    Private Sub chkConstrainProportions_CheckedChanged(sender As Object, e As EventArgs) Handles chkConstrainProportions.CheckedChanged
        If chkConstrainProportions.Checked Then
            chkRelative.Checked = False
            chkRelative.Enabled = False
        Else
            chkRelative.Enabled = True
        End If
        ' Calling the width handler directly reapplies the ratio to the current width, so turning
        ' the constraint on snaps the height to match.
        If IsLoading = False Then
            If chkRelative.Checked Then
                MsgBox("this never happens")
            End If
            ''  reconstrain to height by width and recalc width
            txtWidth_ValueChanged(sender, e)
        End If
    End Sub

    Private Sub pnlControls_Paint(sender As Object, e As PaintEventArgs) Handles pnlControls.Paint
    End Sub

    ''' <summary>
    ''' Switches the boxes between absolute values and changes from the original size, keeping the
    ''' size they describe.
    ''' </summary>
    Private Sub chkRelative_CheckedChanged(sender As Object, e As EventArgs) Handles chkRelative.CheckedChanged
        If chkRelative.Checked Then
            chkConstrainProportions.Checked = False
            chkConstrainProportions.Enabled = False
        Else
            chkConstrainProportions.Enabled = True
        End If
        If IsLoading = False Then
            If chkRelative.Checked Then
                If cboSizeUnits.SelectedIndex = 0 Then  'pixels
                    ' Minimums are lowered first so the negative changes can be written; e.g. 600
                    ' of 800 pixels becomes -200, and 75 percent becomes -25.
                    txtWidth.Minimum = -resizeargs.Width + 1
                    txtHeight.Minimum = -resizeargs.Height + 1
                    txtWidth.Value = CType(txtWidth.Value, Single) - resizeargs.Width
                    txtHeight.Value = CType(txtHeight.Value, Single) - resizeargs.Height
                ElseIf cboSizeUnits.SelectedIndex = 1 Then  'percent
                    txtWidth.Minimum = -99.9@
                    txtHeight.Minimum = -99.9@
                    txtWidth.Value = txtWidth.Value - CType(100, Decimal)
                    txtHeight.Value = txtHeight.Value - CType(100, Decimal)
                End If
            Else
                ' The changes are read before the minimums return to 1, because raising a minimum
                ' above a negative value would clamp it and lose the change.
                Dim xNew As Integer = CInt(txtWidth.Value)
                Dim yNew As Integer = CInt(txtHeight.Value)
                txtWidth.Minimum = 1
                txtHeight.Minimum = 1
                If cboSizeUnits.SelectedIndex = 0 Then  'pixels
                    txtWidth.Value = xNew + resizeargs.Width
                    txtHeight.Value = yNew + resizeargs.Height
                Else
                    txtWidth.Value = xNew + 100
                    txtHeight.Value = yNew + 100
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on every anchor button's Checked change; the sender's Tag is stored as the alignment
    ''' and compared with the ContentAlignment values. The grid then shows arrows pointing from the
    ''' anchor cell into each cell next to it, while the anchor cell and cells not next to it are
    ''' left blank. Arrow images are sized by FormScaleFactor.
    ''' </summary>
    Private Sub btn_CheckedChanged(sender As Object, e As EventArgs) Handles btnTopLeft.CheckedChanged, btnTopCenter.CheckedChanged, btnTopRight.CheckedChanged, btnMiddleLeft.CheckedChanged, btnMiddleCenter.CheckedChanged, btnMiddleRight.CheckedChanged, btnBottomLeft.CheckedChanged, btnBottomCenter.CheckedChanged, btnBottomRight.CheckedChanged
        resizeargs.Alignment = sender.tag
        ' The current images are captured first and disposed only after the new ones are assigned,
        ' so no button is left showing a disposed image.
        Dim oldImages As Image() = {btnTopLeft.Image, btnTopCenter.Image, btnTopRight.Image, btnMiddleLeft.Image, btnMiddleCenter.Image, btnMiddleRight.Image, btnBottomLeft.Image, btnBottomCenter.Image, btnBottomRight.Image}
        Select Case sender.tag
            Case ContentAlignment.TopLeft
                btnTopLeft.Image = Nothing
                btnTopCenter.Image = ResizeImage(My.Resources.arrow_middle_right, FormScaleFactor)
                btnTopRight.Image = Nothing
                btnMiddleLeft.Image = ResizeImage(My.Resources.arrow_bottom_center, FormScaleFactor)
                btnMiddleCenter.Image = ResizeImage(My.Resources.arrow_bottom_right, FormScaleFactor)
                btnMiddleRight.Image = Nothing
                btnBottomLeft.Image = Nothing
                btnBottomCenter.Image = Nothing
                btnBottomRight.Image = Nothing
            Case ContentAlignment.TopCenter
                btnTopLeft.Image = ResizeImage(My.Resources.arrow_middle_left, FormScaleFactor)
                btnTopCenter.Image = Nothing
                btnTopRight.Image = ResizeImage(My.Resources.arrow_middle_right, FormScaleFactor)
                btnMiddleLeft.Image = ResizeImage(My.Resources.arrow_bottom_left, FormScaleFactor)
                btnMiddleCenter.Image = ResizeImage(My.Resources.arrow_bottom_center, FormScaleFactor)
                btnMiddleRight.Image = ResizeImage(My.Resources.arrow_bottom_right, FormScaleFactor)
                btnBottomLeft.Image = Nothing
                btnBottomCenter.Image = Nothing
                btnBottomRight.Image = Nothing
            Case ContentAlignment.TopRight
                btnTopLeft.Image = Nothing
                btnTopCenter.Image = ResizeImage(My.Resources.arrow_middle_left, FormScaleFactor)
                btnTopRight.Image = Nothing
                btnMiddleLeft.Image = Nothing
                btnMiddleCenter.Image = ResizeImage(My.Resources.arrow_bottom_left, FormScaleFactor)
                btnMiddleRight.Image = ResizeImage(My.Resources.arrow_bottom_center, FormScaleFactor)
                btnBottomLeft.Image = Nothing
                btnBottomCenter.Image = Nothing
                btnBottomRight.Image = Nothing
            Case ContentAlignment.MiddleLeft
                btnTopLeft.Image = ResizeImage(My.Resources.arrow_top_center, FormScaleFactor)
                btnTopCenter.Image = ResizeImage(My.Resources.arrow_top_right, FormScaleFactor)
                btnTopRight.Image = Nothing
                btnMiddleLeft.Image = Nothing
                btnMiddleCenter.Image = ResizeImage(My.Resources.arrow_middle_right, FormScaleFactor)
                btnMiddleRight.Image = Nothing
                btnBottomLeft.Image = ResizeImage(My.Resources.arrow_bottom_center, FormScaleFactor)
                btnBottomCenter.Image = ResizeImage(My.Resources.arrow_bottom_right, FormScaleFactor)
                btnBottomRight.Image = Nothing
            Case ContentAlignment.MiddleCenter
                btnTopLeft.Image = ResizeImage(My.Resources.arrow_top_left, FormScaleFactor)
                btnTopCenter.Image = ResizeImage(My.Resources.arrow_top_center, FormScaleFactor)
                btnTopRight.Image = ResizeImage(My.Resources.arrow_top_right, FormScaleFactor)
                btnMiddleLeft.Image = ResizeImage(My.Resources.arrow_middle_left, FormScaleFactor)
                btnMiddleCenter.Image = Nothing
                btnMiddleRight.Image = ResizeImage(My.Resources.arrow_middle_right, FormScaleFactor)
                btnBottomLeft.Image = ResizeImage(My.Resources.arrow_bottom_left, FormScaleFactor)
                btnBottomCenter.Image = ResizeImage(My.Resources.arrow_bottom_center, FormScaleFactor)
                btnBottomRight.Image = ResizeImage(My.Resources.arrow_bottom_right, FormScaleFactor)
            Case ContentAlignment.MiddleRight
                btnTopLeft.Image = Nothing
                btnTopCenter.Image = ResizeImage(My.Resources.arrow_top_left, FormScaleFactor)
                btnTopRight.Image = ResizeImage(My.Resources.arrow_top_center, FormScaleFactor)
                btnMiddleLeft.Image = Nothing
                btnMiddleCenter.Image = ResizeImage(My.Resources.arrow_middle_left, FormScaleFactor)
                btnMiddleRight.Image = Nothing
                btnBottomLeft.Image = Nothing
                btnBottomCenter.Image = ResizeImage(My.Resources.arrow_bottom_left, FormScaleFactor)
                btnBottomRight.Image = ResizeImage(My.Resources.arrow_bottom_center, FormScaleFactor)
            Case ContentAlignment.BottomLeft
                btnTopLeft.Image = Nothing
                btnTopCenter.Image = Nothing
                btnTopRight.Image = Nothing
                btnMiddleLeft.Image = ResizeImage(My.Resources.arrow_top_center, FormScaleFactor)
                btnMiddleCenter.Image = ResizeImage(My.Resources.arrow_top_right, FormScaleFactor)
                btnMiddleRight.Image = Nothing
                btnBottomLeft.Image = Nothing
                btnBottomCenter.Image = ResizeImage(My.Resources.arrow_middle_right, FormScaleFactor)
                btnBottomRight.Image = Nothing
            Case ContentAlignment.BottomCenter
                btnTopLeft.Image = Nothing
                btnTopCenter.Image = Nothing
                btnTopRight.Image = Nothing
                btnMiddleLeft.Image = ResizeImage(My.Resources.arrow_top_left, FormScaleFactor)
                btnMiddleCenter.Image = ResizeImage(My.Resources.arrow_top_center, FormScaleFactor)
                btnMiddleRight.Image = ResizeImage(My.Resources.arrow_top_right, FormScaleFactor)
                btnBottomLeft.Image = ResizeImage(My.Resources.arrow_middle_left, FormScaleFactor)
                btnBottomCenter.Image = Nothing
                btnBottomRight.Image = ResizeImage(My.Resources.arrow_middle_right, FormScaleFactor)
            Case ContentAlignment.BottomRight
                btnTopLeft.Image = Nothing
                btnTopCenter.Image = Nothing
                btnTopRight.Image = Nothing
                btnMiddleLeft.Image = Nothing
                btnMiddleCenter.Image = ResizeImage(My.Resources.arrow_top_left, FormScaleFactor)
                btnMiddleRight.Image = ResizeImage(My.Resources.arrow_top_center, FormScaleFactor)
                btnBottomLeft.Image = Nothing
                btnBottomCenter.Image = ResizeImage(My.Resources.arrow_middle_left, FormScaleFactor)
                btnBottomRight.Image = Nothing
        End Select
        For Each img As Image In oldImages
            If img IsNot Nothing Then img.Dispose()
        Next
    End Sub

End Class
