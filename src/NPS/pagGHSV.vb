Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Public Class pagGHSV
    Implements IColorPicker

    Public Property Host As IColorPickerHost Implements IColorPicker.Host
    ''' <summary>
    ''' Drag flag shared by both picture boxes: set by either MouseDown, cleared by either MouseUp,
    ''' and checked by both MouseMove handlers so that motion only changes the colour while the left
    ''' button is held.
    ''' </summary>
    Private GHSVIsDown As Boolean
    Private GHSVPosX As Integer
    Private GHSVPosY As Integer
    ''' <summary>
    ''' Row in the hue strip that marks the current hue, in pixels from the top; the plane gradient
    ''' derives its hue from this row.
    ''' </summary>
    Private GHSVPosZ As Integer
    Private GHSV_H As Integer
    Private GHSV_S As Integer
    Private GHSV_V As Integer
    ''' <summary>
    ''' Diameter of the inner white marker circle; the black outer circle is two pixels wider.
    ''' </summary>
    Private Const GHSVSelectorWidth As Integer = 8
    Private GHSVBase As Integer
    Private IsUpdating As Boolean
    Private CurColor As Color

    Private Sub pagGHSV_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The hue strip's bitmap has to exist before DrawGHSVBaseGradient draws into it and before
        ' the MouseMove handler reads its height.
        picGHSVPrimary.Image = New Bitmap(picGHSVPrimary.Width, picGHSVPrimary.Height)
        Call DrawGHSVBaseGradient()
        ColorChangedInternal()
    End Sub

    Private Sub pagGHSV_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
    End Sub

    Public Sub InitializeWithColor(ByVal CurColor As Color) Implements IColorPicker.InitializeWithColor
        Me.CurColor = CurColor

        Dim GHSV As New ColorSpaces.HSV(CurColor)
        GHSV_H = GHSV.Hue
        GHSV_S = GHSV.Saturation
        GHSV_V = GHSV.Value

        ' Maps the colour into pixel positions: hue 180 on a 256-pixel strip gives row 128, and
        ' full value gives row 0 because brightness grows upward.
        GHSVPosZ = CInt(GHSV.Hue / 360 * picGHSVPrimary.Height)
        GHSVPosX = CInt(GHSV.Saturation / 255 * picGHSVGradient.Width)
        GHSVPosY = CInt((1 - GHSV.Value / 255) * picGHSVGradient.Height)


        ' Replaces the plane bitmap with a fresh one of the control's size, which
        ' DrawGHSVPlaneGradient then fills; the plane is only drawn once this has run.
        If picGHSVGradient.Image IsNot Nothing Then picGHSVGradient.Image.Dispose()
        picGHSVGradient.Image = New Bitmap(picGHSVGradient.Width, picGHSVGradient.Height)

        ' Simulates a left click on the hue strip at the stored hue row. This moves the arrows,
        ' redraws the plane and re-picks the pixel at the stored saturation and value position.
        Call picGHSVPrimary_MouseDown(Nothing, New MouseEventArgs(MouseButtons.Left, 1, 0, GHSVPosZ, 0))

        ' Clears the flag left by the simulated click so plain mouse movement does not drag the
        ' selection.
        GHSVIsDown = False

        ColorChangedInternal()
    End Sub


    Private Sub ColorChangedInternal()
        RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CurColor, False, False, False))
    End Sub

    Public Event ColorChanged As IColorPicker.ColorChangedEventHandler Implements IColorPicker.ColorChanged


    Private Sub picGHSVPrimary_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picGHSVPrimary.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            GHSVIsDown = True
            Call picGHSVPrimary_MouseMove(sender, e)
        End If
    End Sub

    Private Sub picGHSVPrimary_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picGHSVPrimary.MouseMove
        If GHSVIsDown Then
            ' Clamps to the strip so dragging past either end keeps the first or last hue row.
            Dim Y As Integer = ToBounds(e.Y, 0, picGHSVPrimary.Image.Height - 1)
            GHSVPosZ = Y
            ' Centres both arrows vertically on the chosen row.
            picGHSVArrow1.Top = CInt(0 + picGHSVPrimary.Top + Y - picGHSVArrow1.Height / 2)
            picGHSVArrow2.Top = picGHSVArrow1.Top
            picGHSVArrow1.Refresh()
            picGHSVArrow2.Refresh()

            Call DrawGHSVGradient()
            ' Re-reads the pixel under the unchanged plane marker from the newly drawn bitmap, so
            ' the current colour follows the new hue.
            Call picGHSVGradient_MouseDown(sender, New MouseEventArgs(MouseButtons.Left, 1, GHSVPosX, GHSVPosY, 0))

            ColorChangedInternal()

            picGHSVGradient.Refresh()

        End If
    End Sub

    Private Sub picGHSVPrimary_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picGHSVPrimary.MouseUp
        GHSVIsDown = False
    End Sub

    Private Sub DrawGHSVGradient()
        Call DrawGHSVPlaneGradient()
    End Sub

    Private Sub DrawGHSVBaseGradient()
        Dim iY As Integer
        Dim rgbRGB As Color
        Dim g As Graphics = Graphics.FromImage(picGHSVPrimary.Image)
        For iY = 0 To picGHSVPrimary.Image.Height - 1
            ' Each row gets one fully saturated, full-value hue. For example, row 128 of a 256-row
            ' strip gives CInt(0.5 * 360) = 180.
            rgbRGB = ColorSpaces.HSV.HSVtoColor(CInt(iY / picGHSVPrimary.Image.Height * 360), 255, 255)
            Using p As New Pen(rgbRGB)
                g.DrawLine(p, 0, iY, picGHSVPrimary.Image.Width, iY)
            End Using
        Next
        g.Dispose()
        picGHSVPrimary.Refresh()
    End Sub

    Private Sub DrawGHSVPlaneGradient()
        Dim Bmp As Bitmap = CType(picGHSVGradient.Image, Bitmap)

        Dim X, Y, i As Integer
        Dim R, G, B As Integer

        Dim BmpData As BitmapData
        Dim Byt() As Byte
        Dim ArraySize As Integer
        ' In 32bpp RGB, each pixel takes four bytes in blue, green, red order and the fourth byte
        ' is unused. This is why the loop writes three bytes and advances i by 4.
        BmpData = Bmp.LockBits(New Rectangle(0, 0, Bmp.Width, Bmp.Height), ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format32bppRgb)
        ArraySize = BmpData.Stride * BmpData.Height
        ReDim Byt(ArraySize)
        Marshal.Copy(BmpData.Scan0, Byt, 0, ArraySize)

        ' Inverse of the hue-to-row mapping in InitializeWithColor.
        Dim iH As Integer = CInt(GHSVPosZ / picGHSVPrimary.Height * 360)
        Dim [iS] As Integer
        Dim iV As Integer

        i = 0
        For Y = 0 To Bmp.Height - 1
            For X = 0 To Bmp.Width - 1

                ' Saturation grows left to right and value grows bottom to top. At X = 0 the
                ' saturation is slightly negative, so the RGB results are clamped below because
                ' CByte fails outside 0 to 255.
                [iS] = CInt((X - 1) / (Bmp.Width - 2) * 255)
                iV = CInt((Bmp.Height - Y - 1) / (Bmp.Height - 2) * 255)


                ColorSpaces.HSV.HSVtoRGB(iH, [iS], iV, R, G, B)

                If R > 255 Then R = 255
                If G > 255 Then G = 255
                If B > 255 Then B = 255
                If R < 0 Then R = 0
                If G < 0 Then G = 0
                If B < 0 Then B = 0
                Byt(i) = CByte(B)
                Byt(i + 1) = CByte(G)
                Byt(i + 2) = CByte(R)
                i = i + 4
            Next X
        Next Y

        Marshal.Copy(Byt, 0, BmpData.Scan0, ArraySize)
        Bmp.UnlockBits(BmpData)
        Byt = Nothing
        BmpData = Nothing
        picGHSVGradient.Image = Bmp
    End Sub

    Private Sub picGHSVGradient_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picGHSVGradient.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            GHSVIsDown = True
            Call picGHSVGradient_MouseMove(sender, e)
        End If
    End Sub

    Private Sub picGHSVGradient_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picGHSVGradient.MouseMove
        If GHSVIsDown Then
            Dim X As Integer = ToBounds(e.X, 0, picGHSVGradient.Image.Width - 1)
            Dim Y As Integer = ToBounds(e.Y, 0, picGHSVGradient.Image.Height - 1)

            ' The colour is taken from the rendered pixel rather than computed, and its HSV
            ' components are then derived from that pixel.
            CurColor = CType(picGHSVGradient.Image, Bitmap).GetPixel(X, Y)

            Dim HSV As New ColorSpaces.HSV(CurColor)
            GHSV_H = HSV.Hue
            GHSV_S = HSV.Saturation
            GHSV_V = HSV.Value

            ColorChangedInternal()

            GHSVPosX = X
            GHSVPosY = Y

            picGHSVGradient.Refresh()

        End If
    End Sub

    Private Sub picGHSVGradient_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picGHSVGradient.MouseUp
        GHSVIsDown = False
    End Sub

    Private Sub picGHSVGradient_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picGHSVGradient.Paint
        Dim X As Integer = GHSVPosX
        Dim Y As Integer = GHSVPosY
        Dim W As Integer = GHSVSelectorWidth
        ' A white circle with a black circle two pixels wider around it keeps the marker visible
        ' on both dark and light areas.
        e.Graphics.DrawEllipse(Pens.White, New Rectangle(CInt(X - (W / 2)), CInt(Y - (W / 2)), W, W))
        W = W + 2
        e.Graphics.DrawEllipse(Pens.Black, New Rectangle(CInt(X - (W / 2)), CInt(Y - (W / 2)), W, W))
    End Sub
End Class
