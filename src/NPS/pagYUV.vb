Public Class pagYUV
    Implements IColorPicker

#Region "Fields"

    ' Window
    Private YUVIsDown As Boolean ' Window should ignore color select events when mouse is not down
    Private YUVDynamic As Boolean ' If True, color sliders are dynamic to the main color
    Private YUVIsInc As Boolean ' If True, special slider event handler should be used
    ''' <summary>
    ''' Y, U and V are kept on a full 0 to 255 scale; only the numeric fields use the narrower 16 to
    ''' 235 and 16 to 239 ranges.
    ''' </summary>
    Private YUV_Y As Integer ' Internal pointer to the Y byte - used for incrementation
    Private YUV_U As Integer ' Internal pointer to the U byte - used for incrementation
    Private YUV_V As Integer ' Internal pointer to the V byte - used for incrementation

#End Region

    Private IsUpdating As Boolean ' If True, don't update controls in ColorChangeInternal
    Dim CurColor As Color ' The given color
    Dim FormScaleFactor As New SizeF(1, 1)

    Public Property Host As IColorPickerHost Implements IColorPicker.Host

    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        ' Factors multiply because ScaleControl can run more than once, e.g. 1.25 then 1.2 gives
        ' 1.5, so the 65 pixel buttons in Load become 97.5.
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    Private Sub pagYUV_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Set toolstrip renderers and layout orientation
        tsSYUV.Renderer = NPSProRenderBorderless
        ' Replaces the designer's vertical stack layout before the button sizes are applied.
        tsSYUV.LayoutStyle = ToolStripLayoutStyle.Flow

        ' Add the buttons and the labels after the layout style has been set
        SetToolstripButtonSize(tsSYUV, 65 * FormScaleFactor.Width, 23 * FormScaleFactor.Height)
        SetToolstripFlow(tsSYUV, 1, -1, -1, 1.0F, 1.0F, TriState.UseDefault, TriState.UseDefault, False, False)

        ' Restore values
        If NPSSettings.ReadSettingBool("ColorPicker", "YUV_Dynamic", False) = True Then tsSYUV_Click(tsSYUV_Dynamic, Nothing) ' Set dynamic sliders

        ' Set bitmaps
        picYUV_Y.Image = New Bitmap(picYUV_Y.ClientSize.Width, picYUV_Y.ClientSize.Height)
        picYUV_U.Image = New Bitmap(picYUV_U.ClientSize.Width, picYUV_U.ClientSize.Height)
        picYUV_V.Image = New Bitmap(picYUV_V.ClientSize.Width, picYUV_V.ClientSize.Height)

        SetSkinColors()

        ' Set color
        ColorChangedInternal()
    End Sub
    Private Sub SetSkinColors()
        ' Invert arrows in case of a dark theme
        Dim arrowr As Bitmap
        Dim arrowl As Bitmap

        ' Set indicator arrows
        If IsDarkTheme() Then
            ' Dark themes get inverted copies of the arrow images.
            arrowr = InvertColors(My.Resources.arrowr)
            arrowl = InvertColors(My.Resources.arrowl)
        Else
            arrowr = My.Resources.arrowr
            arrowl = My.Resources.arrowl
        End If

        picYUV_YIndicator1.Image = arrowr
        picYUV_UIndicator1.Image = arrowr
        picYUV_VIndicator1.Image = arrowr
        picYUV_YIndicator2.Image = arrowl
        picYUV_UIndicator2.Image = arrowl
        picYUV_VIndicator2.Image = arrowl
    End Sub

    Private Sub pagYUV_Unload(sender As Object, e As EventArgs) Handles Me.Unload
        ' Saved under the same key that Load reads.
        NPSSettings.WriteSetting("ColorPicker", "YUV_Dynamic", tsSYUV_Dynamic.Checked)
    End Sub

    Public Sub InitializeWithColor(CurColor As Color) Implements IColorPicker.InitializeWithColor
        Me.CurColor = CurColor

        ' Now define internal YUV values 
        ColorSpaces.YUV.RGBtoYUV(CurColor.R, CurColor.G, CurColor.B, YUV_Y, YUV_U, YUV_V)

        ' Set cursors
        picYUV_MouseDown(picYUV_Y, New MouseEventArgs(MouseButtons.Left, 1, 1, (255 - YUV_Y) / 255 * picYUV_Y.Height, 0))
        picYUV_MouseDown(picYUV_U, New MouseEventArgs(MouseButtons.Left, 1, 1, (255 - YUV_U) / 255 * picYUV_U.Height, 0))
        picYUV_MouseDown(picYUV_V, New MouseEventArgs(MouseButtons.Left, 1, 1, (255 - YUV_V) / 255 * picYUV_V.Height, 0))

        ' The MouseDown calls left YUVIsDown True; clear it so moving over a slider without a
        ' button does not change the colour.
        YUVIsDown = False
        ColorChangedInternal()
    End Sub

    Private Sub ColorChangedInternal()
        DrawYUVGradients()
    End Sub

    Public Event ColorChanged(sender As Object, e As ColorChangeEventArgs) Implements IColorPicker.ColorChanged

