' A color picker page where the user builds a color from hue, saturation and lightness, either by
' dragging along three gradient strips or by typing into matching numeric boxes. Both paths end in
' the shared mouse handlers. The box handlers set HSLIsInc and fake a mouse-down at the matching
' position, which moves the indicator, recomputes CurColor from the three integer components,
' raises ColorChanged and redraws the gradients. The static/dynamic gradient mode is read from
' settings on load and written back on unload.
Imports Zentavia.NPS.ColorSpaces

Public Class pagHSLMixer
    Inherits DialogPage
    Implements IColorPicker

    Public Property Host As IColorPickerHost Implements IColorPicker.Host

    Private Sub pagHSLMixer_Load(sender As Object, e As EventArgs) Handles Me.Load
        tsSHSLMixer.Renderer = NPSProRenderBorderless
        tsSHSLMixer.LayoutStyle = ToolStripLayoutStyle.Flow

        'Read settings
        If NPSSettings.ReadSettingBool("ColorPicker", "HSLMixer_Dynamic", False) Then
            ' Calling the click handler checks the Dynamic item and sets HSLDynamic. The bitmaps
            ' do not exist yet, so its redraw exits early.
            tsSHSLMixer_Click(tsSHSLMixer_Dynamic, Nothing)
        End If

        ' The bitmaps must exist before ColorChangedInternal, because DrawHSLGradients returns
        ' without drawing while any image is Nothing.
        picHSL_H.Image = New Bitmap(picHSL_H.Width, picHSL_H.Height)
        picHSL_S.Image = New Bitmap(picHSL_S.Width, picHSL_S.Height)
        picHSL_L.Image = New Bitmap(picHSL_L.Width, picHSL_L.Height)

        ColorChangedInternal()
    End Sub

    Private Sub pagHSLMixer_Unload(sender As Object, e As EventArgs) Handles Me.Unload
        'Save settings
        NPSSettings.WriteSetting("ColorPicker", "HSLMixer_Dynamic", tsSHSLMixer_Dynamic.Checked)
    End Sub

    'current color
    Private CurColor As Color

    Public Sub InitializeWithColor(ByVal CurColor As Color) Implements IColorPicker.InitializeWithColor
        Me.CurColor = CurColor
        ' Hue is kept as 0 to 360, and saturation and lightness as 0 to 255, matching the scaling
        ' used by the strips.
        Dim curHSL As HSL = New HSL(CurColor)
        HSL_H = curHSL.Hue
        HSL_S = curHSL.Saturation
        HSL_L = curHSL.Lightness

        ' Fake mouse-downs place each indicator and refresh the boxes. For example, hue 180 on a
        ' 200-pixel strip gives X 100. Each one also raises ColorChanged.
        picHSL_MouseDown(picHSL_H, New MouseEventArgs(MouseButtons.Left, 1, HSL_H / 360 * picHSL_H.Width, 1, 0))
        picHSL_MouseDown(picHSL_S, New MouseEventArgs(MouseButtons.Left, 1, HSL_S / 255 * picHSL_S.Width, 1, 0))
        picHSL_MouseDown(picHSL_L, New MouseEventArgs(MouseButtons.Left, 1, HSL_L / 255 * picHSL_L.Width, 1, 0))
        ' The fake mouse-down leaves the drag flag set, so clear it; otherwise plain mouse moves
        ' would keep changing the color.
        HSLIsDown = False

        ColorChangedInternal()
    End Sub

    Private Sub ColorChangedInternal()
        DrawHSLGradients()
    End Sub

    Public Event ColorChanged As IColorPicker.ColorChangedEventHandler Implements IColorPicker.ColorChanged

    ''' <summary>
    ''' HSLIsDown is true during a drag and makes the box handlers ignore value changes. HSLIsInc is
    ''' true while a box drives the update, which stops values being written back into the boxes and
    ''' stops the focus change.
    ''' </summary>
    Private HSLIsDown As Boolean
    Private HSLIsInc As Boolean
    Private HSLDynamic As Boolean
    Private HSL_H, HSL_S, HSL_L As Int32
    Private IsUpdating As Boolean

    Private Sub DrawHSLGradients()
        If picHSL_H.Image Is Nothing Or picHSL_S.Image Is Nothing Or picHSL_L.Image Is Nothing Then Exit Sub

        Dim grpHue As Graphics = Graphics.FromImage(picHSL_H.Image)

        Dim dHue As Int32
        Dim dSat As Int32
        Dim dLum As Int32
        Dim grad_clr As Color
        For i = 0 To picHSL_H.Image.Width
            ' Column position maps to hue: column 50 of 200 gives 0.25 times 360, which is 90.
            dHue = (i / picHSL_H.Image.Width) * 360

            ' Dynamic mode draws each strip with the other two current components. Static mode
            ' holds saturation at 255 and lightness at 127, except for the component the strip
            ' itself varies.
            If HSLDynamic Then
                grad_clr = HSL.HSLtoColor(dHue, HSL_S, HSL_L)
            Else
                grad_clr = HSL.HSLtoColor(dHue, 255, 127)
            End If

            'Draw
            Using grad_pen As New Pen(grad_clr)
                grpHue.DrawLine(grad_pen, i, 0, i, picHSL_H.Height)
            End Using
        Next

        Dim grpSat As Graphics = Graphics.FromImage(picHSL_S.Image)

        For i = 0 To picHSL_S.Image.Width
            dSat = (i / picHSL_S.Image.Width) * 255

            If HSLDynamic Then
                grad_clr = HSL.HSLtoColor(HSL_H, dSat, HSL_L)
            Else
                grad_clr = HSL.HSLtoColor(HSL_H, dSat, 127)
            End If

            'Draw
            Using grad_pen As New Pen(grad_clr)
                grpSat.DrawLine(grad_pen, i, 0, i, picHSL_S.Height)
            End Using
        Next

        Dim grpLum As Graphics = Graphics.FromImage(picHSL_L.Image)

        For i = 0 To picHSL_L.Image.Width
            dLum = (i / picHSL_L.Image.Width) * 255

            If HSLDynamic Then
                grad_clr = HSL.HSLtoColor(HSL_H, HSL_S, dLum)
            Else
                grad_clr = HSL.HSLtoColor(HSL_H, 255, dLum)
            End If

            'Draw
            Using grad_pen As New Pen(grad_clr)
                grpLum.DrawLine(grad_pen, i, 0, i, picHSL_L.Height)
            End Using
        Next

        ' All three Graphics objects are released only after every strip is drawn. Refresh then
        ' repaints the boxes with the new bitmaps.
        grpHue.Dispose()
        grpSat.Dispose()
        grpLum.Dispose()

        picHSL_H.Refresh()
        picHSL_S.Refresh()
        picHSL_L.Refresh()
    End Sub

    Private Sub picHSL_MouseDown(sender As Object, e As MouseEventArgs) Handles picHSL_H.MouseDown, picHSL_S.MouseDown, picHSL_L.MouseDown
        Try
            ' Focus moves to the strip only for real mouse input, so a numeric box being typed
            ' into keeps its focus. Any failure to focus is ignored.
            If Not HSLIsInc Then CType(sender, PictureBox).Focus()
        Catch ex As Exception
        End Try

        HSLIsDown = True

        picHSL_MouseMove(sender, e)
    End Sub

    Private Sub picHSL_MouseMove(sender As Object, e As MouseEventArgs) Handles picHSL_H.MouseMove, picHSL_S.MouseMove, picHSL_L.MouseMove
        If HSLIsDown Then
            Dim pb As PictureBox = CType(sender, PictureBox)
            ' The X position is limited by ToBounds to the range 0 to the strip width before it is
            ' scaled.
            Dim ne_x As Int32 = ToBounds(e.X, 0, pb.Width)
            Dim ni As PictureBox = Nothing

            If sender Is picHSL_H Then
                ni = picHSL_HIndicator
                ' Example: X 150 on a 300-pixel strip gives hue 180.
                HSL_H = (ne_x / pb.Width) * 360
                If Not HSLIsInc Then
                    txtHSL_H.Value = HSL_H
                    txtHSL_H.Refresh()
                End If
            End If

            If sender Is picHSL_S Then
                ni = picHSL_SIndicator
                HSL_S = (ne_x / pb.Width) * 255
                If Not HSLIsInc Then
                    ' The box shows a percentage, so saturation 255 becomes 100 and 128 becomes
                    ' about 50.
                    txtHSL_S.Value = (HSL_S / 255) * 100
                    txtHSL_S.Refresh()
                End If
            End If

            If sender Is picHSL_L Then
                ni = picHSL_LIndicator
                HSL_L = (ne_x / pb.Width) * 255
                If Not HSLIsInc Then
                    txtHSL_L.Value = (HSL_L / 255) * 100
                    txtHSL_L.Refresh()
                End If
            End If

            If ni IsNot Nothing Then
                ' Centers the indicator under the pointer, measured from the strip's left edge.
                ni.Left = pb.Left + ne_x - ni.Width / 2
                ni.Refresh()
            End If

            CurColor = HSL.HSLtoColor(HSL_H, HSL_S, HSL_L)

            ' This is raised on every move while the button is held, not only on release.
            RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CurColor, False, False, False))
            ColorChangedInternal()
        End If
    End Sub

    Private Sub picHSL_MouseUp(sender As Object, e As MouseEventArgs) Handles picHSL_H.MouseUp, picHSL_S.MouseUp, picHSL_L.MouseUp
        HSLIsDown = False
    End Sub

    Private Sub txtHSL_H_ValueChanged(sender As Object, e As EventArgs) Handles txtHSL_H.ValueChanged
        ' Writing a box value during a drag fires this handler. Exiting here stops the update from
        ' looping back into the strip.
        If HSLIsDown Then Exit Sub

        HSLIsInc = True

        HSL_H = txtHSL_H.Value
        picHSL_MouseDown(picHSL_H, New MouseEventArgs(MouseButtons.Left, 1, (HSL_H / 360) * picHSL_H.Width, 1, 0))
        ' Clear the drag flag left by the fake mouse-down.
        HSLIsDown = False

        HSLIsInc = False
    End Sub

    Private Sub txtHSL_S_ValueChanged(sender As Object, e As EventArgs) Handles txtHSL_S.ValueChanged
        If HSLIsDown Then Exit Sub

        HSLIsInc = True

        ' Converts a percentage to 0 to 255. For example, 50 gives 127.5, which is stored as 128.
        HSL_S = txtHSL_S.Value / 100 * 255
        picHSL_MouseDown(picHSL_S, New MouseEventArgs(MouseButtons.Left, 1, (HSL_S / 255) * picHSL_S.Width, 1, 0))
        HSLIsDown = False

        HSLIsInc = False
    End Sub

    Private Sub txtHSL_L_ValueChanged(sender As Object, e As EventArgs) Handles txtHSL_L.ValueChanged
        If HSLIsDown Then Exit Sub

        HSLIsInc = True

        HSL_L = txtHSL_L.Value / 100 * 255
        picHSL_MouseDown(picHSL_L, New MouseEventArgs(MouseButtons.Left, 1, (HSL_L / 255) * picHSL_L.Width, 1, 0))
        HSLIsDown = False

        HSLIsInc = False
    End Sub

    Private Sub tsSHSLMixer_Click(sender As Object, e As EventArgs) Handles tsSHSLMixer_Static.Click, tsSHSLMixer_Dynamic.Click
        If sender Is tsSHSLMixer_Static Then
            tsSHSLMixer_Static.Checked = True
            tsSHSLMixer_Dynamic.Checked = False
        ElseIf sender Is tsSHSLMixer_Dynamic Then
            tsSHSLMixer_Static.Checked = False
            tsSHSLMixer_Dynamic.Checked = True
        End If
        ' The two items behave like radio buttons: clicking the checked one keeps it checked, and
        ' the mode follows the Dynamic item.
        HSLDynamic = tsSHSLMixer_Dynamic.Checked

        DrawHSLGradients()
    End Sub

End Class
