' Provides a CMYK color picker page with four gradient bars (cyan, magenta, yellow, black) and
' four numeric boxes, each channel held as 0 to 255. Every change goes through picCMYK_MouseDown
' and picCMYK_MouseMove, whether it comes from a real drag, a box edit, the optimize button or
' InitializeWithColor; the latter three pass made-up MouseEventArgs at x = value / 255 * bar
' width. MouseMove sets the channel of the bar under the pointer, moves that bar's indicator,
' rebuilds the RGB color from all four channels and raises ColorChanged. CMYKIsDown and CMYKIsInc
' keep the bars and boxes from feeding back into each other. Host must be set before Load, because
' the gradients and every color update call into it.
Imports NPS

Public Class pagCMYK
    Implements IColorPicker

    ''' <summary>
    ''' True while a press, real or made up, is active. MouseMove acts only while it is set, and the
    ''' ValueChanged handlers skip while it is set, so box values written by MouseMove don't loop
    ''' back.
    ''' </summary>
    Dim CMYKIsDown As Boolean
    ''' <summary>
    ''' True while a numeric box is driving the update, so MouseMove does not write a rounded value
    ''' back into that same box.
    ''' </summary>
    Dim CMYKIsInc As Boolean

    ''' <summary>
    ''' Channel amounts in 0 to 255, not percent.
    ''' </summary>
    Dim CMYK_C As Integer
    Dim CMYK_M As Integer
    Dim CMYK_Y As Integer
    Dim CMYK_K As Integer

    Dim CMYK_KRaw As Integer

    Dim CurColor As Color

    Private Sub pagCMYK_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DrawGradients()

        ColorChangedInternal()
    End Sub

    Private Sub DrawGradients()
        If picCMYK_C.Image IsNot Nothing Then picCMYK_C.Image.Dispose()
        picCMYK_C.Image = New Bitmap(picCMYK_C.Width, picCMYK_C.Height)
        If picCMYK_M.Image IsNot Nothing Then picCMYK_M.Image.Dispose()
        picCMYK_M.Image = New Bitmap(picCMYK_M.Width, picCMYK_M.Height)
        If picCMYK_Y.Image IsNot Nothing Then picCMYK_Y.Image.Dispose()
        picCMYK_Y.Image = New Bitmap(picCMYK_Y.Width, picCMYK_Y.Height)
        If picCMYK_K.Image IsNot Nothing Then picCMYK_K.Image.Dispose()
        picCMYK_K.Image = New Bitmap(picCMYK_K.Width, picCMYK_K.Height)

        ' Each bar runs from white (no ink) at x = 0 to the full channel color at the right edge,
        ' matching the x-to-value mapping in MouseMove.
        DrawBasicGradient(picCMYK_C.Image, Color.White, Color.FromArgb(0, 255, 255), False, Host)
        DrawBasicGradient(picCMYK_M.Image, Color.White, Color.FromArgb(255, 0, 255), False, Host)
        DrawBasicGradient(picCMYK_Y.Image, Color.White, Color.FromArgb(255, 255, 0), False, Host)
        DrawBasicGradient(picCMYK_K.Image, Color.White, Color.FromArgb(0, 0, 0), False, Host)
    End Sub

    Private Sub pagCMYK_Unload(sender As Object, e As EventArgs) Handles Me.Unload

    End Sub

    Public Sub InitializeWithColor(CurColor As Color) Implements IColorPicker.InitializeWithColor
        Me.CurColor = CurColor

        DrawGradients()

        ' Inverted RGB with the shared part pulled into K. For example, (200, 100, 50) gives C =
        ' 55, M = 155, Y = 205, then K = 55 and C, M, Y = 0, 100, 150.
        CMYK_C = 255 - CurColor.R
        CMYK_M = 255 - CurColor.G
        CMYK_Y = 255 - CurColor.B

        CMYK_K = Min(CMYK_C, CMYK_M, CMYK_Y)
        CMYK_C -= CMYK_K
        CMYK_M -= CMYK_K
        CMYK_Y -= CMYK_K

        ' Each made-up press recomputes its channel from the pixel position, so values can shift
        ' by rounding, and each press raises ColorChanged.
        picCMYK_MouseDown(picCMYK_C, New MouseEventArgs(MouseButtons.Left, 1, CInt(CMYK_C / 255 * picCMYK_C.Width), 1, 0))
        picCMYK_MouseDown(picCMYK_M, New MouseEventArgs(MouseButtons.Left, 1, CInt(CMYK_M / 255 * picCMYK_M.Width), 1, 0))
        picCMYK_MouseDown(picCMYK_Y, New MouseEventArgs(MouseButtons.Left, 1, CInt(CMYK_Y / 255 * picCMYK_Y.Width), 1, 0))
        picCMYK_MouseDown(picCMYK_K, New MouseEventArgs(MouseButtons.Left, 1, CInt(CMYK_K / 255 * picCMYK_K.Width), 1, 0))

        ' The made-up presses leave the flag set; clearing it stops unpressed mouse movement over
        ' the bars from changing the color.
        CMYKIsDown = False

        ColorChangedInternal()
    End Sub

    Private Sub ColorChangedInternal()

    End Sub

    Public Event ColorChanged As IColorPicker.ColorChangedEventHandler Implements IColorPicker.ColorChanged

    Dim _Host As IColorPickerHost
    Public Property Host As IColorPickerHost Implements IColorPicker.Host
        Get
            Return _Host
        End Get
        Set(value As IColorPickerHost)
            _Host = value
        End Set
    End Property

    Private Sub picCMYK_MouseDown(sender As Object, e As MouseEventArgs) Handles picCMYK_C.MouseDown, picCMYK_Y.MouseDown, picCMYK_K.MouseDown, picCMYK_M.MouseDown
        CMYKIsDown = True
        picCMYK_MouseMove(sender, e)
    End Sub

    Private Sub picCMYK_MouseMove(sender As Object, e As MouseEventArgs) Handles picCMYK_C.MouseMove, picCMYK_Y.MouseMove, picCMYK_K.MouseMove, picCMYK_M.MouseMove
        If CMYKIsDown Then
            Dim SenderPic As PictureBox = sender
            ' Clamped to 0 through Width, so dragging past either end pins the channel to 0 or
            ' 255.
            Dim CX As Integer = ToBounds(e.X, 0, SenderPic.Width)
            Dim CIPic As PictureBox = Nothing

            If Not sender Is picCMYK_C Then
            Else
                CIPic = picCMYK_CIndicator
                ' For example, with a width of 200 and CX = 100, 127.5 rounds to 128, and the box
                ' shows 128 / 255 * 100, about 50.2 percent.
                CMYK_C = CInt(CX / SenderPic.Width * 255)

                If Not CMYKIsInc Then
                    txtCMYK_C.Value = CMYK_C / 255 * 100
                    txtCMYK_C.Refresh()
                End If
            End If

            If Not sender Is picCMYK_M Then
            Else
                CIPic = picCMYK_MIndicator
                CMYK_M = CInt(CX / SenderPic.Width * 255)

                If Not CMYKIsInc Then
                    txtCMYK_M.Value = CMYK_M / 255 * 100
                    txtCMYK_M.Refresh()
                End If
            End If

            If Not sender Is picCMYK_Y Then
            Else
                CIPic = picCMYK_YIndicator
                CMYK_Y = CInt(CX / SenderPic.Width * 255)

                If Not CMYKIsInc Then
                    txtCMYK_Y.Value = CMYK_Y / 255 * 100
                    txtCMYK_Y.Refresh()
                End If
            End If

            If Not sender Is picCMYK_K Then
            Else
                CIPic = picCMYK_KIndicator
                CMYK_K = CInt(CX / SenderPic.Width * 255)

                If Not CMYKIsInc Then
                    txtCMYK_K.Value = CMYK_K / 255 * 100
                    txtCMYK_K.Refresh()
                End If
            End If

            If CIPic IsNot Nothing Then
                ' Centers the indicator on CX, offset by the bar's Left, so the indicator must
                ' share the bar's parent coordinates.
                CIPic.Left = CInt(SenderPic.Left + CX - CIPic.Width / 2)
                CIPic.Refresh()
            End If

            Dim CRed As Integer = CMYK_C
            Dim CGreen As Integer = CMYK_M
            Dim CBlue As Integer = CMYK_Y

            CMYK_KRaw = CMYK_K

            ' Red = 255 - clamp(C + K), and likewise for the other two. C = 0, M = 100, Y = 150, K
            ' = 55 gives (200, 100, 50). The clamp matters when channels are set separately, e.g.
            ' C = 200 and K = 100 gives 300, which is capped, so red becomes 0.
            CRed += CMYK_K
            CGreen += CMYK_K
            CBlue += CMYK_K

            CRed = ToBounds(CRed, 0, 255)
            CGreen = ToBounds(CGreen, 0, 255)
            CBlue = ToBounds(CBlue, 0, 255)

            CurColor = Color.FromArgb(255 - CRed, 255 - CGreen, 255 - CBlue)

            ' Listeners get the Host-quantized color, while CurColor keeps the unquantized one.
            RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(Host.QuantizeToCurrentMode(CurColor), False, False, False))

            txtCMYK_C.Refresh()
            txtCMYK_M.Refresh()
            txtCMYK_Y.Refresh()
            txtCMYK_K.Refresh()

            ColorChangedInternal()
        End If
    End Sub

    Private Sub picCMYK_MouseUp(sender As Object, e As MouseEventArgs) Handles picCMYK_C.MouseUp, picCMYK_Y.MouseUp, picCMYK_K.MouseUp, picCMYK_M.MouseUp
        CMYKIsDown = False
        ' Optimizing is offered only after a real press has ended.
        cmdCMYKOptimize.Enabled = True
    End Sub

    Private Sub cmdCMYKOptimize_Click(sender As Object, e As EventArgs) Handles cmdCMYKOptimize.Click
        ' Moves the part shared by C, M and Y into K without changing any sum C + K before
        ' clamping. C = 120, M = 80, Y = 200, K = 10 becomes 40, 0, 120, 90.
        Dim Minimum As Integer = Min(CMYK_C, CMYK_M, CMYK_Y)
        CMYK_C -= Minimum : CMYK_M -= Minimum : CMYK_Y -= Minimum
        CMYK_K += Minimum

        CMYK_C = ToBounds(CMYK_C, 0, 255)
        CMYK_M = ToBounds(CMYK_M, 0, 255)
        CMYK_Y = ToBounds(CMYK_Y, 0, 255)
        CMYK_K = ToBounds(CMYK_K, 0, 255)

        ' Replays the new values through made-up presses so the indicators, boxes and color all
        ' update.
        picCMYK_MouseDown(picCMYK_C, New MouseEventArgs(MouseButtons.Left, 1, CInt(CMYK_C / 255 * picCMYK_C.Width), 1, 0))
        picCMYK_MouseDown(picCMYK_M, New MouseEventArgs(MouseButtons.Left, 1, CInt(CMYK_M / 255 * picCMYK_M.Width), 1, 0))
        picCMYK_MouseDown(picCMYK_Y, New MouseEventArgs(MouseButtons.Left, 1, CInt(CMYK_Y / 255 * picCMYK_Y.Width), 1, 0))
        picCMYK_MouseDown(picCMYK_K, New MouseEventArgs(MouseButtons.Left, 1, CInt(CMYK_K / 255 * picCMYK_K.Width), 1, 0))

        CMYKIsDown = False
    End Sub

    Private Sub txtCMYK_C_ValueChanged(sender As Object, e As EventArgs) Handles txtCMYK_C.ValueChanged
        If Not CMYKIsDown Then
            CMYKIsInc = True

            ' With a Maximum of 100, a Value of 50 gives 127.5, which rounds to 128. The press
            ' then recomputes the channel from the pixel position, but the box keeps the typed
            ' value because CMYKIsInc is set.
            CMYK_C = CType(txtCMYK_C.Value / txtCMYK_C.Maximum * 255, Integer)

            picCMYK_MouseDown(picCMYK_C, New MouseEventArgs(MouseButtons.Left, 1, CInt(CMYK_C / 255 * picCMYK_C.Width), 1, 0))

            ' Both flags must be cleared, or later drags would stop updating the boxes and box
            ' edits would be ignored.
            CMYKIsDown = False
            CMYKIsInc = False
        End If
    End Sub

    Private Sub txtCMYK_M_ValueChanged(sender As Object, e As EventArgs) Handles txtCMYK_M.ValueChanged
        If Not CMYKIsDown Then
            CMYKIsInc = True

            ' Same box-to-channel path as cyan, applied to magenta.
            CMYK_M = CType(txtCMYK_M.Value / txtCMYK_M.Maximum * 255, Integer)

            picCMYK_MouseDown(picCMYK_M, New MouseEventArgs(MouseButtons.Left, 1, CInt(CMYK_M / 255 * picCMYK_M.Width), 1, 0))

            CMYKIsDown = False
            CMYKIsInc = False
        End If
    End Sub

    Private Sub txtCMYK_Y_ValueChanged(sender As Object, e As EventArgs) Handles txtCMYK_Y.ValueChanged
        If Not CMYKIsDown Then
            CMYKIsInc = True

            ' Same box-to-channel path as cyan, applied to yellow.
            CMYK_Y = CType(txtCMYK_Y.Value / txtCMYK_Y.Maximum * 255, Integer)

            picCMYK_MouseDown(picCMYK_Y, New MouseEventArgs(MouseButtons.Left, 1, CInt(CMYK_Y / 255 * picCMYK_Y.Width), 1, 0))

            CMYKIsDown = False
            CMYKIsInc = False
        End If
    End Sub

    Private Sub txtCMYK_K_ValueChanged(sender As Object, e As EventArgs) Handles txtCMYK_K.ValueChanged
        If Not CMYKIsDown Then
            CMYKIsInc = True

            ' Same box-to-channel path as cyan, applied to black.
            CMYK_K = CType(txtCMYK_K.Value / txtCMYK_K.Maximum * 255, Integer)

            picCMYK_MouseDown(picCMYK_K, New MouseEventArgs(MouseButtons.Left, 1, CInt(CMYK_K / 255 * picCMYK_K.Width), 1, 0))

            CMYKIsDown = False
            CMYKIsInc = False
        End If
    End Sub
End Class
