' Draws a straight line from the press point to the pointer, previewing it while dragging and
' committing it on release. BeginDraw stamps a round dot in the foreground colour. Draw rebuilds a
' PreviewImage sized to the line's padded bounds and draws into it in local coordinates. EndDraw
' draws the final line onto the target and frees the preview. LastInvalidatedRectangle carries the
' previous preview bounds, so each invalidation also covers where the old preview was.
Namespace DrawingTools
Public Class Line

    Inherits DrawingTool

    Private PreviewGraphics As Graphics
    Private LastInvalidatedRectangle As Rectangle

    Public Sub New()

    End Sub


    Public Overrides Sub BeginDraw(g As Graphics, drawX As Integer, drawY As Integer)

        Using dotBrush As New SolidBrush(PaintForegroundColor)
            ' Dividing by a Long with / gives a fractional half-width, which CInt then rounds:
            ' LineWidth 5 at x 10 gives 7.5, which rounds to 8.
            g.FillEllipse(dotBrush, New Rectangle(CInt(drawX - LineWidth / 2L), CInt(drawY - LineWidth / 2L), LineWidth, LineWidth))
        End Using

        InvalidatedRectangle = New Rectangle(drawX - LineWidth \ 2, drawY - LineWidth \ 2, LineWidth, LineWidth)
        LastInvalidatedRectangle = InvalidatedRectangle
    End Sub

    Public Overrides Sub Draw(g As Graphics, drawX As Integer, drawY As Integer, Optional prevX As Integer = -1, Optional prevY As Integer = -1)

        Dim tRect As Rectangle

        ' Shift locks the line to the dominant axis, with ties going vertical.
        If My.Computer.Keyboard.ShiftKeyDown Then
            If Math.Abs(StartPosition.X - drawX) > Math.Abs(StartPosition.Y - drawY) Then
                'horizontal line
                drawY = StartPosition.Y
            Else
                'vertical line
                drawX = StartPosition.X
            End If
        End If

        tRect = CreateRect(StartPosition.X, StartPosition.Y, drawX, drawY)
        ' Padding by half the width before the line, and by the full width plus one in size, keeps
        ' the pen stroke inside the bitmap.
        tRect.X -= LineWidth \ 2
        tRect.Y -= LineWidth \ 2
        tRect.Width += LineWidth + 1
        tRect.Height += LineWidth + 1

        PreviewPosition = New Point(tRect.X, tRect.Y)
        If PreviewImage IsNot Nothing Then PreviewImage.Dispose()
        PreviewImage = New Bitmap(tRect.Width, tRect.Height)
        Using tg As Graphics = Graphics.FromImage(PreviewImage)
            tg.CompositingMode = ColorCompositingMode
            tg.Clear(Color.Transparent)

            If TwoColorBorderFill Then
                Using bgPen As New Pen(PaintBackgroundColor, LineWidth)
                    ' Endpoints are shifted by PreviewPosition into the preview's own coordinates.
                    ' The background pen is drawn first, so the primary pen sits on top when
                    ' TwoColorBorderFill is on.
                    tg.DrawLine(bgPen, drawX - PreviewPosition.X, drawY - PreviewPosition.Y, StartPosition.X - PreviewPosition.X, StartPosition.Y - PreviewPosition.Y)
                End Using
            End If

            tg.DrawLine(PrimaryPen, drawX - PreviewPosition.X, drawY - PreviewPosition.Y, StartPosition.X - PreviewPosition.X, StartPosition.Y - PreviewPosition.Y)
        End Using
        ' The union with the previous bounds makes the area left behind by a shrinking preview
        ' repaint too.
        InvalidatedRectangle = UnionRect(New Rectangle(tRect.X, tRect.Y, tRect.Width, tRect.Height), LastInvalidatedRectangle)
        LastInvalidatedRectangle = New Rectangle(tRect.X, tRect.Y, tRect.Width, tRect.Height)
    End Sub

    Public Overrides Sub EndDraw(g As Graphics, drawX As Integer, drawY As Integer)

        If My.Computer.Keyboard.ShiftKeyDown Then
            If Math.Abs(StartPosition.X - drawX) > Math.Abs(StartPosition.Y - drawY) Then
                'horizontal line
                drawY = StartPosition.Y
            Else
                'vertical line
                drawX = StartPosition.X
            End If
        End If

        If TwoColorBorderFill Then
            Using bgPen As New Pen(PaintBackgroundColor, LineWidth)
                g.DrawLine(bgPen, drawX, drawY, StartPosition.X, StartPosition.Y)
            End Using
        End If
        g.DrawLine(PrimaryPen, drawX, drawY, StartPosition.X, StartPosition.Y)

        ' Without a preview, Draw never ran, so only the press dot's square is invalidated.
        If PreviewImage IsNot Nothing Then
            Dim r As Rectangle

            r = CreateRect(StartPosition.X, StartPosition.Y, drawX, drawY)

            r.X -= LineWidth \ 2
            r.Y -= LineWidth \ 2
            r.Width += LineWidth + 1
            r.Height += LineWidth + 1

            InvalidatedRectangle = UnionRect(r, LastInvalidatedRectangle)
        Else
            InvalidatedRectangle = New Rectangle(drawX - LineWidth \ 2, drawY - LineWidth \ 2, LineWidth, LineWidth)
        End If

        If PreviewImage IsNot Nothing Then PreviewImage.Dispose()
        PreviewImage = Nothing
    End Sub

End Class

End Namespace
