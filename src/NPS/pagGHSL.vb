' Provides an HSL colour picker page made of a vertical strip (picGHSLPrimary) and a
' two-dimensional plane (picGHSLGradient). GHSLBase chooses whether hue, saturation or lightness
' runs along the strip, and the other two components span the plane. Both bitmaps are painted from
' the stored selector positions. A pick reads back the pixel under the selector, stores it in
' CurColor and announces it through ColorChanged. The strip and plane mouse handlers call into
' each other: a move on one redraws the other's gradient and replays a move there so the sampled
' colour follows. ColorSelectorInitialize_GHSL must run before any handler, because it allocates
' the bitmaps they draw on and read from.
Imports System.Runtime.InteropServices

Public Class pagGHSL
    Implements IColorPicker

    Public Property Host As IColorPickerHost Implements IColorPicker.Host


    ''' <summary>
    ''' Set by a left MouseDown on either box and cleared by either MouseUp or at the end of
    ''' initialisation; both MouseMove handlers do nothing while it is False, including the moves
    ''' they replay on each other.
    ''' </summary>
    Private GHSLIsDown As Boolean
    ''' <summary>
    ''' Selector position in plane pixels (GHSLPosX, GHSLPosY) and the selected row on the strip
    ''' (GHSLPosZ).
    ''' </summary>
    Private GHSLPosX As Integer
    Private GHSLPosY As Integer
    Private GHSLPosZ As Integer
    Private GHSL_H As Integer
    Private GHSL_S As Integer
    Private GHSL_L As Integer
    Private Const GHSLSelectorWidth As Integer = 8

    ''' <summary>
    ''' Strip component: 0 is hue, 1 is saturation, 2 is lightness, as set by the toolstrip buttons.
    ''' </summary>
    Private GHSLBase As Integer
    Private IsUpdating As Boolean

    ''' <summary>
    ''' Last picked colour; it is both the input for positioning the selectors and the payload of
    ''' ColorChanged.
    ''' </summary>
    Private CurColor As Color
    Public Event ColorChanged As IColorPicker.ColorChangedEventHandler Implements IColorPicker.ColorChanged
    Private Sub pagGHSL_Load(sender As Object, e As EventArgs) Handles Me.Load
        tsSGHSLBase.Renderer = NPSProRenderBorderless
        ColorSelectorInitialize_GHSL()
        ColorChangedInternal
    End Sub

    Private Sub pagGHSL_Unload( sender As Object,  e As EventArgs) Handles Me.Unload
        ' Persists the result of FirstTrue over the three base buttons' checked states.
        NPSSettings.WriteSetting("ColorPicker", "GHSL_Base", FirstTrue({tsSGHSLBase_H.Checked, tsSGHSLBase_S.Checked, tsSGHSLBase_L.Checked}))
    End Sub

    Public Sub InitializeWithColor(CurColor As Color) Implements IColorPicker.InitializeWithColor
        ' Repositions the selectors for the new colour in the current layout, then announces it.
        Me.CurColor = CurColor
        ColorSelectorInitialize_GHSL()
        ColorChangedInternal()
    End Sub

    Private Sub ColorChangedInternal()
        RaiseEvent ColorChanged(Me, new ColorChangeEventArgs(CurColor ,false, false, False))
    End Sub

    Private Sub ColorSelectorInitialize_GHSL()
        Dim firstStart As Boolean
        ' Bitmaps are created only once, at the boxes' current sizes, and are reused by every
        ' later redraw.
        If picGHSLPrimary.Image Is Nothing Then
            picGHSLPrimary.Image = New Bitmap(picGHSLPrimary.Width, picGHSLPrimary.Height)
            picGHSLGradient.Image = New Bitmap(picGHSLGradient.Width, picGHSLGradient.Height)
        Else
            firstStart = False
        End If

        'Fetch the current color and get the appropriate Hue and Saturation values

        Dim curHSL As New ColorSpaces.HSL(CurColor)
        GHSL_H = curHSL.Hue
        GHSL_S = curHSL.Saturation
        GHSL_L = curHSL.Lightness


        'Set up the selected color position
        Select Case GHSLBase
            Case 0
                GHSLPosZ = curHSL.Hue / 360 * picGHSLGradient.Height
                GHSLPosX = curHSL.Saturation / 255 * picGHSLGradient.Width
                GHSLPosY = (1 - curHSL.Lightness / 255) * picGHSLGradient.Height
            Case 1
                GHSLPosX = curHSL.Hue / 360 * picGHSLGradient.Width
                GHSLPosY = (1 - curHSL.Lightness / 255) * picGHSLGradient.Height
                GHSLPosZ = (1 - curHSL.Saturation / 255) * picGHSLGradient.Height
            Case 2
                GHSLPosX = curHSL.Hue / 360 * picGHSLGradient.Width
                GHSLPosY = (1 - curHSL.Saturation / 255) * picGHSLGradient.Height
                GHSLPosZ = (1 - curHSL.Lightness / 255) * picGHSLGradient.Height
        End Select

        ' The strip is drawn first because in bases 1 and 2 it depends on PosX and PosY, while in
        ' base 0 the plane depends on PosZ.
        DrawGHSLBaseGradient()
        DrawGHSLPlaneGradient()

        If firstStart = False Then
            ' Simulates a click so that a colour is sampled from the fresh bitmaps. In base 0 the
            ' strip click redraws the plane and samples it at PosX and PosY. Otherwise the plane
            ' click redraws the strip and samples it at PosZ.
            If GHSLBase = 0 Then 'original, highly optimized implementation that uses hve value
                'Hue
                picGHSLPrimary_MouseDown(Nothing, New MouseEventArgs(MouseButtons.Left, 1, 0, GHSLPosZ, 0))
            Else
                picGHSLGradient_MouseDown(Nothing, New MouseEventArgs(MouseButtons.Left, 1, GHSLPosX, GHSLPosY, 0))
            End If
        End If
        ' The simulated MouseDown set the flag and no MouseUp will follow, so it is cleared here
        ' to stop bare mouse movement from changing the colour.
        GHSLIsDown = False

    End Sub

    Private Sub ColorSelectorDeInitialize_GHSL()
        ' Dropping the images makes the next ColorSelectorInitialize_GHSL allocate fresh bitmaps
        ' at the current control sizes.
        picGHSLPrimary.Image = Nothing
        picGHSLGradient.Image = Nothing
    End Sub

    Private Sub DrawGHSLGradient()
        DebMsg("DrawGHSLGradient", NPSDebugMessageType.PlainText)
        DrawGHSLBaseGradient()
        DrawGHSLPlaneGradient()
    End Sub

    Private Sub DrawGHSLBaseGradient()
        DebMsg("DrawGHSLBaseGradient", NPSDebugMessageType.PlainText)

        Dim mCol As Color
        Dim g As Graphics = Graphics.FromImage(picGHSLPrimary.Image)

        Dim y As Integer
        ' Fills the strip one horizontal line per row. In base 0, rows run through hue at
        ' saturation 255 and lightness 127, so row 128 of a 256-high strip is hue 180. In bases 1
        ' and 2, hue and the other component come from the plane selector, and the strip component
        ' falls from 255 at the top.
        For y = 0 To picGHSLPrimary.Image.Height - 1

            If GHSLBase = 0 Then 'original, highly optimized implementation that uses hve value
                'Hue
                mCol = ColorSpaces.HSL.HSLtoColor(y / picGHSLPrimary.Image.Height * 360, 255, 127)
            ElseIf GHSLBase = 1 Then
                'Saturation
                mCol = ColorSpaces.HSL.HSLtoColor(GHSLPosX / picGHSLGradient.Image.Width * 360, 255 - y / picGHSLPrimary.Image.Height * 255, 255 - GHSLPosY / picGHSLGradient.Image.Height * 255)
            ElseIf GHSLBase = 2 Then
                'Lightness
                mCol = ColorSpaces.HSL.HSLtoColor(GHSLPosX / picGHSLGradient.Image.Width * 360, 255 - GHSLPosY / picGHSLGradient.Image.Height * 255, 255 - y / picGHSLPrimary.Image.Height * 255)
            End If

            Using p As New Pen(mCol)
                g.DrawLine(p, 0, y, picGHSLPrimary.Image.Width, y)
            End Using

        Next y
        g.Dispose()

        picGHSLPrimary.Refresh()
        If GHSLBase = 0 Then
            picGHSLPrimary.Refresh()
        End If


    End Sub

    Private Sub DrawGHSLPlaneGradient()
        DebMsg("DrawGHSLPlaneGradient", NPSDebugMessageType.PlainText)

        Dim x As Integer, y As Integer
        Dim mRed As Integer, mGreen As Integer, mBlue As Integer
        Dim Destination As Bitmap
        Destination = CType(picGHSLGradient.Image, Bitmap)
        ' Direct pixel access: the bitmap is copied into a byte array, edited and copied back. At
        ' 32 bits per pixel each row is exactly Width*4 bytes, so advancing Pos by 4 walks the
        ' rows contiguously.
        Dim destbmData As Imaging.BitmapData = Destination.LockBits(New Rectangle(0, 0, Destination.Width, Destination.Height), Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppRgb)
        Dim destPtr As IntPtr = destbmData.Scan0
        Dim destBytes As Integer = destbmData.Stride * destbmData.Height
        Dim destrgbValues(destBytes) As Byte
        Marshal.Copy(destPtr, destrgbValues, 0, destBytes)
        Dim mH As Integer, mS As Integer, mL As Integer
        Dim Pos As Integer = 0
        Dim mCol As Color

        For y = 0 To Destination.Height - 1
            For x = 0 To Destination.Width - 1

                If GHSLBase = 0 Then 'original, highly optimized implementation that uses hve value
                    mH = GHSLPosZ / picGHSLPrimary.Height * 360
                    ' Columns 1 through Width-1 map to 0–255. For example, with a width of 202,
                    ' column 101 gives 100/200*255, which rounds to 128. The lightness row formula
                    ' is inverted, so the bottom row is 0.
                    mS = (x - 1) / (Destination.Width - 2) * 255
                    mL = (Destination.Height - y - 1) / (Destination.Height - 2) * 255
                ElseIf GHSLBase = 1 Then
                    'Saturation
                    mH = (x - 1) / (Destination.Width - 2) * 360
                    ' In base 1 the plane is drawn at full saturation and in base 2 at mid
                    ' lightness; the strip's value is not used here.
                    mS = 255
                    mL = (Destination.Height - y - 1) / (Destination.Height - 2) * 255
                ElseIf GHSLBase = 2 Then
                    'Lightness
                    mH = (x - 1) / (Destination.Width - 2) * 360
                    mS = (Destination.Height - y - 1) / (Destination.Height - 2) * 255
                    mL = 127
                End If
                mCol = ColorSpaces.HSL.HSLtoColor(mH, mS, mL)

                mRed = mCol.R
                mGreen = mCol.G
                mBlue = mCol.B
                If mRed > 255 Then mRed = 255
                If mGreen > 255 Then mGreen = 255
                If mBlue > 255 Then mBlue = 255
                If mRed < 0 Then mRed = 0
                If mGreen < 0 Then mGreen = 0
                If mBlue < 0 Then mBlue = 0
                ' Bytes are written in blue, green, red order, which is the memory layout of a
                ' 32bpp GDI+ pixel; the fourth byte is left as it was.
                destrgbValues(Pos) = mBlue
                destrgbValues(Pos + 1) = mGreen
                destrgbValues(Pos + 2) = mRed
                Pos += 4
            Next
        Next
        Marshal.Copy(destrgbValues, 0, destPtr, destBytes)
        Destination.UnlockBits(destbmData)
        destrgbValues = Nothing
        destbmData = Nothing
        picGHSLGradient.Image = Destination

    End Sub


    Private Sub picGHSLPrimary_MouseDown(sender As Object, e As MouseEventArgs) Handles picGHSLPrimary.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            DebMsg("picGHSLPrimary_MouseDown", NPSDebugMessageType.PlainText)
            GHSLIsDown = True
            picGHSLPrimary_MouseMove(sender, e)
        End If
    End Sub

    Private Sub picGHSLPrimary_MouseMove(sender As Object, e As MouseEventArgs) Handles picGHSLPrimary.MouseMove
        If GHSLIsDown Then
            DebMsg("picGHSLPrimary_MouseMove", NPSDebugMessageType.PlainText)
            ' Clamped to the plane image's height rather than the strip's own height.
            Dim newpos As Integer = ToBounds(e.Y, 0, picGHSLGradient.Image.Height - 1)

            GHSLPosZ = newpos
            ' Centres both arrows on the selected row, measured from picGHSLGradient.Top. For
            ' example, a Top of 10, row 50 and arrow height 8 give 56.
            picGHSLArrow1.Top = 0 + picGHSLGradient.Top + newpos - picGHSLArrow1.Height / 2
            picGHSLArrow2.Top = picGHSLArrow1.Top
            picGHSLArrow1.Refresh()
            picGHSLArrow2.Refresh()
            If GHSLBase = 0 Then 'original, highly optimized implementation that uses hve value
                'Hue
                DrawGHSLPlaneGradient()
                picGHSLGradient_MouseMove(sender, New MouseEventArgs(MouseButtons.Left, 1, GHSLPosX, GHSLPosY, 0))
                ColorChangedInternal()
                picGHSLGradient.Refresh()
            Else
                ' Every strip row is a single colour, so column 1 is enough. The HSV components of
                ' the sample are kept in GHSL_H, GHSL_S and GHSL_L.
                CurColor = CType(picGHSLPrimary.Image, Bitmap).GetPixel(1, newpos)
                Dim curHSV As New ColorSpaces.HSV(CurColor)
                GHSL_H = curHSV.Hue
                GHSL_S = curHSV.Saturation
                GHSL_L = curHSV.Value
                ColorChangedInternal()

            End If


        End If

    End Sub

    Private Sub picGHSLPrimary_MouseUp(sender As Object, e As MouseEventArgs) Handles picGHSLPrimary.MouseUp
        GHSLIsDown = False

    End Sub

    Private Sub picGHSLGradient_MouseDown(sender As Object, e As MouseEventArgs) Handles picGHSLGradient.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            DebMsg("picGHSLGradient_MouseDown", NPSDebugMessageType.PlainText)
            GHSLIsDown = True
            picGHSLGradient_MouseMove(sender, e)
        End If
    End Sub

    Private Sub picGHSLGradient_MouseMove(sender As Object, e As MouseEventArgs) Handles picGHSLGradient.MouseMove
        If GHSLIsDown Then
            DebMsg("picGHSLGradient_MouseMove", NPSDebugMessageType.PlainText)
            Dim newposX As Integer = ToBounds(e.X, 0, picGHSLGradient.Image.Width - 1)
            Dim newposY As Integer = ToBounds(e.Y, 0, picGHSLGradient.Image.Height - 1)
            GHSLPosX = newposX
            GHSLPosY = newposY
            If GHSLBase = 0 Then 'original, highly optimized implementation that uses hve value
                'Hue
                CurColor = CType(picGHSLGradient.Image, Bitmap).GetPixel(newposX, newposY)
                Dim curHSV As New ColorSpaces.HSV(CurColor)
                GHSL_H = curHSV.Hue
                GHSL_S = curHSV.Saturation
                GHSL_L = curHSV.Value
                ColorChangedInternal()
            Else
                ' In other bases the strip depends on the plane position, so it is repainted and
                ' then sampled at the unchanged strip row.
                DrawGHSLBaseGradient()
                picGHSLPrimary_MouseMove(sender, New MouseEventArgs(MouseButtons.Left, 1, 1, GHSLPosZ, 0))
            End If
            picGHSLGradient.Refresh()
        End If
    End Sub

    Private Sub picGHSLGradient_MouseUp(sender As Object, e As MouseEventArgs) Handles picGHSLGradient.MouseUp
        GHSLIsDown = False
    End Sub

    Private Sub picGHSLGradient_Paint(sender As Object, e As PaintEventArgs) Handles picGHSLGradient.Paint
        Dim mX As Integer = GHSLPosX
        Dim mY As Integer = GHSLPosY
        Dim rad As Integer = GHSLSelectorWidth

        ' Draws a white ring of diameter 8 inside a black ring of diameter 10, both centred on the
        ' selector, so the marker shows on both light and dark areas.
        e.Graphics.DrawEllipse(Pens.White, New Rectangle(mX - rad / 2, mY - rad / 2, rad, rad))
        rad += 2
        e.Graphics.DrawEllipse(Pens.Black, New Rectangle(mX - rad / 2, mY - rad / 2, rad, rad))
    End Sub

    Private Sub tsSGHSLBase_Click(sender As Object, e As EventArgs) _
        Handles tsSGHSLBase_H.Click, tsSGHSLBase_S.Click, tsSGHSLBase_L.Click
        Dim item = CType(sender, ToolStripButton)
        DebMsg("tsSGHSLBase_Click", NPSDebugMessageType.PlainText)

        ' The three buttons act as a radio group, and the clicked one decides GHSLBase.
        If item Is tsSGHSLBase_H Then
            tsSGHSLBase_H.Checked = True
            tsSGHSLBase_S.Checked = False
            tsSGHSLBase_L.Checked = False
            GHSLBase = 0
        ElseIf item Is tsSGHSLBase_S Then
            tsSGHSLBase_H.Checked = False
            tsSGHSLBase_S.Checked = True
            tsSGHSLBase_L.Checked = False
            GHSLBase = 1
        ElseIf item Is tsSGHSLBase_L Then
            tsSGHSLBase_H.Checked = False
            tsSGHSLBase_S.Checked = False
            tsSGHSLBase_L.Checked = True
            GHSLBase = 2
        End If

        ' Recomputes the selector positions from CurColor in the new layout and repaints, so the
        ' picked colour is kept across a change of base.
        ColorSelectorInitialize_GHSL()
        DrawGHSLBaseGradient()
        DrawGHSLPlaneGradient()
    End Sub

End Class
