''' <summary>
''' A colour picker page that puts one RGB channel, the base, on a vertical bar and the other two on
''' a square plane. Dragging on the bar sets the base channel, redraws the plane, then picks the
''' colour again at the stored plane point. Dragging on the plane reads the pixel under the cursor,
''' takes all three channels from it and redraws the bar. Both pictures share the press flag, the
''' channel fields and the marker positions. Drawing waits until Load has created the two bitmaps;
''' before that, every draw step is skipped.
''' </summary>
Public Class pagGRGB
    Inherits DialogPage
    Implements IColorPicker

    Private _Host As IColorPickerHost
    ''' <summary>
    ''' Shared by both pictures, so a mouse-up on either one ends any drag.
    ''' </summary>
    Private GRGBIsDown As Boolean
    ''' <summary>
    ''' Pixel positions: GRGBPosH is the row on the bar; GRGBPosX and GRGBPosY are the marker point
    ''' on the plane.
    ''' </summary>
    Private GRGBPosX As Integer, GRGBPosY As Integer, GRGBPosH As Integer
    Private GRGB_R As Integer, GRGB_G As Integer, GRGB_B As Integer
    ''' <summary>
    ''' 0 puts red on the bar, 1 green and 2 blue; the toolstrip buttons set it.
    ''' </summary>
    Private GRGBBase As Integer
    Private Const GRGBSelectorWidth As Integer = 8
    Private IsUpdating As Boolean
    Private CurColor As Color

    Private Sub pagGRGB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tsSGRGB.Renderer = NPSProRenderBorderless
        tsSGRGB.LayoutStyle = ToolStripLayoutStyle.Flow

        ' Sized to each client area; until these exist, the draw methods do nothing.
        picGRGBBase.Image = New Bitmap(picGRGBBase.ClientSize.Width, picGRGBBase.ClientSize.Height)
        picGRGBGradient.Image = New Bitmap(picGRGBGradient.ClientSize.Width, picGRGBGradient.ClientSize.Height)

        DrawGRGBGradient()

        ColorChangedInternal()
    End Sub

    Private Sub pagGRGB_Unload(sender As Object, e As EventArgs) Handles Me.Unload
        NPSSettings.WriteSetting("ColorPicker", "GRGB_Base", FirstTrue(New Boolean() {tsSGRGBBase_R.Checked, tsSGRGBBase_G.Checked, tsSGRGBBase_B.Checked}))
    End Sub

    Public Sub InitializeWithColor(ByVal CurColor As Color) Implements IColorPicker.InitializeWithColor
        Me.CurColor = CurColor

        GRGB_R = CurColor.R
        GRGB_G = CurColor.G
        GRGB_B = CurColor.B

        ' The bar is inverted, so 255 sits at the top. With base 0 and R=255, GRGBPosH is 0; with
        ' G=128 on a 200-pixel-wide plane, GRGBPosX is 128/255*200, which rounds to 100.
        If GRGBBase = 0 Then
            GRGBPosH = ((255 - GRGB_R) / 255) * picGRGBBase.ClientSize.Height
            GRGBPosX = GRGB_G / 255 * picGRGBGradient.ClientSize.Width
            GRGBPosY = ((255 - GRGB_B) / 255) * picGRGBGradient.ClientSize.Height
        ElseIf GRGBBase = 1 Then
            GRGBPosH = ((255 - GRGB_G) / 255) * picGRGBBase.ClientSize.Height
            GRGBPosX = GRGB_B / 255 * picGRGBGradient.ClientSize.Width
            GRGBPosY = ((255 - GRGB_R) / 255) * picGRGBGradient.ClientSize.Height
        ElseIf GRGBBase = 2 Then
            GRGBPosH = ((255 - GRGB_B) / 255) * picGRGBGradient.ClientSize.Height
            GRGBPosX = GRGB_R / 255 * picGRGBGradient.ClientSize.Width
            GRGBPosY = ((255 - GRGB_G) / 255) * picGRGBGradient.ClientSize.Height
        End If

        DrawGRGBGradient()

        ' A fake left press at GRGBPosH runs the whole bar path: it sets the base channel, moves
        ' the arrows, redraws the plane and picks the colour again at the plane point. CurColor
        ' then becomes that pixel, which can differ slightly from the colour passed in because of
        ' rounding.
        picGRGBBase_MouseDown(Nothing, New MouseEventArgs(MouseButtons.Left, 1, 0, GRGBPosH, 0))

        ' The fake press left the flag set; without this, plain mouse moves with no button held
        ' would drag the selection.
        GRGBIsDown = False

        ColorChangedInternal()
    End Sub

    Private Sub ColorChangedInternal()
        RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CurColor, False, False, False))
    End Sub
    Public Event ColorChanged As IColorPicker.ColorChangedEventHandler Implements IColorPicker.ColorChanged

    Private Sub picGRGBBase_MouseDown(sender As Object, e As MouseEventArgs) Handles picGRGBBase.MouseDown
        If e.Button = MouseButtons.Left Then
            GRGBIsDown = True
            picGRGBBase_MouseMove(sender, e)
        End If
    End Sub

    Private Sub picGRGBBase_MouseMove(sender As Object, e As MouseEventArgs) Handles picGRGBBase.MouseMove
        If GRGBIsDown = True Then
            Dim FinalY As Integer = ToBounds(e.Y, 0, picGRGBBase.ClientSize.Height)
            Dim Height As Integer = picGRGBBase.ClientSize.Height

            GRGBPosH = FinalY
            If GRGBBase = 0 Then
                ' Row 0 gives 255. On a 256-pixel bar, row 128 gives 127.5, which rounds to 128
                ' when stored in an Integer.
                GRGB_R = (Height - FinalY) / Height * 255
            ElseIf GRGBBase = 1 Then
                GRGB_G = (Height - FinalY) / Height * 255
            ElseIf GRGBBase = 2 Then
                GRGB_B = (Height - FinalY) / Height * 255
            End If

            ' Centres both arrows on the chosen row, relative to the bar's own top.
            picGRGBArrow1.Top = 0 + picGRGBBase.Top + FinalY - picGRGBArrow1.Height / 2
            picGRGBArrow2.Top = picGRGBArrow1.Top
            picGRGBArrow1.Refresh()
            picGRGBArrow2.Refresh()

            DrawGRGBPlaneGradient()
            ' Picking again at the stored point makes the colour follow the new plane. That path
            ' also redraws the bar.
            picGRGBGradient_MouseDown(sender, New MouseEventArgs(MouseButtons.Left, 1, GRGBPosX, GRGBPosY, 0))

            ColorChangedInternal()
            picGRGBGradient.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Ends any drag, whichever picture started it.
    ''' </summary>
    Private Sub picGRGBBase_MouseUp(sender As Object, e As MouseEventArgs) Handles picGRGBBase.MouseUp
        GRGBIsDown = False
    End Sub

    Private Sub DrawGRGBGradient()
        DrawGRGBBaseGradient()
        DrawGRGBPlaneGradient()
    End Sub
    Private Sub DrawGRGBBaseGradient()
        If picGRGBBase.Image IsNot Nothing Then
            Dim Col As Color
            Dim picGraphics As Graphics = Graphics.FromImage(picGRGBBase.Image)
            Dim I As Integer
            Dim fullHeight As Integer = picGRGBBase.ClientSize.Height - 0
            ' Each row runs the base channel from 255 at the top towards 0 at the bottom. The
            ' other two channels keep their current values, so the bar previews the colours a drag
            ' would give.
            For I = 0 To picGRGBBase.Image.Height - 1
                If GRGBBase = 0 Then
                    Col = Color.FromArgb(((fullHeight - I) / fullHeight) * 255, GRGB_G, GRGB_B)
                ElseIf GRGBBase = 1 Then
                    Col = Color.FromArgb(GRGB_R, ((fullHeight - I) / fullHeight) * 255, GRGB_B)
                ElseIf GRGBBase = 2 Then
                    Col = Color.FromArgb(GRGB_R, GRGB_G, ((fullHeight - I) / fullHeight) * 255)
                End If
                Using LinePen As New Pen(Col)
                    picGraphics.DrawLine(LinePen, 0, I, picGRGBBase.ClientSize.Width, I)
                End Using
            Next
            picGraphics.Dispose()
            picGRGBBase.Refresh()
        End If
    End Sub
    Private Sub DrawGRGBPlaneGradient()
        If picGRGBGradient.Image IsNot Nothing Then
            Dim Bmp As Bitmap = picGRGBGradient.Image
            ' Format32bppRgb stores four bytes per pixel in blue, green, red, unused order. That
            ' is why blue is written first and ii steps by 4.
            Dim BmpU As Imaging.BitmapData = Bmp.LockBits(New Rectangle(0, 0, Bmp.Width, Bmp.Height), Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppRgb)
            Dim ByteCount As Integer
            ByteCount = BmpU.Stride * BmpU.Height
            ' VB arrays take an upper bound, so this holds ByteCount+1 bytes; only ByteCount of
            ' them are copied.
            Dim BmpBytes(ByteCount) As Byte
            System.Runtime.InteropServices.Marshal.Copy(BmpU.Scan0, BmpBytes, 0, ByteCount)
            Dim R As Integer, G As Integer, B As Integer
            ' The base channel stays constant across the plane; the other two are worked out per
            ' pixel below.
            If GRGBBase = 0 Then
                R = GRGB_R
            ElseIf GRGBBase = 1 Then
                G = GRGB_G
            ElseIf GRGBBase = 2 Then
                B = GRGB_B
            End If
            Dim ii As Integer = 0
            Dim x As Integer, y As Integer
            For y = 0 To Bmp.Height - 1
                For x = 0 To Bmp.Width - 1
                    If GRGBBase = 0 Then
                        ' x=1 maps to 0 and x=Width-1 to 255. On a 200-pixel width, x=100 gives
                        ' 99/198*255=127.5, which rounds to 128. The y axis is inverted the same
                        ' way.
                        G = ((x - 1) / (Bmp.Width - 2)) * 255
                        B = ((Bmp.Height - y - 1) / (Bmp.Height - 2)) * 255
                    ElseIf GRGBBase = 1 Then
                        R = ((Bmp.Height - y - 1) / (Bmp.Height - 2)) * 255
                        B = ((x - 1) / (Bmp.Width - 2)) * 255
                    ElseIf GRGBBase = 2 Then
                        R = ((x - 1) / (Bmp.Width - 2)) * 255
                        G = ((Bmp.Height - y - 1) / (Bmp.Height - 2)) * 255
                    End If

                    ' Column 0 and the bottom row map outside 0–255, so the values are clamped
                    ' before being stored as bytes.
                    If R > 255 Then R = 255
                    If G > 255 Then G = 255
                    If B > 255 Then B = 255
                    If R < 0 Then R = 0
                    If G < 0 Then G = 0
                    If B < 0 Then B = 0

                    BmpBytes(ii) = B
                    BmpBytes(ii + 1) = G
                    BmpBytes(ii + 2) = R
                    ii += 4
                Next
            Next
            Runtime.InteropServices.Marshal.Copy(BmpBytes, 0, BmpU.Scan0, ByteCount)
            Bmp.UnlockBits(BmpU)
            BmpBytes = Nothing
            BmpU = Nothing
            picGRGBGradient.Image = Bmp
        End If
    End Sub
    Private Sub picGRGBGradient_MouseDown(sender As Object, e As MouseEventArgs) Handles picGRGBGradient.MouseDown
        If e.Button = MouseButtons.Left Then
            GRGBIsDown = True
            picGRGBGradient_MouseMove(sender, e)
        End If
    End Sub
    Private Sub picGRGBGradient_MouseMove(sender As Object, e As MouseEventArgs) Handles picGRGBGradient.MouseMove
        If picGRGBGradient.Image IsNot Nothing Then
            If GRGBIsDown = True Then
                Dim FinalX, FinalY As Integer
                ' Kept inside the bitmap so that GetPixel gets valid coordinates even when the
                ' drag leaves the control.
                FinalX = ToBounds(e.X, 0, picGRGBGradient.Image.Width - 1)
                FinalY = ToBounds(e.Y, 0, picGRGBGradient.Image.Height - 1)
                Dim Bmp As Bitmap = picGRGBGradient.Image
                ' The colour is read back from the drawn bitmap, so the result is exactly the
                ' pixel the user sees under the marker.
                CurColor = Bmp.GetPixel(FinalX, FinalY)

                GRGB_R = CurColor.R
                GRGB_G = CurColor.G
                GRGB_B = CurColor.B

                ColorChangedInternal()

                GRGBPosX = FinalX
                GRGBPosY = FinalY
                picGRGBGradient.Refresh()

                ' The bar's fixed channels have just changed, so its preview is redrawn.
                DrawGRGBBaseGradient()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Ends any drag, whichever picture started it.
    ''' </summary>
    Private Sub picGRGBGradient_MouseUp(sender As Object, e As MouseEventArgs) Handles picGRGBGradient.MouseUp
        GRGBIsDown = False
    End Sub
    Private Sub picGRGBGradient_Paint(sender As Object, e As PaintEventArgs) Handles picGRGBGradient.Paint
        Dim x As Integer, y As Integer, S As Integer
        x = GRGBPosX
        y = GRGBPosY
        S = GRGBSelectorWidth

        ' A white ring inside a black one keeps the marker visible on both light and dark colours.
        e.Graphics.DrawEllipse(Pens.White, New Rectangle(x - S / 2, y - S / 2, S, S))
        S += 2
        e.Graphics.DrawEllipse(Pens.Black, New Rectangle(x - S / 2, y - S / 2, S, S))
    End Sub

    Private Sub tsSGRGBBase_Click(sender As Object, e As EventArgs) Handles tsSGRGBBase_R.Click, tsSGRGBBase_G.Click, tsSGRGBBase_B.Click
        Dim Button As ToolStripButton = sender

        ' The three buttons act as a radio group: exactly one stays checked, and it matches
        ' GRGBBase.
        If Button Is tsSGRGBBase_R Then
            tsSGRGBBase_R.Checked = True
            tsSGRGBBase_G.Checked = False
            tsSGRGBBase_B.Checked = False
            GRGBBase = 0
        ElseIf Button Is tsSGRGBBase_G Then
            tsSGRGBBase_R.Checked = False
            tsSGRGBBase_G.Checked = True
            tsSGRGBBase_B.Checked = False
            GRGBBase = 1
        ElseIf Button Is tsSGRGBBase_B Then
            tsSGRGBBase_R.Checked = False
            tsSGRGBBase_G.Checked = False
            tsSGRGBBase_B.Checked = True
            GRGBBase = 2
        End If
        ' Running it again with the current colour works out the marker positions for the new axes
        ' and redraws both pictures.
        InitializeWithColor(CurColor)
    End Sub

    Public Property Host As IColorPickerHost Implements IColorPicker.Host
        Get
            Return _Host
        End Get
        Set(value As IColorPickerHost)
            _Host = value
        End Set
    End Property
End Class
