' Draws a rectangle by dragging. BeginDraw builds the fill brush. Each Draw renders a preview of
' the current shape into PreviewImage at PreviewPosition rather than onto the target graphics.
' EndDraw paints the final shape onto the target, reports its area and releases the preview and
' brush. Draw keeps its normalised rectangle in DrawRect for EndDraw, so EndDraw depends on the
' last Draw call and on BeginDraw having created the brush.
Namespace DrawingTools
''' <summary>
''' Draws with shape/fill tool (e.g. ellipse, rectangle)
''' </summary>
Public Class BasicRectangle
    Inherits DrawingTool

    Private PreviewGraphics As Graphics
    ''' <summary>
    ''' Bounds of the previous preview; unioned with the new one so a shrinking preview still
    ''' repaints the area it left.
    ''' </summary>
    Private LastInvalidatedRectangle As Rectangle
    ''' <summary>
    ''' Created in BeginDraw and disposed in EndDraw; shared by the preview and the final fill.
    ''' </summary>
    Private rBrush As System.Drawing.Brush
    Private DrawRect As Rectangle

    Public Overrides Sub BeginDraw(ByVal g As Graphics, ByVal drawX As Integer, ByVal drawY As Integer)
        ' -1 means no hatching. Otherwise the pattern uses the background colour over either the
        ' foreground colour or transparency, depending on TwoColorBorderFill.
        If PaintHatchStyle = -1 Then
            rBrush = New SolidBrush(PaintBackgroundColor)
        Else
            rBrush = New Drawing2D.HatchBrush(PaintHatchStyle, PaintBackgroundColor, IIf(TwoColorBorderFill, PaintForegroundColor, Color.Transparent))
        End If

        InvalidatedRectangle = New Rectangle(drawX - LineWidth \ 2, drawY - LineWidth \ 2, LineWidth, LineWidth)
        LastInvalidatedRectangle = InvalidatedRectangle
    End Sub

    Public Overrides Sub Draw(ByVal g As Graphics, ByVal drawX As Integer, ByVal drawY As Integer, Optional ByVal prevX As Integer = -1, Optional ByVal prevY As Integer = -1)
        ' ModifierKeys And Shift is nonzero only while Shift is held, and that state is passed to
        ' AdjustPoints.
        DrawRect = AdjustPoints(StartPosition.X, StartPosition.Y, drawX, drawY, (Control.ModifierKeys And Keys.Shift) <> Nothing)
        ' Widens the rectangle by the line width so the preview bitmap has room for the pen,
        ' giving ConditionalRound half the width and the drag direction on each axis.
        Dim tProp As Rectangle = CreateRect(DrawRect.X - ConditionalRound(LineWidth / 2, (StartPosition.X < drawX)), DrawRect.Y - ConditionalRound(LineWidth / 2, (StartPosition.Y < drawY)), DrawRect.Right + LineWidth, DrawRect.Bottom + LineWidth)

        ' A zero-size Bitmap would make the constructor throw, so no preview is made until the
        ' drag covers at least one pixel on each axis.
        If tProp.Width >= 1 And tProp.Height >= 1 Then
            ' A fresh bitmap is made on every move, and the previous one is disposed first to free
            ' its memory.
            If PreviewImage IsNot Nothing Then PreviewImage.Dispose()
            PreviewImage = New System.Drawing.Bitmap(tProp.Width, tProp.Height)
            PreviewPosition = New Point(tProp.X, tProp.Y)

            Using PreviewGraphics As Graphics = Graphics.FromImage(PreviewImage)
                PreviewGraphics.CompositingMode = ColorCompositingMode

                If (FillStyle = NPSFillStyle.FillOnly) Or (FillStyle = NPSFillStyle.BorderFill) Then
                    ' Coordinates are relative to the preview bitmap, so the fill starts LineWidth
                    ' in from its corner.
                    PreviewGraphics.FillRectangle(rBrush, LineWidth, LineWidth, Math.Abs(DrawRect.Right - DrawRect.X) - LineWidth, Math.Abs(DrawRect.Bottom - DrawRect.Y) - LineWidth)
                End If
                If (FillStyle = NPSFillStyle.BorderOnly) Or (FillStyle = NPSFillStyle.BorderFill) Then
                    If TwoColorBorderFill Then
                        ' With TwoColorBorderFill a full-width background-coloured pen is drawn
                        ' first, and PrimaryPen is painted over it.
                        Using bgPen As New Pen(PaintBackgroundColor, LineWidth)
                            PreviewGraphics.DrawRectangle(bgPen, ConditionalRound(LineWidth / 2, (StartPosition.X < drawX)), ConditionalRound(LineWidth / 2, (StartPosition.Y < drawY)), tProp.Width - LineWidth - ConditionalRound(LineWidth / 2, (StartPosition.X < drawX)), tProp.Height - LineWidth - ConditionalRound(LineWidth / 2, (StartPosition.Y < drawY)))
                        End Using
                    End If
                    PreviewGraphics.DrawRectangle(PrimaryPen, ConditionalRound(LineWidth / 2, (StartPosition.X < drawX)), ConditionalRound(LineWidth / 2, (StartPosition.Y < drawY)), tProp.Width - LineWidth - ConditionalRound(LineWidth / 2, (StartPosition.X < drawX)), tProp.Height - LineWidth - ConditionalRound(LineWidth / 2, (StartPosition.Y < drawY)))
                End If
            End Using
        End If

        ' When the size check fails, tProp still feeds the union, so the reported area follows the
        ' cursor even without a new preview.
        InvalidatedRectangle = UnionRect(New Rectangle(tProp.X, tProp.Y, tProp.Width, tProp.Height), LastInvalidatedRectangle)
        LastInvalidatedRectangle = New Rectangle(tProp.X, tProp.Y, tProp.Width, tProp.Height)
    End Sub

    Public Overrides Sub EndDraw(ByVal g As Graphics, ByVal drawX As Integer, ByVal drawY As Integer)
        If (FillStyle = NPSFillStyle.FillOnly) Or (FillStyle = NPSFillStyle.BorderFill) Then
            ' The final fill is inset by half the line width and shrunk by the whole width, so it
            ' sits inside the border.
            g.FillRectangle(rBrush, DrawRect.X + LineWidth \ 2, DrawRect.Y + LineWidth \ 2, Math.Abs(DrawRect.Right - DrawRect.X) - LineWidth, Math.Abs(DrawRect.Bottom - DrawRect.Y) - LineWidth)
        End If

        If (FillStyle = NPSFillStyle.BorderOnly) Or (FillStyle = NPSFillStyle.BorderFill) Then
            If TwoColorBorderFill Then
                Using bgPen As New Pen(PaintBackgroundColor, LineWidth)
                    g.DrawRectangle(bgPen, DrawRect.X, DrawRect.Y, Math.Abs(DrawRect.Right - DrawRect.X), Math.Abs(DrawRect.Bottom - DrawRect.Y))
                End Using
            End If
            g.DrawRectangle(PrimaryPen, DrawRect.X, DrawRect.Y, Math.Abs(DrawRect.Right - DrawRect.X), Math.Abs(DrawRect.Bottom - DrawRect.Y))
        End If

        ' Checked before the preview is released below. A preview means some Draw produced a
        ' shape, so the whole shape plus half a line width on each side is invalidated. If
        ' CreateRect gives a 40 by 20 rectangle at (10,10) with LineWidth 4, the result is 44 by
        ' 24 at (8,8).
        If PreviewImage IsNot Nothing Then
            Dim tempsr As Rectangle = CreateRect(StartPosition.X, StartPosition.Y, drawX, drawY)
            tempsr.X = tempsr.X - LineWidth \ 2
            tempsr.Y = tempsr.Y - LineWidth \ 2
            tempsr.Width = tempsr.Width + LineWidth
            tempsr.Height = tempsr.Height + LineWidth
            InvalidatedRectangle = tempsr
        Else
            InvalidatedRectangle = New Rectangle(drawX - LineWidth \ 2, drawY - LineWidth \ 2, LineWidth, LineWidth)
        End If

        If PreviewImage IsNot Nothing Then PreviewImage.Dispose()
        PreviewImage = Nothing
        ' The brush is disposed but the field keeps it, so BeginDraw must run again before the
        ' next shape.
        If rBrush IsNot Nothing Then rBrush.Dispose()
    End Sub

End Class
End Namespace