#Region "YUV"
    Private Sub DrawYUVGradients()
        ' The bitmaps only exist after Load, so an earlier InitializeWithColor draws nothing and
        ' Load draws at its end.
        If picYUV_Y.Image Is Nothing OrElse picYUV_U.Image Is Nothing OrElse picYUV_V.Image Is Nothing Then Return
        Dim g As Graphics
        Dim clr As Color

        ' Initialize local YUV values
        Dim TmpY As Integer
        Dim TmpU As Integer
        Dim TmpV As Integer

        ' Static mode draws the other two channels at the midpoint 128; dynamic mode draws them at
        ' the current colour.
        If YUVDynamic = True Then
            TmpY = YUV_Y
            TmpU = YUV_U
            TmpV = YUV_V
        Else
            TmpY = 128
            TmpU = 128
            TmpV = 128
        End If

        ' Draw luma 
        g = Graphics.FromImage(picYUV_Y.Image)
        For y = 0 To picYUV_Y.Image.Height - 1
            ' Row 0 is 255 and the last row is just above 0, matching the indicator mapping in
            ' MouseMove.
            clr = ColorSpaces.YUV.YUVtoColor((picYUV_Y.Image.Height - y) / picYUV_Y.Image.Height * 255, TmpU, TmpV)
            clr = Host.QuantizeToCurrentMode(clr)
            Using p As New Pen(clr)
                g.DrawLine(p, 0, y, picYUV_Y.Width, y)
            End Using
        Next
        g.Dispose()

        ' Draw U
        g = Graphics.FromImage(picYUV_U.Image)
        For y = 0 To picYUV_U.Image.Height - 1
            Dim TmpUVariable As Integer = (picYUV_U.Image.Height - y) / picYUV_U.Image.Height * 255

            ' Now, convert this to the RGB values (using the actual color's Y and V and the temporary U variable)
            clr = ColorSpaces.YUV.YUVtoColor(TmpY, TmpUVariable, TmpV)
            clr = Host.QuantizeToCurrentMode(clr)
            Using p As New Pen(clr)
                g.DrawLine(p, 0, y, picYUV_U.Width, y)
            End Using
        Next
        g.Dispose()

        ' Draw V
        g = Graphics.FromImage(picYUV_V.Image)
        For y = 0 To picYUV_V.Image.Height - 1
            Dim TmpVVariable As Integer = (picYUV_V.Image.Height - y) / picYUV_V.Image.Height * 255

            ' Now, convert this to the RGB values (using the actual color's Y and U and the temporary V variable)
            clr = ColorSpaces.YUV.YUVtoColor(TmpY, TmpU, TmpVVariable)
            clr = Host.QuantizeToCurrentMode(clr)
            Using p As New Pen(clr)
                g.DrawLine(p, 0, y, picYUV_V.Width, y)
            End Using
        Next
        g.Dispose()
    End Sub

    Private Sub picYUV_MouseDown(sender As Object, e As MouseEventArgs) Handles picYUV_Y.MouseDown, picYUV_U.MouseDown, picYUV_V.MouseDown ' Cursor click
        ' Focus the clicked slider
        Try
            ' Any exception from Focus is ignored.
            If YUVIsInc = False Then CType(sender, PictureBox).Focus()
        Catch
        End Try

        YUVIsDown = True
        picYUV_MouseMove(sender, e) ' Move indicator using the move sub
    End Sub

    Private Sub picYUV_MouseMove(sender As Object, e As MouseEventArgs) Handles picYUV_Y.MouseMove, picYUV_U.MouseMove, picYUV_V.MouseMove ' Cursor move
        If YUVIsDown = True Then
            Dim pic As PictureBox = sender
            Dim CYPos As Integer = ToBounds(e.Y, 0, pic.Height)

            ' Set values
            If sender Is picYUV_Y Then
                ' The top of the slider is 255 and the bottom is 0, e.g. a position of 68 in a
                ' height of 272 gives 191.
                YUV_Y = 255 - (CYPos / pic.Height * 255)

                ' Move active indicator
                picYUV_YIndicator1.Top = 0 + picYUV_Y.Top + CYPos - (picYUV_YIndicator1.Height / 2)
                picYUV_YIndicator2.Top = picYUV_YIndicator1.Top
                picYUV_YIndicator1.Refresh()
                picYUV_YIndicator2.Refresh()

                ' Set value of associated upDown
                If YUVIsInc = False Then
                    ' Maps 0 to 255 onto 16 to 235, e.g. 255 gives 235 and 0 gives 16, so the
                    ' value stays inside the field's Minimum and Maximum.
                    txtYUV_Y.Value = YUV_Y / 255 * 219 + 16
                    txtYUV_Y.Refresh()
                End If
            End If
            If sender Is picYUV_U Then
                YUV_U = 255 - (CYPos / pic.Height * 255)

                ' Move active indicator
                picYUV_UIndicator1.Top = 0 + picYUV_U.Top + CYPos - (picYUV_UIndicator1.Height / 2)
                picYUV_UIndicator2.Top = picYUV_UIndicator1.Top
                picYUV_UIndicator1.Refresh()
                picYUV_UIndicator2.Refresh()

                ' Set value of associated upDown
                If YUVIsInc = False Then
                    ' U and V fields span 16 to 239, so the factor is 223 here instead of 219.
                    txtYUV_U.Value = YUV_U / 255 * 223 + 16
                    txtYUV_U.Refresh()
                End If
            End If
            If sender Is picYUV_V Then
                YUV_V = 255 - (CYPos / pic.Height * 255)

                ' Move active indicator
                picYUV_VIndicator1.Top = 0 + picYUV_V.Top + CYPos - (picYUV_VIndicator1.Height / 2)
                picYUV_VIndicator2.Top = picYUV_VIndicator1.Top
                picYUV_VIndicator1.Refresh()
                picYUV_VIndicator2.Refresh()

                ' Set value of associated upDown
                If YUVIsInc = False Then
                    txtYUV_V.Value = YUV_V / 255 * 223 + 16
                    txtYUV_V.Refresh()
                End If
            End If

            ' Update color to reflect control values
            CurColor = ColorSpaces.YUV.YUVtoColor(YUV_Y, YUV_U, YUV_V)
            ' Listeners get the quantized colour, while CurColor keeps the unquantized one.
            RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(Host.QuantizeToCurrentMode(CurColor), False, False, False))

            ' Update image
            DrawYUVGradients()
            picYUV_Y.Refresh()
            picYUV_U.Refresh()
            picYUV_V.Refresh()

            ColorChangedInternal()
        End If
    End Sub

    Private Sub picYUV_MouseUp(sender As Object, e As MouseEventArgs) Handles picYUV_Y.MouseUp, picYUV_U.MouseUp, picYUV_V.MouseUp ' Cursor release
        YUVIsDown = False
    End Sub

    Private Sub picYUV_U_Click(sender As Object, e As EventArgs) Handles picYUV_U.Click

    End Sub

    ''' <summary>
    ''' A sender that is neither button leaves both check states unchanged.
    ''' </summary>
    Private Sub tsSYUV_Click(sender As Object, e As EventArgs) Handles tsSYUV_Static.Click, tsSYUV_Dynamic.Click ' Choose Static/Dynamic mode
        If sender Is tsSYUV_Static Then
            tsSYUV_Static.Checked = True
            tsSYUV_Dynamic.Checked = False

        ElseIf sender Is tsSYUV_Dynamic Then
            tsSYUV_Static.Checked = False
            tsSYUV_Dynamic.Checked = True
        End If

        YUVDynamic = tsSYUV_Dynamic.Checked
        DrawYUVGradients()

        picYUV_Y.Refresh()
        picYUV_U.Refresh()
        picYUV_V.Refresh()
    End Sub

    Private Sub txtYUV_Y_ValueChanged(sender As Object, e As EventArgs) Handles txtYUV_Y.ValueChanged ' nud value changes
        ' A slider drag sets the numeric field with YUVIsDown True, so the handler skips it
        ' instead of feeding the value back to the slider.
        If YUVIsDown = False Then ' If the vaue is modified using the cursor, break here
            ' While True, MouseMove neither focuses the slider nor writes back to the numeric
            ' fields, so this handler does not trigger itself again.
            YUVIsInc = True ' If the arrow is used
            ' This value is provisional, because the MouseDown call below recomputes YUV_Y from
            ' the indicator position in MouseMove.
            YUV_Y = (txtYUV_Y.Value - txtYUV_Y.Minimum) / (txtYUV_Y.Maximum - txtYUV_Y.Minimum) * 255
            txtYUV_Y.Refresh()
            picYUV_MouseDown(picYUV_Y, New MouseEventArgs(MouseButtons.Left, 1, 1, (255 - YUV_Y) / 255 * picYUV_Y.Height, 0))
            ' MouseDown left YUVIsDown True, and plain mouse moves would otherwise keep dragging
            ' the slider.
            YUVIsDown = False
            YUVIsInc = False
        End If
    End Sub

    Private Sub txtYUV_U_ValueChanged(sender As Object, e As EventArgs) Handles txtYUV_U.ValueChanged
        If YUVIsDown = False Then
            YUVIsInc = True
            YUV_U = (txtYUV_U.Value - txtYUV_U.Minimum) / (txtYUV_U.Maximum - txtYUV_U.Minimum) * 255
            txtYUV_U.Refresh()
            picYUV_MouseDown(picYUV_U, New MouseEventArgs(MouseButtons.Left, 1, 1, (255 - YUV_U) / 255 * picYUV_U.Height, 0))
            YUVIsDown = False
            YUVIsInc = False
        End If
    End Sub

    Private Sub txtYUV_V_ValueChanged(sender As Object, e As EventArgs) Handles txtYUV_V.ValueChanged
        If YUVIsDown = False Then
            YUVIsInc = True
            YUV_V = (txtYUV_V.Value - txtYUV_V.Minimum) / (txtYUV_V.Maximum - txtYUV_V.Minimum) * 255
            txtYUV_V.Refresh()
            picYUV_MouseDown(picYUV_V, New MouseEventArgs(MouseButtons.Left, 1, 1, (255 - YUV_V) / 255 * picYUV_V.Height, 0))
            YUVIsDown = False
            YUVIsInc = False
        End If
    End Sub
#End Region
End Class
