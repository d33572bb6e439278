' A color picker page that reads the single screen pixel under the cursor while its pick button is
' held down. As the mouse moves, it shows that color live with its coordinates and RGB values and
' adds it to a strip of recent samples. Pressing the button sets a flag that the mouse-move
' handler checks. Releasing the button makes the last sample the current color and raises
' ColorChanged to the host. Button colors come from the shared skin table, and the button icon is
' sized by the combined form scale factor.
Imports System.Drawing.Drawing2D

Public Class pagScreen : Implements IColorPicker, ISkinnable
    Private ScreenIsDown As Boolean = False
    Private Screen_X As Integer
    Private Screen_Y As Integer
    Private Screen_Color As Color
    Private ScreenButtonHover As Boolean = False
    Private IsUpdating As Boolean
    Private CurColor As Color

    ''' <summary>
    ''' Product of every scaling applied so far. For example, scalings of 1.25 and then 1.2 give
    ''' 1.5, so the 16-pixel icon is requested at 24 pixels.
    ''' </summary>
    Private FormScaleFactor As SizeF = New SizeF(1, 1)


    Public Property Host As IColorPickerHost Implements IColorPicker.Host

    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        ' The new factor is multiplied in rather than replacing the old one, because ScaleControl
        ' can run more than once.
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    Private Sub pagScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' If the cursor file cannot be loaded, the error is ignored and the button keeps its
            ' default cursor.
            Me.cmdScreenPick.Cursor = New Cursor(NPSDir("Cursors", False, False) & "pick.cur")
        Catch ex As Exception
            ' does nothing
        End Try

        SetSkinColors()
    End Sub

    Private Sub pagScreen_Unload(sender As Object, e As EventArgs) Handles MyBase.Unload
    End Sub

    ''' <summary>
    ''' Stores the host's color. On mouse release, it is overwritten by the sampled color.
    ''' </summary>
    Public Sub InitializeWithColor(CurColor As Color) Implements IColorPicker.InitializeWithColor
        Me.CurColor = CurColor
        ColorChangedInternal()
    End Sub

    Private Sub ColorChangedInternal()
    End Sub

    Public Event ColorChanged As IColorPicker.ColorChangedEventHandler Implements IColorPicker.ColorChanged

    '====SCREEN====
    Private Sub ColorSelectorInitialize_Screen()
        picScreenColor.BackColor = Color.Transparent
    End Sub

    Private Sub ColorSelectorDeInitialize_Screen()
    End Sub

    Private Sub cmdScreenPick_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles cmdScreenPick.MouseDown
        ScreenIsDown = True
    End Sub

    Private Sub cmdScreenPick_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles cmdScreenPick.MouseMove
        ' Sampling happens only while the button is held. Holding Ctrl freezes the current sample,
        ' so the pointer can move without changing the preview.
        If ScreenIsDown = True AndAlso My.Computer.Keyboard.CtrlKeyDown = False Then
            ' A Static local keeps the history between calls. It holds up to 48 colors, with the
            ' newest at index 47.
            Static ScreenSampleHistory As New ArrayList

            Using b As Bitmap = New Bitmap(1, 1)

                Using g As Graphics = Graphics.FromImage(b)
                    ' Copies the 1x1 screen area at the cursor's screen position into the bitmap.
                    g.CopyFromScreen(Cursor.Position, New Point(0, 0), New Size(1, 1))
                End Using

                Screen_Color = b.GetPixel(0, 0)
                picScreenColor.BackColor = Screen_Color
                lblScreenCursorPos.Text = "Current sampling location: " & Cursor.Position.X & "," & Cursor.Position.Y & vbCrLf & "R = " & Screen_Color.R & vbCrLf & "G = " & Screen_Color.G & vbCrLf & "B = " & Screen_Color.B
                picScreenColor.Refresh()
                lblScreenCursorPos.Refresh()

                Dim i As Integer

                ' On the first sample, the list is filled with 48 transparent entries. Adding the
                ' new color makes 49, and the RemoveAt below trims it back to 48, dropping the
                ' oldest.
                If ScreenSampleHistory.Count < 48 Then
                    For i = 0 To 47
                        ScreenSampleHistory.Add(Color.Transparent)
                    Next i
                End If

                ScreenSampleHistory.Add(Screen_Color)
                If ScreenSampleHistory.Count > 48 Then ScreenSampleHistory.RemoveAt(0)

                ' Set the PictureBox to display the bitmap.

                If Me.picScreenSampleHistory.Image Is Nothing Then Me.picScreenSampleHistory.Image = New Bitmap(picScreenSampleHistory.ClientSize.Width, picScreenSampleHistory.ClientSize.Height)
                ' The strip image is created only when none exists, at the box's size at that
                ' moment. After ClearHistory, it is rebuilt on the next sample.
                Dim grSmall As Graphics = Graphics.FromImage(picScreenSampleHistory.Image)
                ' The Double quotient is rounded to Integer. For example, 200 / 48 = 4.17 becomes
                ' 4, so the cells cover 192 pixels. The 8 pixels left on the right show the Clear
                ' color, which is the newest sample.
                Dim SMALLwidth As Integer = picScreenSampleHistory.Image.Width / ScreenSampleHistory.Count - 0
                grSmall.Clear(ScreenSampleHistory(47))
                For i = 0 To ScreenSampleHistory.Count - 1
                    Using sb As New SolidBrush(ScreenSampleHistory(i))
                        grSmall.FillRectangle(sb, New Rectangle(i * SMALLwidth, 0, SMALLwidth, picScreenSampleHistory.Image.Height))
                    End Using
                Next

                grSmall.Dispose()

                Me.picScreenSampleHistory.Refresh()

            End Using

        End If
    End Sub

    ''' <summary>
    ''' Only the image is removed. The sample list is kept, so the next sample redraws the earlier
    ''' entries.
    ''' </summary>
    Public Sub ClearHistory()
        Me.picScreenSampleHistory.Image = Nothing
        Me.picScreenSampleHistory.Refresh()
    End Sub

    Private Sub cmdScreenPick_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles cmdScreenPick.MouseUp
        ScreenIsDown = False
        ' Commits the last value in Screen_Color. If the mouse never moved while pressed, that is
        ' the previous sample or the field's initial value.
        CurColor = Screen_Color
        RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CurColor, False, False, False))
        ColorChangedInternal()
    End Sub

    Private Sub cmdScreenPick_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles cmdScreenPick.Paint

        ' The width and height are reduced by one so the right and bottom edges of the rectangle
        ' fall inside the client area.
        If ScreenButtonHover Then
            Using p As New Pen(SkinColorTable.ButtonSelectedHighlightBorder)
                e.Graphics.DrawRectangle(p, New Rectangle(Me.cmdScreenPick.ClientRectangle.Left, Me.cmdScreenPick.ClientRectangle.Top, Me.cmdScreenPick.ClientRectangle.Width - 1, Me.cmdScreenPick.ClientRectangle.Height - 1))
            End Using
        End If

    End Sub

    Private Sub cmdScreenPick_Click(sender As Object, e As EventArgs) Handles cmdScreenPick.Click

    End Sub

    Private Sub cmdScreenPick_MouseEnter(sender As Object, e As EventArgs) Handles cmdScreenPick.MouseEnter
        ScreenButtonHover = True
    End Sub

    Private Sub cmdScreenPick_MouseLeave(sender As Object, e As EventArgs) Handles cmdScreenPick.MouseLeave
        ScreenButtonHover = False
    End Sub

    Public Sub SetSkinColors() Implements ISkinnable.SetSkinColors
        ' The skin's highlight border is used only when it is fully opaque. Otherwise, the system
        ' highlight color is used.
        If SkinColorTable.ButtonSelectedHighlightBorder.A = 255 Then
            Me.cmdScreenPick.FlatAppearance.BorderColor = SkinColorTable.ButtonSelectedHighlightBorder
        Else
            Me.cmdScreenPick.FlatAppearance.BorderColor = SystemColors.Highlight
        End If
        Me.cmdScreenPick.FlatStyle = FlatStyle.Flat
        Me.cmdScreenPick.BackColor = SkinColorTable.WindowBase
        Me.cmdScreenPick.FlatAppearance.MouseOverBackColor = SkinColorTable.ButtonSelectedHighlight
        Me.cmdScreenPick.FlatAppearance.MouseDownBackColor = SkinColorTable.ButtonSelectedHighlight

        Try
            Dim currentIconSet As IconSet = GetIconSet()
            ' With the Legacy icon set, the button image is left unchanged. Any error while
            ' getting the icon is ignored, keeping the existing image.
            If currentIconSet = IconSet.Legacy Then
                Return
            End If
            Dim IsDark As Boolean = IsDarkTheme()
            Dim isColorful As Boolean = currentIconSet = IconSet.Colorful
            Dim iconSize As Size = New Size(16 * FormScaleFactor.Width, 16 * FormScaleFactor.Height)
            cmdScreenPick.Image = GetIcon("monitor", iconSize, IsDark, isColorful)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint

    End Sub
End Class
