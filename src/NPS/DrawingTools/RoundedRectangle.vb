' Draws a rounded rectangle, with a corner value of 30, from the stroke's start position to the
' current point. BeginDraw builds the fill brush. Each Draw renders the shape into a new preview
' bitmap placed at the shape's padded bounds. EndDraw paints the final shape straight onto the
' target graphics using the rectangle left by the last Draw, then frees the preview and the brush.
' Because the brush and that rectangle are shared fields, BeginDraw must run before Draw and
' EndDraw.
Namespace DrawingTools
    Public Class RoundedRectangle
        Inherits DrawingTool

        Dim PreviewGraphics As Graphics
        ''' <summary>
        ''' Area of the previous preview, kept so the next invalidation also repaints where a
        ''' shrinking shape used to be.
        ''' </summary>
        Dim LastInvalidatedRectangle As Rectangle
        Dim rBrush As System.Drawing.Brush
        Dim DrawRect As Rectangle

        Public Sub New()

        End Sub

        Public Overrides Sub BeginDraw(g As Graphics, drawX As Integer, drawY As Integer)
            ' A hatch style of -1 means a solid fill. Otherwise the background colour forms the
            ' hatch lines, and the foreground colour fills the gaps only in two-colour mode;
            ' without it the gaps stay transparent.
            If PaintHatchStyle = -1 Then
                rBrush = New SolidBrush(PaintBackgroundColor)
            Else
                rBrush = New Drawing2D.HatchBrush(PaintHatchStyle, PaintBackgroundColor, IIf(TwoColorBorderFill, PaintForegroundColor, Color.Transparent))
            End If
            ' At first only a pen-sized square around the press point needs repainting; with
            ' LineWidth 5 at (10,10) it is (8,8,5,5).
            InvalidatedRectangle = New Rectangle(drawX - (LineWidth \ 2), drawY - (LineWidth \ 2), LineWidth, LineWidth)
            LastInvalidatedRectangle = InvalidatedRectangle
        End Sub

        Public Overrides Sub Draw(g As Graphics, drawX As Integer, drawY As Integer, Optional prevX As Integer = -1, Optional prevY As Integer = -1)
            ' Recomputed on every move from the fixed start position, with the Shift key state
            ' passed to AdjustPoints; EndDraw reuses this result.
            DrawRect = AdjustPoints(StartPosition.X, StartPosition.Y, drawX, drawY, (Control.ModifierKeys And Keys.Shift) <> 0)
            ' Pads the preview by half the line width on the top-left, rounded according to drag
            ' direction, and by the full width past the bottom-right, so a thick border is not
            ' clipped at the bitmap edge.
            Dim tR As Rectangle = CreateRect(CType(DrawRect.X - ConditionalRound(LineWidth / 2, StartPosition.X < drawX), Integer), CType(DrawRect.Y - ConditionalRound(LineWidth / 2, StartPosition.Y < drawY), Integer), DrawRect.Right + LineWidth, DrawRect.Bottom + LineWidth)
            ' A zero-sized bitmap cannot be created, so a degenerate drag skips drawing but still
            ' updates invalidation.
            If tR.Width >= 1 And tR.Height >= 1 Then
                If PreviewImage IsNot Nothing Then PreviewImage.Dispose()
                PreviewImage = New Bitmap(tR.Width, tR.Height)
                PreviewPosition = New Point(tR.X, tR.Y)
                Using PreviewGraphics As Graphics = System.Drawing.Graphics.FromImage(PreviewImage)
                    PreviewGraphics.CompositingMode = ColorCompositingMode
                    ' The shape is offset by half the line width to match the padding, and the
                    ' fill is one pixel narrower and shorter than the border rectangle.
                    If FillStyle = NPSFillStyle.FillOnly Or FillStyle = NPSFillStyle.BorderFill Then FillRoundedRectangle(PreviewGraphics, rBrush, New Rectangle(CInt(Math.Floor(LineWidth / 2)), CInt(Math.Floor(LineWidth / 2)), Math.Abs(DrawRect.Right - DrawRect.X) - 1, Math.Abs(DrawRect.Bottom - DrawRect.Y) - 1), 30, Drawing2D.SmoothingMode.HighSpeed)
                    If FillStyle = NPSFillStyle.BorderOnly Or FillStyle = NPSFillStyle.BorderFill Then
                        If TwoColorBorderFill Then
                            Using bPen As New Pen(PaintBackgroundColor, LineWidth)
                                PreviewGraphics.DrawRectangle(bPen, CType(ConditionalRound(LineWidth / 2, StartPosition.X < drawX), Integer), CType(ConditionalRound(LineWidth / 2, StartPosition.Y < drawY), Integer), tR.Width - LineWidth - CType(ConditionalRound(LineWidth / 2, StartPosition.X < drawX), Integer), tR.Height - LineWidth - CType(ConditionalRound(LineWidth / 2, StartPosition.Y < drawY), Integer))
                            End Using
                        End If
                        DrawRoundedRectangle(PreviewGraphics, PrimaryPen, New Rectangle(CInt(Math.Floor(LineWidth / 2)), CInt(Math.Floor(LineWidth / 2)), Math.Abs(DrawRect.Right - DrawRect.X), Math.Abs(DrawRect.Bottom - DrawRect.Y)), 30, Drawing2D.SmoothingMode.HighSpeed)
                    End If
                End Using
            End If
            ' The union makes the host repaint both the current and the previous preview area.
            InvalidatedRectangle = UnionRect(New Rectangle(tR.X, tR.Y, tR.Width, tR.Height), LastInvalidatedRectangle)
            LastInvalidatedRectangle = New Rectangle(tR.X, tR.Y, tR.Width, tR.Height)
        End Sub

        Public Overrides Sub EndDraw(g As Graphics, drawX As Integer, drawY As Integer)
            ' The final shape goes straight to g at the unpadded DrawRect coordinates, because no
            ' bitmap offset applies here.
            If FillStyle = NPSFillStyle.FillOnly Or FillStyle = NPSFillStyle.BorderFill Then FillRoundedRectangle(g, rBrush, New Rectangle(DrawRect.X, DrawRect.Y, Math.Abs(DrawRect.Right - DrawRect.X) - 1, Math.Abs(DrawRect.Bottom - DrawRect.Y) - 1), 30, Drawing2D.SmoothingMode.HighSpeed)
            If FillStyle = NPSFillStyle.BorderOnly Or FillStyle = NPSFillStyle.BorderFill Then
                If TwoColorBorderFill Then
                    Using bPen As New Pen(PaintBackgroundColor, LineWidth)
                        g.DrawRectangle(bPen, DrawRect.X, DrawRect.Y, Math.Abs(DrawRect.Right - DrawRect.X), Math.Abs(DrawRect.Bottom - DrawRect.Y))
                    End Using
                End If
                DrawRoundedRectangle(g, PrimaryPen, New Rectangle(DrawRect.X, DrawRect.Y, Math.Abs(DrawRect.Right - DrawRect.X), Math.Abs(DrawRect.Bottom - DrawRect.Y)), 30, Drawing2D.SmoothingMode.HighSpeed)
            End If
            ' A preview exists only if some Draw produced a non-empty shape. In that case the
            ' whole dragged area, grown by the line width, is invalidated; otherwise only the pen
            ' square at the release point is.
            If PreviewImage IsNot Nothing Then
                Dim tR As Rectangle = CreateRect(StartPosition.X, StartPosition.Y, drawX, drawY)
                tR.X -= (LineWidth \ 2)
                tR.Y -= (LineWidth \ 2)
                tR.Width += LineWidth
                tR.Height += LineWidth
                InvalidatedRectangle = tR
            Else
                InvalidatedRectangle = New Rectangle(drawX - (LineWidth \ 2), drawY - (LineWidth \ 2), LineWidth, LineWidth)
            End If
            If PreviewImage IsNot Nothing Then PreviewImage.Dispose()
            PreviewImage = Nothing
            ' The brush is freed here, so the next stroke needs BeginDraw to create a new one.
            If rBrush IsNot Nothing Then rBrush.Dispose()
        End Sub

    End Class
End Namespace
