''' <summary>
''' Dialog that shows a palette as a grid of small label swatches inside pnlPalette, which grows
''' taller inside pnlSwatchBack and is scrolled by moving its Top one row at a time. AddColor
''' creates each swatch and wires it to shared mouse and paint handlers. The drag fields are shared
''' by those handlers: MouseDown records the press, MouseMove turns it into a drag and moves the
''' swatch's child index, and MouseUp either deletes, finishes the drag or shows the swatch's color.
''' isDrag also decides the painting: swatches draw outlines during a drag, and the panel draws grid
''' lines otherwise.
''' </summary>
Public Class frmPaletteEditor
    Public Sub ShowDialog(ByVal PaletteName As String)
        MyBase.ShowDialog()
    End Sub
    Private Sub frmPaletteEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Seeds Rnd, which Button3 uses for the blend amount.
        Randomize()

        ' Each swatch takes SwatchWidth plus its 1-pixel margin, so a 72-pixel client width gives
        ' floor(72 / 12) = 6 per row.
        SwatchesPerRow = Math.Floor(pnlPalette.ClientSize.Width / (SwatchWidth + 1))
        ' Fixes the width and lets the height follow the content, so UpdateSwatchScroll can
        ' compare the panel's height with the back panel.
        pnlPalette.MaximumSize = New Size(pnlPalette.Width, Integer.MaxValue)
        pnlPalette.AutoSize = True
    End Sub

    Private Sub Label17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' Drag state shared by the swatch mouse and paint handlers, reset on every press and release.
    ''' </summary>
    Dim isDown As Boolean
    Dim isDrag As Boolean
    Dim CurControl As Control = Nothing
    Dim relX As Integer
    Dim relY As Integer
    Dim delta As Integer
    Dim DeleteMode As Boolean

    ''' <summary>
    ''' Grid math throughout adds 1 to these sizes for the margin set in AddColor.
    ''' </summary>
    Dim SwatchWidth As Integer = 11
    Dim SwatchHeight As Integer = 11

    Dim SwatchesPerRow As Integer = 6

    Dim SwatchCount As Integer

    ''' <summary>
    ''' relX and relY are in the swatch's own coordinates, as is every later MouseMove point for
    ''' that swatch.
    ''' </summary>
    Private Sub swatch_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        isDown = True
        isDrag = False
        CurControl = sender
        delta = 0
        relX = e.X ' mouse x when mouse down
        relY = e.Y ' mouse y when mouse down
        DeleteMode = False
    End Sub

    Private Sub swatch_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If isDown = True And isDrag = False Then
            delta = Distance(New Point(e.X, e.Y), New Point(relX, relY))
            ' Movement of 4 pixels or less still counts as a click, which MouseUp reports as color
            ' information.
            If delta > 4 Then
                isDrag = True
                pnlPalette.SuspendLayout()
                For Each obj As Control In pnlPalette.Controls
                Next

                lblDelete.Visible = True
                lblDelete.Refresh()

                pnlPalette.ResumeLayout()
                pnlPalette.Refresh()
            End If
        End If

        If isDrag = True Then
            Try
                ' Moves the swatch-relative mouse position into panel coordinates.
                Dim x As Integer = CType(sender, Control).Left + e.X
                Dim y As Integer = CType(sender, Control).Top + e.Y
                If x < 0 Or y < 0 Or x > pnlPalette.ClientSize.Width Or y > (pnlPalette.ClientRectangle.Height) Then
                    ' if the mouse is outside the pnlPalette
                    If lblDelete.Parent.RectangleToScreen(lblDelete.Bounds).Contains(pnlPalette.PointToScreen(New Point(x, y))) Then
                        ' if mouse is over lblDelete
                        DeleteMode = True
                        ' Hiding the swatch previews its removal, and MouseUp disposes it if the
                        ' button is released here.
                        CType(sender, Control).Visible = False
                    Else
                        DeleteMode = False
                        CType(sender, Control).Visible = True
                    End If
                Else
                    DeleteMode = False
                    CType(sender, Control).Visible = True
                End If

                ' Clamps the point to the grid so GetChildAtPoint lands on a swatch, e.g. 6 per
                ' row and 14 swatches give x at most 71 and y at most 3 * 12 - 1 = 35.
                If x < 1 Then x = 1
                If y < 1 Then y = 1
                If x > (SwatchWidth + 1) * SwatchesPerRow - 1 Then x = (SwatchWidth + 1) * SwatchesPerRow - 1
                If y > Math.Ceiling(pnlPalette.Controls.Count / SwatchesPerRow) * (SwatchHeight + 1) - 1 Then y = Math.Ceiling(pnlPalette.Controls.Count / SwatchesPerRow) * (SwatchHeight + 1) - 1

                lblDelete.BackColor = IIf(DeleteMode, Color.Red, SystemColors.Control)

                ' Gives the dragged swatch the child index of the control under the point, and any
                ' failure is swallowed by the empty Catch, leaving the order unchanged for this
                ' move.
                pnlPalette.Controls.SetChildIndex(sender, pnlPalette.Controls.GetChildIndex(pnlPalette.GetChildAtPoint(New Point(x, y))))
                pnlPalette.Refresh()

            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' A release after a drag keeps the new order, or removes the swatch in delete mode, while a
    ''' plain click reports its index, color and position.
    ''' </summary>
    Private Sub swatch_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        isDown = False
        If isDrag = True Then
            If DeleteMode Then
                ' The swatch is removed before being disposed, and the scroll range is recomputed
                ' because the panel may shrink by a row.
                pnlPalette.Controls.Remove(sender)
                CType(sender, Control).Dispose()
                UpdateSwatchScroll()
            End If
            pnlPalette.SuspendLayout()
            For Each obj As Control In pnlPalette.Controls
            Next
            pnlPalette.ResumeLayout()
            isDrag = False
        Else
            lblColor.Text = "Color is " & pnlPalette.Controls.GetChildIndex(sender)
            lblColor.BackColor = CType(sender, Control).BackColor
            Me.Text = CType(sender, Control).Left & " , " & CType(sender, Control).Top
        End If
        ' isDrag is already false here, so this repaint brings back the grid lines.
        pnlPalette.Refresh()
        DeleteMode = False
        lblDelete.Visible = False
        CurControl = Nothing
    End Sub

    Private Sub swatch_Click(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub

    ''' <summary>
    ''' During a drag the grid is not drawn, so each swatch draws itself inset with an outline, e.g.
    ''' 11 by 11 gives an 8 by 8 rectangle at (2, 2).
    ''' </summary>
    Private Sub swatch_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim sw As Control = sender
        If isDrag Then
            Using linePen As New Pen(Color.Black), swBrush As New SolidBrush(sw.BackColor)
            Dim rect As New Rectangle(2, 2, sw.ClientRectangle.Width - 3, sw.ClientRectangle.Height - 3)
            e.Graphics.Clear(sw.Parent.BackColor)
            e.Graphics.FillRectangle(swBrush, rect)
            e.Graphics.DrawRectangle(linePen, rect)
            End Using
        End If
    End Sub

    Private Sub pnlPalette_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlPalette.Paint
        If isDrag Then Exit Sub ' don't bother with grid if we're dragging

        Using linePen As New Pen(Color.Black)
        ' Treats child index k as column k mod cols and row k \ cols.
        Dim swc As Integer = pnlPalette.Controls.Count
        Dim rows As Integer = Math.Ceiling(swc / SwatchesPerRow)
        Dim cols As Integer = Math.Min(SwatchesPerRow, swc)
        If swc <= 0 Then Exit Sub


        For i As Integer = 0 To cols
            ' Picks the last swatch of column i so each vertical line reaches that column's
            ' bottom, e.g. 14 swatches in 6 columns give indexes 12, 13, 14 for i from 0 to 2 and
            ' 9 to 12 for i from 3 to 6, and the clamps below turn 14 into 13.
            Dim swatchindex As Integer = i + cols * (IIf(i <= swc Mod cols, Math.Ceiling(swc / cols), Math.Floor(swc / cols)) - 1)
            ' The line after the last column takes its length from that column, so the index steps
            ' back one.
            If i = SwatchesPerRow Then
                swatchindex -= 1
            End If
            If swatchindex < 0 Then swatchindex = 0
            If swatchindex > swc - 1 Then swatchindex = swc - 1

            Dim y As Integer = pnlPalette.Controls(swatchindex).Top + pnlPalette.Controls(swatchindex).Height
            e.Graphics.DrawLine(linePen, (i) * (SwatchWidth + 1), 0, (i) * (SwatchWidth + 1), y)
        Next

        For i As Integer = 1 To rows
            ' Last swatch of row i, e.g. row 3 of 14 swatches gives 17, clamped to 13, so the line
            ' ends at that swatch's right edge.
            Dim swatchindex As Integer = (i + 0) * SwatchesPerRow - 1
            If swatchindex < 0 Then swatchindex = 0
            If swatchindex > swc - 1 Then swatchindex = swc - 1

            Dim x As Integer = pnlPalette.Controls(swatchindex).Left + pnlPalette.Controls(swatchindex).Width
            e.Graphics.DrawLine(linePen, 0, (i) * (SwatchHeight + 1), x, (i) * (SwatchHeight + 1))
            ' The top border is drawn only once, with the first row.
            If i = 1 Then e.Graphics.DrawLine(linePen, 0, (i - 1) * (SwatchHeight + 1), x, (i - 1) * (SwatchHeight + 1))
        Next
        End Using

    End Sub

    ''' <summary>
    ''' col is a color expression that is kept unresolved in Tag, while the swatch shows the color
    ''' ResolveColor returns for it.
    ''' </summary>
    Private Sub AddColor(ByVal col As String)
        Dim col2 As Color = ResolveColor(col)

        Dim sw As New Label
        sw.Width = SwatchWidth
        sw.Height = SwatchHeight
        ' Leaves a 1-pixel gap on the left and top where the grid lines are drawn.
        sw.Margin = New Padding(1, 1, 0, 0)
        sw.Text = ""
        sw.Tag = col
        sw.BackColor = col2
        AddHandler sw.Click, AddressOf Me.swatch_Click
        AddHandler sw.MouseDown, AddressOf Me.swatch_MouseDown
        AddHandler sw.MouseMove, AddressOf Me.swatch_MouseMove
        AddHandler sw.MouseUp, AddressOf Me.swatch_MouseUp
        AddHandler sw.Paint, AddressOf Me.swatch_Paint
        pnlPalette.Controls.Add(sw)
        UpdateSwatchScroll()
    End Sub

    Private Sub UpdateSwatchScroll()
        If pnlPalette.Height > pnlSwatchBack.ClientRectangle.Height Then
            SwatchScroll.Visible = True
            ' The scrollable range is counted in rows, e.g. a 200-pixel panel in a 128-pixel back
            ' gives ceiling(72 / 12) = 6 rows beyond the visible area.
            SwatchScroll.Maximum = Math.Ceiling((pnlPalette.Height - pnlSwatchBack.ClientRectangle.Height) / (SwatchHeight + 1)) + SwatchScroll.LargeChange - 1
            Me.Text = SwatchScroll.Maximum
        Else
            ' When everything fits, the panel returns to the top so an earlier scroll does not
            ' leave it offset.
            pnlPalette.Top = 0
            SwatchScroll.Visible = False
        End If

    End Sub


    Private Sub SwatchScroll_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwatchScroll.ValueChanged
        ' Value counts rows, e.g. 3 moves the panel up 36 pixels.
        pnlPalette.Top = -SwatchScroll.Value * (SwatchHeight + 1)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim col As Color = ResolveColor("random")

        For i As Integer = 0 To 6
            ' Seven shades of one random color, with amounts from -128 at i = 0 through about 0 at
            ' i = 3 up to 127 at i = 6.
            AddColor("lighten(" & Math.Round(i / 6 * 255 - 128, 0) & "," & ConvertColor(col, NPSColorFormat.HTML) & ")")
        Next
        pnlPalette.Refresh()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' The blend amount is a random whole number from 0 to 255.
        AddColor("blend(random,transparent," & Math.Round((Rnd() * 255)) & ")")
        pnlPalette.Refresh()


    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Copies the swatches out first because Clear only detaches them, and they still need
        ' disposing; an empty panel gives a zero-length array.
        Dim oldSwatches(pnlPalette.Controls.Count - 1) As Control
        pnlPalette.Controls.CopyTo(oldSwatches, 0)
        pnlPalette.Controls.Clear()
        For Each oldSwatch As Control In oldSwatches
            oldSwatch.Dispose()
        Next
        ' Resetting the Value raises ValueChanged, which moves the panel back to the top.
        SwatchScroll.Value = SwatchScroll.Minimum
        UpdateSwatchScroll()
        pnlPalette.Refresh()
    End Sub
End Class
