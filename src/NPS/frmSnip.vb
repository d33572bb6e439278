''' <summary>
''' Shows a modal overlay that covers the whole desktop, lets the user drag out a rectangle, and
''' returns that area of a captured image. The caller sets SourceImage and SourceBounds and sizes
''' the form before showing it. On load the form paints a dimmed copy as its background, and Paint
''' redraws the selected area undimmed from SourceImage. The mouse handlers share start, IsSelecting
''' and SelectionRectangle. On success ClippedImage holds a new bitmap and DialogResult is OK, while
''' the cancel paths close without filling ClippedImage.
''' </summary>
Public Class frmSnip
    Private IsSelecting As Boolean = False
    Private start As Point
    ''' <summary>
    ''' Current drag rectangle in client coordinates, which equal SourceImage pixel coordinates
    ''' because the form is placed at the desktop origin with the desktop's size.
    ''' </summary>
    Private SelectionRectangle As Rectangle
    ''' <summary>
    ''' Rectangle from before the latest mouse move, kept so the area it covered can go back to
    ''' dimmed when the selection shrinks or moves.
    ''' </summary>
    Private PrevRectangle As Rectangle
    Private buf As Bitmap
    Private g As Graphics

    Public SourceImage As Bitmap
    Public SourceBounds As Rectangle

    Public ClippedImage As Bitmap

    Private Sub frmSnip_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The background is a copy, so dimming it leaves SourceImage untouched for the undimmed
        ' selection drawing and for the final crop.
        Me.BackgroundImage = New Bitmap(SourceImage)
        Using dimmed As Graphics = Graphics.FromImage(Me.BackgroundImage)
            dimmed.DrawImageUnscaled(SourceImage, New Point(0, 0))
            dimmed.FillRectangle(New SolidBrush(Color.FromArgb(128, 128, 128, 128)), Me.ClientRectangle)
        End Using


        If TypeOf NPSProRender Is NPSAcrylicRenderer Then
            AcrylicMenuThemer.SetMenuTheme(Me.mnuContext, New SizeF(1.0F, 1.0F))
        End If
    End Sub

    Private Sub frmSnip_DoubleClick(sender As Object, e As EventArgs) Handles MyBase.DoubleClick
        Me.Close()
    End Sub
    Private Sub frmSnip_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        If e.Button = MouseButtons.Left Then
            start = e.Location
            IsSelecting = True
        End If
    End Sub
    Private Sub frmSnip_MouseMove(sender As Object, e As MouseEventArgs) Handles MyBase.MouseMove
        If IsSelecting Then
            PrevRectangle = SelectionRectangle
            ' The size is the signed offset from start, so dragging up or left gives negative
            ' sizes before OriginateRectangle is applied.
            SelectionRectangle = New Rectangle(start, New Point(e.Location.X - start.X, e.Location.Y - start.Y))
            SelectionRectangle = OriginateRectangle(SelectionRectangle)
            ' Invalidating the union of the old and new rectangles repaints both the newly
            ' selected pixels and those that must return to dimmed.
            Me.Invalidate(Rectangle.Union(PrevRectangle, SelectionRectangle))
        End If
    End Sub
    Private Sub frmSnip_MouseUp(sender As Object, e As MouseEventArgs) Handles MyBase.MouseUp
        If IsSelecting Then
            ' A drag under 8 pixels in both directions is ignored and selection stays active, so a
            ' 5 by 5 drag does nothing while a 5 by 20 drag is still cropped.
            If SelectionRectangle.Width < 8 And SelectionRectangle.Height < 8 Then
                Exit Sub
            End If
            IsSelecting = False
            ' A zero width or height, such as a 30 by 0 drag, passes the check above but would
            ' give an empty bitmap, so it cancels instead.
            If SelectionRectangle.Width < 1 Or SelectionRectangle.Height < 1 Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Exit Sub
            End If
            ClippedImage = New Bitmap(SelectionRectangle.Width, SelectionRectangle.Height)
            Using g As Graphics = Graphics.FromImage(ClippedImage)
                g.DrawImage(SourceImage, New Rectangle(0, 0, SelectionRectangle.Width, SelectionRectangle.Height), SelectionRectangle, GraphicsUnit.Pixel)
            End Using
            ' Setting DialogResult ends the modal ShowDialog call in GetSnip.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub
    Private Sub frmSnip_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        ' The source and destination rectangles are the same because client and bitmap coordinates
        ' coincide, so the selection shows undimmed in place.
        e.Graphics.DrawImage(SourceImage, SelectionRectangle, SelectionRectangle, GraphicsUnit.Pixel)
    End Sub
    Private Sub frmSnip_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
    End Sub

    Private Sub frmSnip_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress

    End Sub

    Private Sub frmSnip_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub ClipThisScreenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClipThisScreenToolStripMenuItem.Click
        ClipThisScreen()
    End Sub

    Private Sub ClipThisScreen()
        Dim ActiveScreen As Screen = GetCurrentMouseMonitor()
        ClippedImage = New Bitmap(ActiveScreen.Bounds.Width, ActiveScreen.Bounds.Height)
        Using g As Graphics = Graphics.FromImage(ClippedImage)
            Dim RelativeBounds As Rectangle = ActiveScreen.Bounds
            ' Screen bounds are in desktop coordinates, which can be negative, so subtracting the
            ' desktop origin maps them into SourceImage; for example, a monitor at (0,0) with the
            ' desktop origin at (-1920,0) is read from x 1920.
            RelativeBounds.Offset(New Point(0 - SourceBounds.Location.X, 0 - SourceBounds.Location.Y))
            g.DrawImage(SourceImage, New Rectangle(0, 0, ActiveScreen.Bounds.Width, ActiveScreen.Bounds.Height), RelativeBounds, GraphicsUnit.Pixel)
        End Using
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub tmrFocus_Tick(sender As Object, e As EventArgs) Handles tmrFocus.Tick
        Try
            ' Exceptions from reasserting focus are swallowed so a failed tick raises no error.
            GrabFocus()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmSnip_LostFocus(sender As Object, e As EventArgs) Handles MyBase.LostFocus
        GrabFocus()
    End Sub

    Private Sub GrabFocus()
        ' Staying topmost and in front keeps the overlay above other windows while the selection
        ' is in progress.
        Me.TopMost = True
        Me.BringToFront()
    End Sub
End Class
