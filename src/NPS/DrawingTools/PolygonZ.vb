' Drags out an axis-aligned rectangle with an optional border and fill, previewed while dragging
' and drawn on release. BeginDraw creates the fill brush, which lives for the whole drag and is
' disposed in EndDraw. Draw stores the adjusted corners in DrawRect and renders a PreviewImage,
' and EndDraw draws border and fill from the last DrawRect onto the target. FillStyle selects fill
' only, border only, or both. BeginDraw must precede Draw and EndDraw, since the fill styles use
' rBrush.
Imports System.Drawing.Drawing2D
Namespace DrawingTools
Public Class PolygonZ

    Inherits DrawingTool

    Private PreviewGraphics As Graphics
    Private LastInvalidatedRectangle As Rectangle
    ''' <summary>
    ''' Brush for the interior, created for each drag in BeginDraw.
    ''' </summary>
    Private rBrush As System.Drawing.Brush

    Private DrawRect As Rectangle

    Public Sub New()

    End Sub


    Public Overrides Sub BeginDraw(g As Graphics, drawX As Integer, drawY As Integer)

        ' A value of -1 gives a solid background-colour brush. Otherwise the hatch lines take the
        ' background colour, drawn over the foreground colour, or over transparency when
        ' TwoColorBorderFill is off.
        If PaintHatchStyle = -1 Then
            rBrush = New SolidBrush(PaintBackgroundColor)
        Else
            rBrush = New HatchBrush(PaintHatchStyle, PaintBackgroundColor, IIf(TwoColorBorderFill, PaintForegroundColor, Color.Transparent))
        End If

        InvalidatedRectangle = New Rectangle(drawX - LineWidth \ 2, drawY - LineWidth \ 2, LineWidth, LineWidth)
        LastInvalidatedRectangle = InvalidatedRectangle
    End Sub

    Public Overrides Sub Draw(g As Graphics, drawX As Integer, drawY As Integer, Optional prevX As Integer = -1, Optional prevY As Integer = -1)

        Dim tRect As Rectangle


        ' AdjustPoints receives whether Shift is held, and DrawRect keeps its result for EndDraw.
        DrawRect = AdjustPoints(StartPosition.X, StartPosition.Y, drawX, drawY, (Control.ModifierKeys And Keys.Shift) <> 0)


        ' The preview bounds start half a line width before DrawRect's corner and end a full line
        ' width past its far edges. ConditionalRound rounds that half-width according to the drag
        ' direction on each axis.
        tRect = CreateRect(CInt(DrawRect.X - ConditionalRound(LineWidth / 2.0R, (StartPosition.X < drawX))), CInt(DrawRect.Y - ConditionalRound(LineWidth / 2.0R, (StartPosition.Y < drawY))), DrawRect.Right + LineWidth, DrawRect.Bottom + LineWidth)

        ' Degenerate bounds skip the redraw and keep the previous preview, but the invalidated
        ' area is still updated below.
        If Not (tRect.Width < 1 Or tRect.Height < 1) Then

            If PreviewImage IsNot Nothing Then PreviewImage.Dispose()
            PreviewImage = New Bitmap(tRect.Width, tRect.Height)
            PreviewPosition = New Point(tRect.X, tRect.Y)

            Using tg As Graphics = Graphics.FromImage(PreviewImage)

                tg.CompositingMode = ColorCompositingMode

                If FillStyle = NPSFillStyle.FillOnly Or FillStyle = NPSFillStyle.BorderFill Then

                    ' The fill is inset by LineWidth inside the preview so it stays within the
                    ' border.
                    tg.FillRectangle(rBrush, LineWidth, LineWidth, Math.Abs(DrawRect.Right - DrawRect.X) - LineWidth, Math.Abs(DrawRect.Bottom - DrawRect.Y) - LineWidth)
                End If

                If FillStyle = NPSFillStyle.BorderOnly Or FillStyle = NPSFillStyle.BorderFill Then
                    If TwoColorBorderFill Then
                        Using bPen As New Pen(PaintBackgroundColor, LineWidth)
                            tg.DrawRectangle(bPen, CInt(ConditionalRound(LineWidth / 2.0R, (StartPosition.X < drawX))), CInt(ConditionalRound(LineWidth / 2.0R, (StartPosition.Y < drawY))), tRect.Width - LineWidth - CInt(ConditionalRound(LineWidth / 2.0R, (StartPosition.X < drawX))), tRect.Height - LineWidth - CInt(ConditionalRound(LineWidth / 2.0R, (StartPosition.Y < drawY))))
                        End Using
                    End If
                    tg.DrawRectangle(PrimaryPen, CInt(ConditionalRound(LineWidth / 2.0R, (StartPosition.X < drawX))), CInt(ConditionalRound(LineWidth / 2.0R, (StartPosition.Y < drawY))), tRect.Width - LineWidth - CInt(ConditionalRound(LineWidth / 2.0R, (StartPosition.X < drawX))), tRect.Height - LineWidth - CInt(ConditionalRound(LineWidth / 2.0R, (StartPosition.Y < drawY))))
                End If

            End Using
        End If

        ' The union with the last bounds repaints the area a shrinking preview vacates.
        InvalidatedRectangle = UnionRect(New Rectangle(tRect.X, tRect.Y, tRect.Width, tRect.Height), LastInvalidatedRectangle)
        LastInvalidatedRectangle = New Rectangle(tRect.X, tRect.Y, tRect.Width, tRect.Height)

    End Sub
    Public Overrides Sub EndDraw(g As Graphics, drawX As Integer, drawY As Integer)

        If FillStyle = NPSFillStyle.FillOnly Or FillStyle = NPSFillStyle.BorderFill Then

            ' On the target, the fill starts half a line width in from DrawRect's corner and is a
            ' full line width narrower and shorter than DrawRect.
            g.FillRectangle(rBrush, DrawRect.X + LineWidth \ 2, DrawRect.Y + LineWidth \ 2, Math.Abs(DrawRect.Right - DrawRect.X) - LineWidth, Math.Abs(DrawRect.Bottom - DrawRect.Y) - LineWidth)
        End If

        If FillStyle = NPSFillStyle.BorderOnly Or FillStyle = NPSFillStyle.BorderFill Then
            If TwoColorBorderFill Then
                Using bPen As New Pen(PaintBackgroundColor, LineWidth)
                    g.DrawRectangle(bPen, DrawRect.X, DrawRect.Y, Math.Abs(DrawRect.Right - DrawRect.X), Math.Abs(DrawRect.Bottom - DrawRect.Y))
                End Using
            End If
            g.DrawRectangle(PrimaryPen, DrawRect.X, DrawRect.Y, Math.Abs(DrawRect.Right - DrawRect.X), Math.Abs(DrawRect.Bottom - DrawRect.Y))
        End If

        ' Invalidates the start-to-pointer rectangle, shifted back by half the width and grown by
        ' the full width. Without a preview, only the press square is invalidated.
        If PreviewImage IsNot Nothing Then
            Dim r As Rectangle

            r = CreateRect(StartPosition.X, StartPosition.Y, drawX, drawY)

            r.X -= LineWidth \ 2
            r.Y -= LineWidth \ 2
            r.Width += LineWidth
            r.Height += LineWidth

            InvalidatedRectangle = r
        Else
            InvalidatedRectangle = New Rectangle(drawX - LineWidth \ 2, drawY - LineWidth \ 2, LineWidth, LineWidth)
        End If

        If PreviewImage IsNot Nothing Then PreviewImage.Dispose()
        PreviewImage = Nothing
        If rBrush IsNot Nothing Then rBrush.Dispose()
    End Sub

End Class
End Namespace
