' Shows a square gradient built from two swatch colors, and lets the user pick a color from it by
' clicking or dragging. The gradient is redrawn whenever a swatch or the combo-box base color
' changes. The mouse handlers store the crosshair position, read the pixel under it into CurColor
' and raise ColorChanged, and Paint then draws the crosshair. Load must run first, because it
' creates the bitmap that drawing and picking use.
Imports Zentavia.NPS.BuildPaint

Public Class pagCustom
    Implements IColorPicker

    ''' <summary>
    ''' True between MouseDown and MouseUp; MouseMove picks colors only while it is set.
    ''' </summary>
    Private CustomGradientIsDown As Boolean
    ''' <summary>
    ''' CustomGradient_X and CustomGradient_Y hold the crosshair in client coordinates; MouseMove
    ''' writes them and Paint reads them.
    ''' </summary>
    Private CustomGradient_X, CustomGradient_Y, CustomGradientMode As Integer
    Private CustomGradientColor1, CustomGradientColor2 As Color
    ''' <summary>
    ''' Each gradient pixel's channels are XORed with this color; a White base inverts them (v XOR
    ''' 255 = 255 - v).
    ''' </summary>
    Private CustomGradientBase As Color = Color.Black
    Private CurColor As Color

    Private Sub pagCustom_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'set custom tab controls
        cboCustomGradientBase.SelectedIndex = 0
        ' Both dimensions use the client width, so the bitmap is square; StretchImage scales it to
        ' the client area, and MouseMove maps between the two sizes.
        picCustomGradient.Image = New Bitmap(picCustomGradient.ClientSize.Width, picCustomGradient.ClientSize.Width)
        picCustomGradient.SizeMode = PictureBoxSizeMode.StretchImage
        DrawCustomGradient()
    End Sub

    Private Sub pagCustom_Unload(sender As Object, e As EventArgs) Handles MyBase.Unload

    End Sub

    Public Sub InitializeWithColor(CurColor As Color) Implements IColorPicker.InitializeWithColor
        ' Only the stored color and the listeners change; the crosshair stays where it was.
        Me.CurColor = CurColor
        ColorChangedInternal()
    End Sub

    Private Sub ColorChangedInternal()
        RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CurColor, False, False, False))
    End Sub

    Public Event ColorChanged(sender As Object, e As ColorChangeEventArgs) Implements IColorPicker.ColorChanged

    ''' <summary>
    ''' draw the custom gradient image
    ''' must set dialog control inits first
    ''' </summary>
    Private Sub DrawCustomGradient()
        Dim MixColor As Color
        Dim i, j, X, Y, X1, Y1, Center, rE, gE, bE, br, bg, bb As Integer

        ' The two end colors are always re-read from the swatch labels' BackColor.
        CustomGradientColor1 = picCustomColor1.BackColor 'use control color values
        CustomGradientColor2 = picCustomColor2.BackColor
        With CType(picCustomGradient.Image, Bitmap)
            rE = CustomGradientColor1.R
            gE = CustomGradientColor1.G
            bE = CustomGradientColor1.B
            br = CustomGradientColor2.R
            bg = CustomGradientColor2.G
            bb = CustomGradientColor2.B

            For X = 0 To .Width - 1
                For Y = 0 To .Height - 1
                    X1 = X - 100
                    Y1 = Y + 0
                    Center = Math.Abs(Y1 - .Height)
                    Dim r, g, b As Integer
                    ' The *100 and /100 cancel, so the top row gives color2 and rows further down
                    ' move toward color1; e.g. at Y=0, r = br.
                    r = (rE * (Y1 / .Width) * 100 + br * (Center / .Height) * 100) / 100
                    g = (gE * (Y1 / .Width) * 100 + bg * (Center / .Height) * 100) / 100
                    b = (bE * (Y1 / .Width) * 100 + bb * (Center / .Height) * 100) / 100
                    ' Adds a horizontal ramp of 300*(X-100)/Width; in a 200-wide bitmap that is
                    ' -150 at X=0 and about +148 at X=199.
                    r = r + (X1 / .Width) * 300
                    g = g + (X1 / .Width) * 300
                    b = b + (X1 / .Width) * 300
                    ' Clamping before the XOR keeps each channel within 0..255.
                    r = mdlMath.ToBounds(r, 0, 255) Xor (CustomGradientBase.R)
                    g = mdlMath.ToBounds(g, 0, 255) Xor (CustomGradientBase.G)
                    b = mdlMath.ToBounds(b, 0, 255) Xor (CustomGradientBase.B) 'use control values now
                    MixColor = Color.FromArgb(r, g, b)

                    i = X
                    j = Y
                    i = mdlMath.ToBounds(i, 0, .Width)
                    j = mdlMath.ToBounds(j, 0, .Height)
                    .SetPixel(i, j, MixColor)
                Next
            Next
        End With
    End Sub

    Private Sub picCustomGradient_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCustomGradient.MouseDown

        CustomGradientIsDown = True
        ' Calling MouseMove here lets a single click pick a color without dragging.
        picCustomGradient_MouseMove(sender, e)
    End Sub

    Private Sub picCustomGradient_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCustomGradient.MouseMove

        If CustomGradientIsDown Then
            CustomGradient_X = mdlMath.ToBounds(e.X, 0, picCustomGradient.ClientSize.Width - 1)
            CustomGradient_Y = mdlMath.ToBounds(e.Y, 0, picCustomGradient.ClientSize.Height - 1)
            Dim GradientBitmap = CType(picCustomGradient.Image, Bitmap)
            ' Client coordinates are scaled to bitmap coordinates with integer division; e.g.
            ' client width 300, bitmap 200, X=150 gives 150*200\300 = 100.
            CurColor = GradientBitmap.GetPixel(CustomGradient_X * GradientBitmap.Width \ picCustomGradient.ClientSize.Width, CustomGradient_Y * GradientBitmap.Height \ picCustomGradient.ClientSize.Height)
            ColorChangedInternal()
            picCustomGradient.Refresh()
        End If

    End Sub

    Private Sub picCustomGradient_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCustomGradient.MouseUp

        CustomGradientIsDown = False

    End Sub


    Private Sub picCustomGradient_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picCustomGradient.Paint
        Dim TmpColor As Color
        ' The crosshair uses the inverse of the picked color so that it stays visible against it.
        TmpColor = Color.FromArgb(255 - CurColor.R, 255 - CurColor.G, 255 - CurColor.B)
        Using CrossPen As New Pen(TmpColor)
            e.Graphics.DrawLine(CrossPen, CustomGradient_X, 0, CustomGradient_X, picCustomGradient.Height)
            e.Graphics.DrawLine(CrossPen, 0, CustomGradient_Y, picCustomGradient.Width, CustomGradient_Y)
        End Using
    End Sub

    Private Sub picCustomColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picCustomColor1.Click, picCustomColor2.Click


        Dim control = CType(sender, Label)
        With dlgColor
            .AllowFullOpen = True
            .AnyColor = False
            Dim r = .ShowDialog()
            ' Cancelling the dialog leaves the swatch and the gradient unchanged.
            If r = DialogResult.OK Then
                control.BackColor = .Color
            End If
            If r = DialogResult.OK Then
                If control Is picCustomColor1 Then
                    CustomGradientColor1 = control.BackColor
                ElseIf control Is picCustomColor2 Then
                    CustomGradientColor2 = control.BackColor
                End If
                DrawCustomGradient()
                picCustomGradient.Refresh()
            End If
        End With
    End Sub

    Private Sub cboCustomGradientBase_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCustomGradientBase.SelectedIndexChanged

        ' Indices outside 0..8 keep the previous base color.
        Select Case cboCustomGradientBase.SelectedIndex
            Case 0
                CustomGradientBase = Color.Black
            Case 1
                CustomGradientBase = Color.White
            Case 2
                CustomGradientBase = Color.Red
            Case 3
                CustomGradientBase = Color.Lime
            Case 4
                CustomGradientBase = Color.Blue
            Case 5
                CustomGradientBase = Color.Yellow
            Case 6
                CustomGradientBase = Color.Cyan
            Case 7
                CustomGradientBase = Color.Magenta
            Case 8
                CustomGradientBase = Color.Yellow
        End Select
        ' Skips drawing during Load, before the bitmap is created.
        If picCustomGradient.Image IsNot Nothing Then
            DrawCustomGradient()
            picCustomGradient.Refresh()
        End If
    End Sub

    Public Property Host As IColorPickerHost Implements IColorPicker.Host

End Class
