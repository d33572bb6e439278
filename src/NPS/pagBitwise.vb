''' <summary>
''' Shows a color as 32 clickable bit labels and keeps the labels, two readouts and CurColor in
''' step. The labels hold the ARGB value with its red and blue bytes swapped, so bits 0-7 are red,
''' 8-15 green, 16-23 blue and 24-31 alpha. Load builds the labels once. Every later change, whether
''' a bit click, the alpha checkbox or InitializeWithColor from outside, is folded back into
''' CurColor and pushed through ColorChangedInternal, which rewrites the bits and raises
''' ColorChanged. When the alpha box is clear, alpha is forced to 0xFF and left out of the readouts.
''' </summary>
Public Class pagBitwise
    Implements IColorPicker

    Private _Host As IColorPickerHost

    Public Property Host As IColorPickerHost Implements IColorPicker.Host
        Get
            Return _Host
        End Get
        Set(ByVal value As IColorPickerHost)
            _Host = value
        End Set
    End Property

    ''' <summary>
    ''' Color currently shown. InitializeWithColor may set it before the labels exist, and in that
    ''' case Load reads it when building them.
    ''' </summary>
    Dim CurColor As Color

    ''' <summary>
    ''' Product of every scale factor passed to ScaleControl, starting at 1 by 1; for example, two
    ''' 1.25 scalings leave 1.5625.
    ''' </summary>
    Dim FormScaleFactor As New SizeF(1, 1)

    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    ' Flip V and B components
    Private Sub pagBitwise_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Alpha is left out here, so bits 24-31 start as 0. The click-handler call at the end of
        ' Load then sets them according to the alpha box.
        Dim ival1 As Integer = CurColor.ToArgb
        ival1 = ((ival1 And &HFF) << 16) Or (ival1 And &HFF00) Or ((ival1 And &HFF0000) >> &H10)
        For cnt As Integer = 0 To 31
            Dim lblbit As New Label
            lblbit.Name = "bit" & cnt
            lblbit.AutoSize = False
            If (1 << cnt And ival1) <> 0 Then
                lblbit.Text = "1"
            Else
                lblbit.Text = "0"
            End If
            lblbit.Font = New Font("Courier New", 10, FontStyle.Regular, GraphicsUnit.Point)
            lblbit.Width = 11
            lblbit.Height = 17
            lblbit.Top = lblbit.Height / 2
            ' Tag holds this bit's mask, which the click handler ORs together to rebuild the
            ' value.
            lblbit.Tag = (1 << cnt)
            ' Labels step 10 pixels apart, so neighbors share a border pixel. Bit 0 sits
            ' rightmost, about 17.5 pixels in from the panel's right edge, and bit 31 sits
            ' leftmost.
            lblbit.Left = pnlBitwiseBits.ClientSize.Width - (cnt * (lblbit.Width - 1)) - 1 - lblbit.Width * 1.5
            Select Case cnt
                Case 0 To 7
                    lblbit.BackColor = Color.Pink
                    lblbit.ForeColor = Color.Red
                Case 8 To 15
                    lblbit.BackColor = Color.LightGreen
                    lblbit.ForeColor = Color.Green
                Case 16 To 23
                    lblbit.BackColor = Color.LightBlue
                    lblbit.ForeColor = Color.Blue
                Case 24 To 31
                    lblbit.BackColor = Color.LightGray
                    lblbit.ForeColor = Color.Black
            End Select
            AddHandler lblbit.Click, AddressOf BitwiseItemClickHandler
            AddHandler lblbit.MouseEnter, AddressOf BitwiseItemMouseEnterHandler
            AddHandler lblbit.MouseLeave, AddressOf BitwiseItemMouseLeaveHandler
            AddHandler lblbit.Paint, AddressOf BitwiseItemPaintHandler
            pnlBitwiseBits.Controls.Add(lblbit)
        Next
        ' With no sender nothing is toggled, so this only recomputes the value from the new
        ' labels, sets CurColor and raises ColorChanged.
        BitwiseItemClickHandler(Nothing, Nothing)
    End Sub

    Public Sub InitializeWithColor(CurColor As Color) Implements IColorPicker.InitializeWithColor
        Me.CurColor = CurColor
        ColorChangedInternal()
    End Sub

    Private Sub ColorChangedInternal()
        ' Does nothing until Load has created the labels; checking for bit1 stands in for all 32.
        If pnlBitwiseBits.Controls.ContainsKey("bit1") Then
            Dim ival1 As Integer = CurColor.ToArgb
            ' Unlike Load, this keeps alpha. For example, opaque red, ARGB 0xFFFF0000, becomes
            ' 0xFF0000FF.
            ival1 = ((ival1 And &HFF) << 16) Or (ival1 And &HFF00) Or ((ival1 And &HFF0000) >> &H10) Or (ival1 And &HFF000000)
            For cnt As Integer = 0 To 31
                Dim lblbit As Label
                lblbit = CType(pnlBitwiseBits.Controls("bit" & cnt), Label)
                If (1 << cnt And ival1) <> 0 Then
                    lblbit.Text = "1"
                Else
                    lblbit.Text = "0"
                End If
            Next
            If chkBitwiseEnableAlpha.Checked Then
                lblBitwiseDecimal.Text = ival1
                lblBitwiseHex.Text = "0x" & Hex(ival1).PadLeft(8, "0")
            Else
                ' Without alpha the readouts show only 24 bits, e.g. 255 and 0x0000FF for the red
                ' above.
                lblBitwiseDecimal.Text = ival1 And &HFFFFFF
                lblBitwiseHex.Text = "0x" & Hex(ival1 And &HFFFFFF).PadLeft(6, "0")
            End If
            RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CurColor, False, False, False))
        End If
    End Sub

    Public Event ColorChanged As IColorPicker.ColorChangedEventHandler Implements IColorPicker.ColorChanged

    Private Sub BitwiseItemClickHandler(sender As Object, e As EventArgs)
        Dim lblControl As Label
        Dim ival1 As Integer
        If Not sender Is Nothing Then
            lblControl = CType(sender, Label)
            If lblControl.Text = "1" Then
                lblControl.Text = "0"
            Else
                lblControl.Text = "1"
            End If
        End If
        ival1 = 0
        ' Every control in the panel is taken to be a bit label. The masks of the set bits are
        ' ORed into the value, and bit 31 makes it negative.
        For Each ctl As Label In pnlBitwiseBits.Controls
            If ctl.Text = "1" Then ival1 = ival1 Or ctl.Tag
        Next
        If chkBitwiseEnableAlpha.Checked Then
            lblBitwiseDecimal.Text = ival1
            lblBitwiseHex.Text = "0x" & Hex(ival1).PadLeft(8, "0")
        Else
            ' Alpha is forced opaque here, and ColorChangedInternal later sets the alpha labels to
            ' 1 to match.
            ival1 = ival1 Or &HFF000000
            lblBitwiseDecimal.Text = ival1 And &HFFFFFF
            lblBitwiseHex.Text = "0x" & Hex(ival1 And &HFFFFFF).PadLeft(6, "0")
        End If
        ' Flip V and B components
        ival1 = ((ival1 And &HFF) << 16) Or (ival1 And &HFF00) Or ((ival1 And &HFF0000) >> &H10) Or (ival1 And &HFF000000)
        ' CurColor has to be set before ColorChangedInternal runs, because that method redraws the
        ' labels and readouts from it.
        CurColor = Color.FromArgb(ival1)
        ColorChangedInternal()
    End Sub

    Private Sub BitwiseItemMouseEnterHandler(sender As Object, e As EventArgs)
        Dim lblControl As Label
        lblControl = CType(sender, Label)
        ' Doubling size and font, then moving up and left by a quarter of the new size, keeps the
        ' label centered on its old spot. MouseLeave undoes this.
        lblControl.Width *= 2
        lblControl.Height *= 2
        lblControl.Font = New Font(lblControl.Font.FontFamily, lblControl.Font.Size * 2, FontStyle.Regular, GraphicsUnit.Point)
        lblControl.Left -= (lblControl.Width / 4)
        lblControl.Top -= (lblControl.Height / 4)
        lblControl.BringToFront()
        lblControl.Refresh()
    End Sub


    Private Sub BitwiseItemMouseLeaveHandler(sender As Object, e As EventArgs)
        Dim lblControl As Label
        lblControl = CType(sender, Label)
        lblControl.Width = lblControl.Width \ 2
        lblControl.Height = lblControl.Height \ 2
        lblControl.Font = New Font(lblControl.Font.FontFamily, lblControl.Font.Size / 2, FontStyle.Regular, GraphicsUnit.Point)
        ' After halving, half the new size equals the quarter of the enlarged size that MouseEnter
        ' moved the label by.
        lblControl.Left += (lblControl.Width / 2)
        lblControl.Top += (lblControl.Height / 2)
        lblControl.BringToFront()
        lblControl.Refresh()
    End Sub

    Private Sub BitwiseItemPaintHandler(sender As Object, e As PaintEventArgs)
        Dim lblControl As Label
        lblControl = CType(sender, Label)
        ' Draws the label itself: a BackColor fill, then an outline and text in ForeColor. The
        ' outline is one pixel smaller, so its right and bottom edges fall inside the client area.
        Using backBrush As New SolidBrush(lblControl.BackColor), borderPen As New Pen(lblControl.ForeColor), textBrush As New SolidBrush(lblControl.ForeColor)
            e.Graphics.FillRectangle(backBrush, lblControl.ClientRectangle)
            e.Graphics.DrawRectangle(borderPen, New Rectangle(lblControl.ClientRectangle.X, lblControl.ClientRectangle.Y, lblControl.ClientRectangle.Width - 1, lblControl.ClientRectangle.Height - 1))
            e.Graphics.DrawString(lblControl.Text, lblControl.Font, textBrush, 0, 0)
        End Using
    End Sub

    Private Sub chkBitwiseEnableAlpha_CheckedChanged(sender As Object, e As EventArgs) Handles chkBitwiseEnableAlpha.CheckedChanged
        ' Re-runs the recompute without toggling any bit, so the readouts and alpha bits follow
        ' the checkbox.
        BitwiseItemClickHandler(Nothing, Nothing)
    End Sub

End Class
