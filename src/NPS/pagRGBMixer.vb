''' <summary>
''' Four-channel colour mixer: dragging across the red, green, blue or alpha bar, or typing in the
''' matching numeric box, sets that channel, moves its indicator, rebuilds CurColor and raises
''' ColorChanged. Mouse and box input both go through picRGB_MouseDown and picRGB_MouseMove, and the
''' box handlers and ColorChangedInternal synthesise a left-button press at the pixel matching a
''' 0–255 value. RGBIsDown and RGBIsInc keep the bars and boxes from re-triggering each other. The
''' bars show either fixed ramps or ramps built from the other current channels, and that choice is
''' stored in settings between loads.
''' </summary>
Public Class pagRGBMixer
    Inherits DialogPage
    Implements IColorPicker

    Public Property Host As IColorPickerHost Implements IColorPicker.Host

    ''' <summary>
    ''' True between a real or synthetic press and its release; MouseMove acts only while it is set,
    ''' and the box handlers ignore changes made while it is set.
    ''' </summary>
    Private RGBIsDown As Boolean
    ''' <summary>
    ''' Set while a box is driving its bar, so MouseMove does not write the value back into that
    ''' same box.
    ''' </summary>
    Private RGBIsInc As Boolean
    ''' <summary>
    ''' Selects dynamic ramps in DrawRGBGradients and mirrors the Dynamic toolbar button.
    ''' </summary>
    Private RGBDynamic As Boolean

    ''' <summary>
    ''' Channel values from 0 to 255; CurColor is rebuilt from all four on every bar update.
    ''' </summary>
    Private RGB_R As Integer
    Private RGB_G As Integer
    Private RGB_B As Integer
    Private RGB_A As Integer

    Private CurColor As Color

    Public Event ColorChanged As IColorPicker.ColorChangedEventHandler Implements IColorPicker.ColorChanged

    Private Sub pagRGBMixer_Load(sender As Object, e As EventArgs) Handles Me.Load
        tsSRGBMixer.Renderer = NPSProRenderBorderless
        tsSRGBMixer.LayoutStyle = ToolStripLayoutStyle.Flow

        ' Each bar gets a bitmap at its current size, and DrawRGBGradients casts Image back to
        ' Bitmap, so these must exist before any drawing.
        picRGB_R.Image = New Bitmap(picRGB_R.Width, picRGB_R.Height)
        picRGB_G.Image = New Bitmap(picRGB_G.Width, picRGB_G.Height)
        picRGB_B.Image = New Bitmap(picRGB_B.Width, picRGB_B.Height)
        picRGB_A.Image = New Bitmap(picRGB_A.Width, picRGB_A.Height)

        If NPSSettings.ReadSettingBool("ColorPicker", "RGBMixer_Dynamic", False) Then
            ' Reuses the toolbar click handler so the buttons, RGBDynamic and the ramps stay in
            ' step.
            tsSRGBMixer_Click(tsSRGBMixer_Dynamic, Nothing)
        End If

        ColorChangedInternal()
    End Sub

    Private Sub pagRGBMixer_Unload(sender As Object, e As EventArgs) Handles Me.Unload
        NPSSettings.WriteSetting("ColorPicker", "RGBMixer_Dynamic", tsSRGBMixer_Dynamic.Checked)
    End Sub

    Public Sub InitializeWithColor(CurColor As Color) Implements IColorPicker.InitializeWithColor
        Me.CurColor = CurColor
        ColorChangedInternal()
    End Sub

    Private Sub ColorChangedInternal()
        ' Ramps are drawn from the channel fields before they take CurColor's values, and each
        ' synthetic press below redraws them through MouseMove.
        DrawRGBGradients()
        RGB_R = CurColor.R
        RGB_G = CurColor.G
        RGB_B = CurColor.B
        RGB_A = CurColor.A
        ' Maps 0–255 to a pixel: on a 256-pixel bar, R=128 gives CInt(128/255*256)=129, and
        ' MouseMove turns 129 back into CInt(129/256*255)=128. Each press writes its box, whose
        ' ValueChanged handler returns early because RGBIsDown is set, and raises ColorChanged.
        picRGB_MouseDown(picRGB_R, New MouseEventArgs(MouseButtons.Left, 1, CInt(RGB_R / 255 * picRGB_R.Width), 1, 0))
        picRGB_MouseDown(picRGB_G, New MouseEventArgs(MouseButtons.Left, 1, CInt(RGB_G / 255 * picRGB_G.Width), 1, 0))
        picRGB_MouseDown(picRGB_B, New MouseEventArgs(MouseButtons.Left, 1, CInt(RGB_B / 255 * picRGB_B.Width), 1, 0))
        picRGB_MouseDown(picRGB_A, New MouseEventArgs(MouseButtons.Left, 1, CInt(RGB_A / 255 * picRGB_A.Width), 1, 0))
        ' Clears the flag left by the synthetic presses, so later moves without a real press do
        ' nothing.
        RGBIsDown = False
    End Sub

    Private Sub DrawRGBGradients()
        If RGBDynamic Then
            ' Dynamic ramps sweep one channel from 0 to 255 while holding the others at their
            ' current values, previewing the colours reachable along each bar.
            DrawBasicGradient(DirectCast(picRGB_R.Image, Bitmap), Color.FromArgb(RGB_A, 0, RGB_G, RGB_B), Color.FromArgb(RGB_A, 255, RGB_G, RGB_B), False, Nothing)
            DrawBasicGradient(DirectCast(picRGB_G.Image, Bitmap), Color.FromArgb(RGB_A, RGB_R, 0, RGB_B), Color.FromArgb(RGB_A, RGB_R, 255, RGB_B), False, Nothing)
            DrawBasicGradient(DirectCast(picRGB_B.Image, Bitmap), Color.FromArgb(RGB_A, RGB_R, RGB_G, 0), Color.FromArgb(RGB_A, RGB_R, RGB_G, 255), False, Nothing)
            DrawBasicGradient(DirectCast(picRGB_A.Image, Bitmap), Color.FromArgb(0, RGB_R, RGB_G, RGB_B), Color.FromArgb(255, RGB_R, RGB_G, RGB_B), False, Nothing)
        Else
            ' Static ramps run from black to the pure channel colour; the alpha bar still follows
            ' the current RGB, from transparent to opaque.
            DrawBasicGradient(DirectCast(picRGB_R.Image, Bitmap), Color.Black, Color.FromArgb(255, 0, 0), False, Nothing)
            DrawBasicGradient(DirectCast(picRGB_G.Image, Bitmap), Color.Black, Color.FromArgb(0, 255, 0), False, Nothing)
            DrawBasicGradient(DirectCast(picRGB_B.Image, Bitmap), Color.Black, Color.FromArgb(0, 0, 255), False, Nothing)
            DrawBasicGradient(DirectCast(picRGB_A.Image, Bitmap), Color.Transparent, Color.FromArgb(RGB_R, RGB_G, RGB_B), False, Nothing)
        End If
        picRGB_R.Refresh()
        picRGB_G.Refresh()
        picRGB_B.Refresh()
        picRGB_A.Refresh()
    End Sub

    Private Sub picRGB_MouseDown(sender As Object, e As MouseEventArgs) Handles picRGB_A.MouseDown, picRGB_B.MouseDown, picRGB_G.MouseDown, picRGB_R.MouseDown
        ' Setting the flag and handling the position at once lets a click without any movement
        ' still set the channel.
        RGBIsDown = True
        picRGB_MouseMove(sender, e)
    End Sub

    Private Sub picRGB_MouseMove(sender As Object, e As MouseEventArgs) Handles picRGB_A.MouseMove, picRGB_B.MouseMove, picRGB_G.MouseMove, picRGB_R.MouseMove
        If RGBIsDown Then
            Dim picRGBValue As PictureBox = DirectCast(sender, PictureBox)
            ' X goes through ToBounds with 0 and the bar width, since a drag can carry the pointer
            ' past either end.
            Dim Value As Integer = ToBounds(e.X, 0, picRGBValue.Width)
            Dim picRGBIndicatorValue As PictureBox = Nothing
            If sender Is picRGB_R Then
                picRGBIndicatorValue = picRGB_RIndicator
                ' Pixel to channel: on a 200-pixel bar, x=100 gives CInt(127.5), which VB rounds
                ' half to even, giving 128.
                RGB_R = CInt(Value / picRGBValue.Width * 255)
                If Not RGBIsInc Then
                    txtRGB_R.Value = RGB_R
                    txtRGB_R.Refresh()
                End If
            End If
            If sender Is picRGB_G Then
                picRGBIndicatorValue = picRGB_GIndicator
                RGB_G = CInt(Value / picRGBValue.Width * 255)
                If Not RGBIsInc Then
                    txtRGB_G.Value = RGB_G
                    txtRGB_G.Refresh()
                End If
            End If
            If sender Is picRGB_B Then
                picRGBIndicatorValue = picRGB_BIndicator
                RGB_B = CInt(Value / picRGBValue.Width * 255)
                If Not RGBIsInc Then
                    txtRGB_B.Value = RGB_B
                    txtRGB_B.Refresh()
                End If
            End If
            If sender Is picRGB_A Then
                picRGBIndicatorValue = picRGB_AIndicator
                RGB_A = CInt(Value / picRGBValue.Width * 255)
                If Not RGBIsInc Then
                    txtRGB_A.Value = RGB_A
                    txtRGB_A.Refresh()
                End If
            End If
            If Not picRGBIndicatorValue Is Nothing Then
                ' Centres the indicator on the pointer, using the bar's Left as the offset in the
                ' shared parent.
                picRGBIndicatorValue.Left = CInt(picRGBValue.Left + Value - (picRGBIndicatorValue.Width / 2))
                picRGBIndicatorValue.Refresh()
            End If
            ' Each move rebuilds the colour from all four fields and redraws, so dynamic ramps
            ' follow the drag.
            CurColor = Color.FromArgb(RGB_A, RGB_R, RGB_G, RGB_B)
            RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CurColor, False, False, False))
            DrawRGBGradients()
        End If
    End Sub

    Private Sub picRGB_MouseUp(sender As Object, e As MouseEventArgs) Handles picRGB_A.MouseUp, picRGB_B.MouseUp, picRGB_G.MouseUp, picRGB_R.MouseUp
        ' Ends the drag; moves after this are ignored until the next press.
        RGBIsDown = False
    End Sub

    Private Sub tsSRGBMixer_Click(sender As Object, e As EventArgs) Handles tsSRGBMixer_Static.Click, tsSRGBMixer_Dynamic.Click
        ' The two buttons act as a pair; any other sender leaves both checks as they were.
        If sender Is tsSRGBMixer_Static Then
            tsSRGBMixer_Static.Checked = True
            tsSRGBMixer_Dynamic.Checked = False
        ElseIf sender Is tsSRGBMixer_Dynamic Then
            tsSRGBMixer_Static.Checked = False
            tsSRGBMixer_Dynamic.Checked = True
        End If
        RGBDynamic = tsSRGBMixer_Dynamic.Checked
        DrawRGBGradients()
    End Sub

    Private Sub txtRGB_R_ValueChanged(sender As Object, e As EventArgs) Handles txtRGB_R.ValueChanged
        ' Skipped when the change came from a bar, which breaks the loop between box and bar.
        If Not RGBIsDown Then
            RGBIsInc = True
            RGB_R = Convert.ToInt32(txtRGB_R.Value)
            picRGB_MouseDown(picRGB_R, New MouseEventArgs(MouseButtons.Left, 1, CInt(RGB_R / 255 * picRGB_R.Width), 1, 0))
            ' Resetting both flags ends the synthetic press so the next box change is handled.
            RGBIsDown = False
            RGBIsInc = False
        End If
    End Sub

    Private Sub txtRGB_G_ValueChanged(sender As Object, e As EventArgs) Handles txtRGB_G.ValueChanged
        If Not RGBIsDown Then
            ' The green, blue and alpha boxes follow the same steps as the red one.
            RGBIsInc = True
            RGB_G = Convert.ToInt32(txtRGB_G.Value)
            picRGB_MouseDown(picRGB_G, New MouseEventArgs(MouseButtons.Left, 1, CInt(RGB_G / 255 * picRGB_G.Width), 1, 0))
            RGBIsDown = False
            RGBIsInc = False
        End If
    End Sub

    Private Sub txtRGB_B_ValueChanged(sender As Object, e As EventArgs) Handles txtRGB_B.ValueChanged
        If Not RGBIsDown Then
            RGBIsInc = True
            RGB_B = Convert.ToInt32(txtRGB_B.Value)
            picRGB_MouseDown(picRGB_B, New MouseEventArgs(MouseButtons.Left, 1, CInt(RGB_B / 255 * picRGB_B.Width), 1, 0))
            RGBIsDown = False
            RGBIsInc = False
        End If
    End Sub

    Private Sub txtRGB_A_ValueChanged(sender As Object, e As EventArgs) Handles txtRGB_A.ValueChanged
        If Not RGBIsDown Then
            RGBIsInc = True
            RGB_A = Convert.ToInt32(txtRGB_A.Value)
            picRGB_MouseDown(picRGB_A, New MouseEventArgs(MouseButtons.Left, 1, CInt(RGB_A / 255 * picRGB_A.Width), 1, 0))
            RGBIsDown = False
            RGBIsInc = False
        End If
    End Sub

End Class
