''' <summary>
''' Shows a hue/saturation/value colour mixer made of three gradient strips, each with an indicator
''' and a numeric box. Pressing or dragging on a strip turns the X position into that component (hue
''' 0–360, saturation and value 0–255), moves the indicator, updates the box and recomputes
''' CurColor. It then raises ColorChanged and redraws the strips. Box edits and InitializeWithColor
''' feed the same path by faking a mouse press, using the HSVIsDown and HSVIsInc flags to stop the
''' box and strip handlers from re-triggering each other. Static or dynamic strip mode is read from
''' settings on Load and saved on Unload.
''' </summary>
Public Class pagHSVMixer
    Implements IColorPicker

#Region "IColorPicker"

    Public Property Host As IColorPickerHost Implements IColorPicker.Host

#End Region

    Private Sub pagHSVMixer_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        tsSHSVMixer.Renderer = NPSProRenderBorderless
        tsSHSVMixer.LayoutStyle = ToolStripLayoutStyle.Flow

        If mdlSettings.NPSSettings.ReadSettingBool("ColorPicker", "HSVMixer_Dynamic", False) Then
            ' A saved dynamic mode is restored by faking a click on the Dynamic button, so the
            ' check marks and HSVDynamic are set together.
            tsSHSVMixer_Click(tsSHSVMixer_Dynamic, Nothing)
        End If

        ' DrawHSVGradients does nothing until all three bitmaps exist; each is sized to its strip,
        ' so one column is drawn per pixel of width.
        Me.picHSV_H.Image = New Bitmap(Me.picHSV_H.Width, Me.picHSV_H.Height)
        Me.picHSV_S.Image = New Bitmap(Me.picHSV_S.Width, Me.picHSV_S.Height)
        Me.picHSV_V.Image = New Bitmap(Me.picHSV_V.Width, Me.picHSV_V.Height)

        ColorChangedInternal()
    End Sub

    Private Sub pagHSVMixer_Unload(sender As System.Object, e As System.EventArgs) Handles Me.Unload
        mdlSettings.NPSSettings.WriteSetting("ColorPicker", "HSVMixer_Dynamic", tsSHSVMixer_Dynamic.Checked)
    End Sub

    Private HSVIsDown As Boolean
    Private HSVIsInc As Boolean
    Private HSVDynamic As Boolean
    Private HSV_H As Integer
    Private HSV_S As Integer
    Private HSV_V As Integer
    Private IsUpdating As Boolean
    Private CurColor As Color

    Public Sub InitializeWithColor(CurColor As Color) Implements IColorPicker.InitializeWithColor
        Me.CurColor = CurColor

        Dim C As New Zentavia.NPS.ColorSpaces.HSV(CurColor)
        HSV_H = C.Hue
        HSV_S = C.Saturation
        HSV_V = C.Value

        ' Each component becomes an X position on its strip and is sent through MouseDown, which
        ' moves the indicators, fills the boxes and raises ColorChanged once per strip. Because
        ' the value is then read back from an integer X, CurColor is quantised to the strip width.
        ' For example, hue 90 on a 200-pixel strip gives X = 50.
        picHSV_MouseDown(Me.picHSV_H, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, HSV_H / 360 * Me.picHSV_H.Width, 1, 0))
        picHSV_MouseDown(Me.picHSV_S, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, HSV_S / 255 * Me.picHSV_S.Width, 1, 0))
        picHSV_MouseDown(Me.picHSV_V, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, HSV_V / 255 * Me.picHSV_V.Width, 1, 0))
        ' The faked presses get no MouseUp, so the pressed flag must be cleared here, or plain
        ' mouse moves would keep changing the colour.
        Me.HSVIsDown = False

        ColorChangedInternal()
    End Sub

    Private Sub ColorChangedInternal()
        DrawHSVGradients()
    End Sub

    Public Event ColorChanged(sender As Object, e As ColorChangeEventArgs) Implements IColorPicker.ColorChanged

    Private Sub DrawHSVGradients()
        ' Drawing is skipped until Load has created the bitmaps.
        If Me.picHSV_H.Image Is Nothing Or Me.picHSV_S.Image Is Nothing Or Me.picHSV_V.Image Is Nothing Then Exit Sub

        Dim XP As Integer
        Dim C As Color
        Dim HSV_H_Temp As Integer
        Dim HSV_S_Temp As Integer
        Dim HSV_V_Temp As Integer

        Dim G As Graphics = Graphics.FromImage(Me.picHSV_H.Image)
        For XP = 0 To Me.picHSV_H.Image.Width
            ' The column index maps linearly to hue. For example, on a 200-pixel strip, column 100
            ' gives 100 / 200 × 360 = 180.
            HSV_H_Temp = XP / Me.picHSV_H.Image.Width * 360
            ' In dynamic mode each strip uses the other two current components, so it previews the
            ' result exactly. In static mode the other components are fixed.
            If HSVDynamic Then
                C = Zentavia.NPS.ColorSpaces.HSV.HSVtoColor(HSV_H_Temp, HSV_S, HSV_V)
            Else
                'Full strength so you never get brown
                C = Zentavia.NPS.ColorSpaces.HSV.HSVtoColor(HSV_H_Temp, 360, 255)
            End If
            Using P As New Pen(C)
                G.DrawLine(P, XP, 0, XP, Me.picHSV_H.Height)
            End Using
        Next

        G.Dispose()
        G = Graphics.FromImage(Me.picHSV_S.Image)
        For XP = 0 To Me.picHSV_S.Image.Width
            HSV_S_Temp = XP / Me.picHSV_S.Image.Width * 255
            If HSVDynamic Then
                C = Zentavia.NPS.ColorSpaces.HSV.HSVtoColor(HSV_H, HSV_S_Temp, HSV_V)
            Else
                ' In static mode the saturation strip shows the current hue at full value.
                C = Zentavia.NPS.ColorSpaces.HSV.HSVtoColor(HSV_H, HSV_S_Temp, 255)
            End If
            Using P As New Pen(C)
                G.DrawLine(P, XP, 0, XP, Me.picHSV_S.Height)
            End Using
        Next

        G.Dispose()
        G = Graphics.FromImage(Me.picHSV_V.Image)
        For XP = 0 To Me.picHSV_V.Image.Width
            HSV_V_Temp = XP / Me.picHSV_V.Image.Width * 255
            If HSVDynamic Then
                C = Zentavia.NPS.ColorSpaces.HSV.HSVtoColor(HSV_H, HSV_S, HSV_V_Temp)
            Else
                C = Zentavia.NPS.ColorSpaces.HSV.HSVtoColor(HSV_H, 360, HSV_V_Temp)
            End If
            Using P As New Pen(C)
                G.DrawLine(P, XP, 0, XP, Me.picHSV_V.Height)
            End Using
        Next

        G.Dispose()

        Me.picHSV_H.Refresh()
        Me.picHSV_S.Refresh()
        Me.picHSV_V.Refresh()
    End Sub

    Private Sub picHSV_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles picHSV_V.MouseDown, _
picHSV_S.MouseDown, _
picHSV_H.MouseDown
        Try
            ' Focus is taken only on a real press. When a numeric box drives the strip, focus
            ' stays in the box being edited. Any exception from Focus is ignored.
            If Not HSVIsInc Then DirectCast(sender, PictureBox).Focus()
        Catch
        End Try
        HSVIsDown = True
        ' The press is handled as a move so that a single click already sets the value.
        picHSV_MouseMove(sender, e)
    End Sub

    Private Sub picHSV_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles picHSV_V.MouseMove, _
picHSV_S.MouseMove, _
picHSV_H.MouseMove
        ' Moves only count while the strip is pressed; the box handlers and InitializeWithColor
        ' set this flag by going through MouseDown.
        If Not HSVIsDown Then Exit Sub
        Dim PIC As PictureBox = sender
        Dim X As Integer = ToBounds(e.X, 0, PIC.Width)
        Dim IND As PictureBox = Nothing
        If sender Is Me.picHSV_H Then
            'Change indicator
            IND = Me.picHSV_HIndicator
            HSV_H = X / PIC.Width * 360
            ' The box is not written back when the change came from that box, which would
            ' overwrite the typed value.
            If Not HSVIsInc Then
                txtHSV_H.Value = HSV_H
                txtHSV_H.Refresh()
            End If
        End If
        If sender Is Me.picHSV_S Then
            'Change indicator
            IND = Me.picHSV_SIndicator
            HSV_S = X / PIC.Width * 255
            If Not HSVIsInc Then
                ' The box shows saturation as a percentage. For example, 64 / 255 × 100 gives
                ' about 25.
                txtHSV_S.Value = HSV_S / 255 * 100
                txtHSV_S.Refresh()
            End If
        End If
        If sender Is Me.picHSV_V Then
            'Change indicator
            IND = Me.picHSV_VIndicator
            HSV_V = X / PIC.Width * 255
            If Not HSVIsInc Then
                txtHSV_V.Value = HSV_V / 255 * 100
                txtHSV_V.Refresh()
            End If
        End If
        'Update indicator
        If Not IND Is Nothing Then
            ' The indicator is centred on X in the parent's coordinates. For example, with a strip
            ' at Left 10, X = 100 and an indicator 8 wide, Left becomes 106.
            IND.Left = PIC.Left + X - IND.Width / 2
            IND.Refresh()
        End If
        CurColor = Zentavia.NPS.ColorSpaces.HSV.HSVtoColor(HSV_H, HSV_S, HSV_V)
        RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CurColor, False, False, False))

        ' The strips are redrawn after every change so that dynamic gradients follow the new
        ' colour.
        ColorChangedInternal()
    End Sub

    Private Sub picHSV_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles picHSV_V.MouseUp, _
picHSV_S.MouseUp, _
picHSV_H.MouseUp
        HSVIsDown = False
    End Sub

    Private Sub txtHSV_H_ValueChanged(sender As System.Object, e As System.EventArgs) Handles txtHSV_H.ValueChanged
        ' While a strip is pressed, MouseMove is the one writing this box, so reacting here would
        ' re-enter the strip handler.
        If HSVIsDown Then Exit Sub
        HSVIsInc = True
        HSV_H = txtHSV_H.Value
        ' The typed value goes through the strip's press handling at the matching X, and HSVIsInc
        ' stops the box from being rewritten.
        picHSV_MouseDown(Me.picHSV_H, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, HSV_H / 360 * Me.picHSV_H.Width, 1, 0))
        HSVIsDown = False
        HSVIsInc = False
    End Sub

    Private Sub txtHSV_S_ValueChanged(sender As System.Object, e As System.EventArgs) Handles txtHSV_S.ValueChanged
        If HSVIsDown Then Exit Sub
        HSVIsInc = True
        ' The percentage is converted to 0–255. For example, 50 gives 127.5, which is stored as
        ' 128.
        HSV_S = txtHSV_S.Value / 100 * 255
        picHSV_MouseDown(Me.picHSV_S, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, HSV_S / 255 * Me.picHSV_S.Width, 1, 0))
        HSVIsDown = False
        HSVIsInc = False
    End Sub

    Private Sub txtHSV_V_ValueChanged(sender As System.Object, e As System.EventArgs) Handles txtHSV_V.ValueChanged
        If HSVIsDown Then Exit Sub
        HSVIsInc = True
        HSV_V = txtHSV_V.Value / 100 * 255
        picHSV_MouseDown(Me.picHSV_V, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, HSV_V / 255 * Me.picHSV_V.Width, 1, 0))
        HSVIsDown = False
        HSVIsInc = False
    End Sub

    Private Sub tsSHSVMixer_Click(sender As System.Object, e As System.EventArgs) Handles tsSHSVMixer_Static.Click, tsSHSVMixer_Dynamic.Click
        If sender Is tsSHSVMixer_Static Then
            tsSHSVMixer_Static.Checked = True
            tsSHSVMixer_Dynamic.Checked = False
        ElseIf sender Is tsSHSVMixer_Dynamic Then
            tsSHSVMixer_Static.Checked = False
            tsSHSVMixer_Dynamic.Checked = True
        End If

        ' The mode follows the Dynamic check mark, and the strips are redrawn at once in the new
        ' mode.
        HSVDynamic = tsSHSVMixer_Dynamic.Checked

        DrawHSVGradients()
    End Sub
End Class
