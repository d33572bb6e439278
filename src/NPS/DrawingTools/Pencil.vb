' Draws freehand strokes: BeginDraw stamps a round dot, and each Draw joins the previous pointer
' position to the current one. When TwoColorBorderFill is on, each segment is first stroked in the
' background colour at LineWidth. UpdateInvalidatedRegion reports the bounding box of each
' segment, padded by the brush size.
Imports System.Drawing.Drawing2D
Namespace DrawingTools
Public Class Pencil

    Inherits DrawingTool

    Public Sub New()

    End Sub


    Public Overrides Sub BeginDraw(g As Graphics, drawX As Integer, drawY As Integer)

        g.FillEllipse(PrimaryPen.Brush, drawX - LineWidth / 2.0F, drawY - LineWidth / 2.0F, CSng(LineWidth), CSng(LineWidth))

        UpdateInvalidatedRegion(drawX, drawY, -1, -1)
    End Sub

    Public Overrides Sub Draw(g As Graphics, drawX As Integer, drawY As Integer, Optional prevX As Integer = -1, Optional prevY As Integer = -1)

        ' Round end caps on PrimaryPen make consecutive segments join smoothly. The setting stays
        ' on the shared pen after the stroke ends.
        PrimaryPen.EndCap = LineCap.Round

        If TwoColorBorderFill Then
            Using backPen As New Pen(PaintBackgroundColor, LineWidth)
                ' prevX and prevY are the last pointer position, and each segment runs from there
                ' to the current one.
                g.DrawLine(backPen, prevX, prevY, drawX, drawY)
            End Using
        End If
        g.DrawLine(PrimaryPen, prevX, prevY, drawX, drawY)

        UpdateInvalidatedRegion(drawX, drawY, prevX, prevY)
    End Sub

    Public Overrides Sub EndDraw(g As Graphics, drawX As Integer, drawY As Integer)

    End Sub

    Private Sub UpdateInvalidatedRegion(drawX As Integer, drawY As Integer, prevX As Integer, prevY As Integer)

        ' Example: a segment from (10,5) to (20,3) with LineWidth 4 gives X 8, Width 14, Y 1 and
        ' Height 6.
        If prevX = -1 Then
            'First call for this stroke. Consider in-progress stroke as being 0 changed pixels total
            InvalidatedRectangle.X = drawX - LineWidth \ 2
            InvalidatedRectangle.Width = LineWidth
        Else
            If prevX < drawX Then
                InvalidatedRectangle.X = prevX - LineWidth \ 2
                InvalidatedRectangle.Width = drawX - prevX + LineWidth
            Else
                InvalidatedRectangle.X = drawX - LineWidth \ 2
                InvalidatedRectangle.Width = prevX - drawX + LineWidth
            End If
        End If

        If prevY = -1 Then
            'First call for this stroke. Consider in-progress stroke as being 0 changed pixels total
            InvalidatedRectangle.Y = drawY - LineWidth \ 2
            InvalidatedRectangle.Height = LineWidth
        Else
            If prevY < drawY Then
                InvalidatedRectangle.Y = prevY - LineWidth \ 2
                InvalidatedRectangle.Height = drawY - prevY + LineWidth
            Else
                InvalidatedRectangle.Y = drawY - LineWidth \ 2
                InvalidatedRectangle.Height = prevY - drawY + LineWidth
            End If
        End If
    End Sub
End Class
End Namespace
