''' <summary>
''' Lets the user choose an opaque gray by dragging on two picture-box strips. The main strip runs
''' from black to white and sets the base level. The bias strip spans 64 levels centred on that base
''' and shifts the result by up to about 32 levels either way. The bias strip and the darker/lighter
''' buttons all send a synthetic mouse-down to the main strip's handler, which is the only place the
''' final gray (base plus bias, clamped to 0..255) is built. Each change redraws the strip bitmaps
''' and raises ColorChanged.
''' </summary>
Public Class pagGray
    Inherits DialogPage
    Implements IColorPicker


    ''' <summary>
    ''' Last color reported through ColorChanged; the gradient routines declare their own local of
    ''' the same name.
    ''' </summary>
    Dim CurColor As Color
    Public Property Host As IColorPickerHost Implements IColorPicker.Host


    Private Sub pagGray_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The gradient routines draw only when these images exist, so they must be created before
        ' the first UpdateColorDisplay.
        picGrayGradient.Image = New Bitmap(picGrayGradient.Width, picGrayGradient.Height)

        picGrayBias.Image = New Bitmap(picGrayBias.Width, picGrayBias.Height)

        UpdateColorDisplay()

    End Sub

    Private Sub pagGray_Unload(sender As Object, e As EventArgs) Handles Me.Unload

        ' Each image is detached before it is disposed, so the picture box never paints a disposed
        ' bitmap.
        Dim oldGradient As Image = picGrayGradient.Image
        picGrayGradient.Image = Nothing
        If oldGradient IsNot Nothing Then oldGradient.Dispose()

        Dim oldBias As Image = picGrayBias.Image
        picGrayBias.Image = Nothing
        If oldBias IsNot Nothing Then oldBias.Dispose()

    End Sub

    'grayscale values
    Dim GrayIsDown As Boolean
    ''' <summary>
    ''' Base level from 0 to 255; GrayIsDown is shared by both strips to gate dragging.
    ''' </summary>
    Dim Gray_Value As Integer
    ''' <summary>
    ''' Offset of about -32..32 set by the bias strip and added only when the final color is built.
    ''' </summary>
    Dim Gray_Bias As Integer
    Const GrayMaxBias As Integer = 64

    Public Sub InitializeWithColor(CurColor As Color) Implements IColorPicker.InitializeWithColor

        Me.CurColor = CurColor

        Gray_Bias = 0
        ' The / gives a Double that is rounded on assignment, e.g. (10+20+31)/3 = 20.33 gives 20.
        Gray_Value = (CInt(CurColor.R) + CInt(CurColor.G) + CInt(CurColor.B)) / 3

    End Sub
    Private Sub ColorChangedInternal()

        DrawGrayscalePrimaryGradient()
        DrawGrayscaleBiasGradient()
        picGrayGradient.Refresh()

    End Sub

    Public Event ColorChanged(sender As Object, e As ColorChangeEventArgs) Implements IColorPicker.ColorChanged

    Private Sub picBasicColor_Click(sender As Object, e As EventArgs)

        Dim x As Label = sender

        CurColor = x.BackColor

        RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CurColor, False, False, False))

    End Sub

    Private Sub UpdateColorDisplay()

        ColorChangedInternal()
        RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CurColor, False, False, False))

    End Sub
    Private Sub picGrayGradient_MouseDown(sender As Object, e As MouseEventArgs) Handles picGrayGradient.MouseDown

        GrayIsDown = True

        picGrayGradient_MouseMove(sender, e)

    End Sub

    Private Sub picGrayGradient_MouseMove(sender As Object, e As MouseEventArgs) Handles picGrayGradient.MouseMove

        If GrayIsDown Then

            Dim Xa As Integer = ToBounds(e.X, 0, picGrayGradient.Width)
            ' Example: on a 200-pixel strip, X=100 gives 127.5, rounded to 128; clamping X keeps
            ' the level within 0..255.
            Gray_Value = Xa / picGrayGradient.Width * 255
            ' Example: level 250 with bias 20 clamps to 255.
            Dim GrayFinal As Integer = ToBounds(Gray_Value + Gray_Bias, 0, 255)
            CurColor = Color.FromArgb(GrayFinal, GrayFinal, GrayFinal)

            UpdateColorDisplay()

            DrawGrayscaleBiasGradient()
            picGrayGradient.Refresh()
            picGrayBias.Refresh()

        End If

    End Sub

    Private Sub picGrayGradient_MouseUp(sender As Object, e As MouseEventArgs) Handles picGrayGradient.MouseUp

        GrayIsDown = False

    End Sub

    Private Sub picGrayGradient_Paint(sender As Object, e As PaintEventArgs) Handles picGrayGradient.Paint

        Dim W As Integer = picGrayGradient.Width
        Dim H As Integer = picGrayGradient.Height
        ' The marker follows the unbiased base level; M places an 8-pixel ring just above
        ' mid-height, and the lines break around it.
        Dim X As Integer = Gray_Value / 255 * W - 1
        Dim M As Integer = H / 2 - 8

        Using WhitePen As New Pen(Color.White), BlackPen As New Pen(Color.Black)
            ' A white line with a black line one pixel to its left keeps the marker visible over
            ' both dark and light shades.
            e.Graphics.DrawLine(WhitePen, X, 0, X, M)
            e.Graphics.DrawLine(WhitePen, X, M + 8, X, H)
            e.Graphics.DrawEllipse(BlackPen, X - 4, M, 8, 8)

            e.Graphics.DrawLine(BlackPen, X - 1, 0, X - 1, M)
            e.Graphics.DrawLine(BlackPen, X - 1, M + 8, X - 1, H)
            e.Graphics.DrawEllipse(WhitePen, X - 3, M + 1, 6, 6)
        End Using

    End Sub
    Private Sub DrawGrayscaleBiasGradient()
        If picGrayBias.Image Is Nothing = False Then
            Dim toDraw As Graphics = Graphics.FromImage(picGrayBias.Image)
            Dim CurColor As Color
            For x = 0 To picGrayGradient.Image.Width
                ' Columns run from base-32 to base+32, e.g. base 100 on a 200-pixel strip gives 68
                ' at x=0 and 132 at x=200.
                Dim N As Integer = ToBounds(Gray_Value + (x - picGrayBias.Image.Width / 2) / picGrayBias.Image.Width * 64, 0, 255)
                CurColor = Color.FromArgb(N, N, N)
                Using LinePen As New Pen(CurColor)
                    toDraw.DrawLine(LinePen, x, 0, x, picGrayBias.Image.Height)
                End Using
            Next x
            toDraw.Dispose()
        End If
    End Sub
    Private Sub DrawGrayscalePrimaryGradient()

        If picGrayGradient.Image Is Nothing = False Then

            Dim toDraw As Graphics = Graphics.FromImage(picGrayGradient.Image)

            Dim CurColor As Color

            For x = 0 To picGrayGradient.Image.Width
                ' x equal to the width gives exactly 255, so the right edge is pure white.
                Dim N As Integer = x / picGrayGradient.Image.Width * 255
                CurColor = Color.FromArgb(N, N, N)
                Using LinePen As New Pen(CurColor)
                    toDraw.DrawLine(LinePen, x, 0, x, picGrayGradient.Image.Height)
                End Using
            Next x

            toDraw.Dispose()

        End If
    End Sub
    Private Sub picGrayBias_Click(sender As Object, e As EventArgs) Handles picGrayBias.Click

    End Sub

    Private Sub picGrayBias_MouseDown(sender As Object, e As MouseEventArgs) Handles picGrayBias.MouseDown

        GrayIsDown = True
        picGrayBias_MouseMove(sender, e)

    End Sub

    Private Sub picGrayBias_MouseMove(sender As Object, e As MouseEventArgs) Handles picGrayBias.MouseMove

        If GrayIsDown Then

            Dim Xa As Integer = ToBounds(e.X, 0, picGrayBias.Width)
            ' Example: width 200 and pointer at 150 gives (150-100)/200*64 = 16.
            Gray_Bias = (Xa - (picGrayBias.Width / 2)) / picGrayBias.Width * 64

            ' Runs the main handler at the column of the base level, so it rebuilds the gray with
            ' the new bias; the level is read back from that pixel and can shift by rounding.
            picGrayGradient_MouseDown(picGrayGradient, New MouseEventArgs(MouseButtons.Left, 1, Gray_Value / 255 * picGrayGradient.Width, 1, 0))

            DrawGrayscaleBiasGradient()
            picGrayGradient.Refresh()
            picGrayBias.Refresh()

            ' Centres the indicator under the pointer, in the parent's coordinates.
            picGrayBias_Indicator.Left = picGrayBias.Left + Xa - (picGrayBias_Indicator.Width / 2)
            picGrayBias_Indicator.Refresh()

        End If

    End Sub

    Private Sub picGrayBias_MouseUp(sender As Object, e As MouseEventArgs) Handles picGrayBias.MouseUp

        GrayIsDown = False

    End Sub

    Private Sub cmdGrayDarker_Click(sender As Object, e As EventArgs) Handles cmdGrayDarker.Click

        Gray_Value -= 1
        If Gray_Value < 0 Then Gray_Value = 0
        ' Reuses the main handler to apply the bias; because the level is read back from a pixel
        ' column, one step on a narrow strip can land on a neighbouring level.
        picGrayGradient_MouseDown(picGrayGradient, New MouseEventArgs(MouseButtons.Left, 1, Gray_Value / 255 * picGrayGradient.Width, 1, 0))
        ' Clears the flag the synthetic press set, so mouse moves without a real press don't drag.
        GrayIsDown = False
        UpdateColorDisplay()

    End Sub

    Private Sub cmdGrayLighter_Click(sender As Object, e As EventArgs) Handles cmdGrayLighter.Click

        Gray_Value += 1
        If Gray_Value > 255 Then Gray_Value = 255
        ' Same sequence as the darker button, stepping up and clamping at 255.
        picGrayGradient_MouseDown(picGrayGradient, New MouseEventArgs(MouseButtons.Left, 1, Gray_Value / 255 * picGrayGradient.Width, 1, 0))
        GrayIsDown = False
        UpdateColorDisplay()

    End Sub

End Class
