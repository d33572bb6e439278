' Stamps one fixed shape of LineWidth size, centred on the cursor, at each point it is given.
' BeginDraw and Draw both call DrawBrush and then report a square one pixel larger than LineWidth
' as invalidated; EndDraw does nothing. DrawBrush builds a fill brush and a one-pixel pen from
' PrimaryPen's colour, picks the shape by BrushShape and disposes both afterwards.
Namespace DrawingTools
''' <summary>
''' Draws with paintbrush
''' </summary>
''' <remarks>All brushes are drawn using Shapes</remarks>
Public Class Brush
    Inherits DrawingTool

    Private _BrushShape As NPSBrushShape
    Public Property BrushShape As NPSBrushShape
        Get
            Return _BrushShape
        End Get
        Set(value As NPSBrushShape)
            _BrushShape = value
        End Set
    End Property

    Public Overrides Sub BeginDraw(ByVal g As Graphics, ByVal drawX As Integer, ByVal drawY As Integer)
        DrawBrush(g, drawX, drawY)
        InvalidatedRectangle = New Rectangle(drawX - LineWidth \ 2, drawY - LineWidth \ 2, LineWidth + 1, LineWidth + 1)
    End Sub

    ''' <summary>
    ''' The previous point is ignored, so each call stamps only at the current position and fast
    ''' moves leave separate stamps.
    ''' </summary>
    Public Overrides Sub Draw(ByVal g As Graphics, ByVal drawX As Integer, ByVal drawY As Integer, Optional ByVal prevX As Integer = -1, Optional ByVal prevY As Integer = -1)
        DrawBrush(g, drawX, drawY)
        InvalidatedRectangle = New Rectangle(drawX - LineWidth \ 2, drawY - LineWidth \ 2, LineWidth + 1, LineWidth + 1)
    End Sub

    Public Overrides Sub EndDraw(ByVal g As Graphics, ByVal drawX As Integer, ByVal drawY As Integer)
        ' nothing needed
    End Sub

    ' Class function to replace BrushShape functions
    Private Sub DrawBrush(ByVal pGraphics As Graphics, ByVal drawX As Single, ByVal drawY As Single)
        ' A Pen built from a colour alone is one pixel wide, so hollow, cross, calligraphy and
        ' line shapes are thin outlines whatever the LineWidth.
        Dim curPen As New Pen(PrimaryPen.Color)
        Dim br As System.Drawing.Brush
        Dim BrushSize As Single = LineWidth

        If (PaintHatchStyle = -1) Then ' No hatching
            ' Fill with primary pen color
            br = New SolidBrush(PrimaryPen.Color)
        Else
            ' With TwoColorBorderFill the hatch's second colour is whichever of foreground and
            ' background PrimaryPen is not using; without it the gaps stay transparent.
            br = New Drawing2D.HatchBrush(PaintHatchStyle, PrimaryPen.Color, IIf(TwoColorBorderFill, IIf(PrimaryPen.Color = PaintForegroundColor, PaintBackgroundColor, PaintForegroundColor), Color.Transparent))

        End If

        Dim BrushX As Integer
        Dim BrushY As Integer
        ' A width of 1 or less draws at the cursor itself. Wider brushes start half a width up and
        ' left, rounded up: LineWidth 5 at x 10 gives 7.5, so 8, and LineWidth 4 gives 8.
        If LineWidth <= 1 Then
            BrushX = drawX
            BrushY = drawY
        Else
            BrushX = CInt(Math.Ceiling(drawX - BrushSize / 2))
            BrushY = CInt(Math.Ceiling(drawY - BrushSize / 2))
        End If

        ' Only the two filled shapes use the solid or hatch brush; the rest are drawn with curPen.
        Select Case BrushShape
            Case NPSBrushShape.FilledSquare ' fill it friendo
                pGraphics.FillRectangle(br, BrushX, BrushY, BrushSize, BrushSize)
            Case NPSBrushShape.FilledCircle
                pGraphics.FillEllipse(br, BrushX, BrushY, BrushSize, BrushSize)

            Case NPSBrushShape.HollowSquare
                pGraphics.DrawRectangle(curPen, BrushX, BrushY, BrushSize, BrushSize)
            Case NPSBrushShape.HollowCircle
                pGraphics.DrawEllipse(curPen, BrushX, BrushY, BrushSize, BrushSize)

            Case NPSBrushShape.StraightCross
                pGraphics.DrawLine(curPen, BrushX, BrushY + BrushSize / 2, BrushX + BrushSize, BrushY + BrushSize / 2)
                pGraphics.DrawLine(curPen, BrushX + BrushSize / 2, BrushY, BrushX + BrushSize / 2, BrushY + BrushSize)
            Case NPSBrushShape.DiagonalCross
                ' Both diagonals of the square.
                pGraphics.DrawLine(curPen, BrushX + BrushSize, BrushY, BrushX, BrushY + BrushSize)
                pGraphics.DrawLine(curPen, BrushX, BrushY, BrushX + BrushSize, BrushY + BrushSize)
            Case NPSBrushShape.CaligraphyNE
                ' A single diagonal from top-right to bottom-left; CaligraphyNW uses the other
                ' one.
                pGraphics.DrawLine(curPen, BrushX + BrushSize, BrushY, BrushX, BrushY + BrushSize)
            Case NPSBrushShape.CaligraphyNW
                pGraphics.DrawLine(curPen, BrushX, BrushY, BrushX + BrushSize, BrushY + BrushSize)
            Case NPSBrushShape.HorizontalLine
                pGraphics.DrawLine(curPen, BrushX, BrushY + BrushSize / 2, BrushX + BrushSize, BrushY + BrushSize / 2)
            Case NPSBrushShape.VerticalLine
                pGraphics.DrawLine(curPen, BrushX + BrushSize / 2, BrushY, BrushX + BrushSize / 2, BrushY + BrushSize)
        End Select

        ' New brush and pen objects are made on each call, so both are released here.
        br.Dispose()
        curPen.Dispose()
    End Sub

    ' Class function to update invalidated region
    ' It is easier to make the invalidated region for this one (since it's squares it doesn't line up quite right)
    Private Sub UpdateInvalidatedRegion(ByVal drawX As Integer, ByVal drawY As Integer, ByVal prevX As Integer, ByVal prevY As Integer)
        ' Spans the previous and current points plus a LineWidth margin, treating -1 as no
        ' previous point: prevY 40, drawY 20, LineWidth 6 gives Y 17 and Height 26.
        If prevX = -1 Then
            InvalidatedRectangle.X = drawX - LineWidth \ 2
            InvalidatedRectangle.Width = LineWidth
        ElseIf prevX < drawX Then
            InvalidatedRectangle.X = prevX - LineWidth \ 2
            InvalidatedRectangle.Width = drawX - prevX + LineWidth
        Else
            InvalidatedRectangle.X = drawX - LineWidth \ 2
            InvalidatedRectangle.Width = prevX - drawX + LineWidth
        End If
        If prevY = -1 Then
            InvalidatedRectangle.Y = drawY - LineWidth \ 2
            InvalidatedRectangle.Height = LineWidth
        ElseIf prevY < drawY Then
            InvalidatedRectangle.Y = prevY - LineWidth \ 2
            InvalidatedRectangle.Height = drawY - prevY + LineWidth
        Else
            InvalidatedRectangle.Y = drawY - LineWidth \ 2
            InvalidatedRectangle.Height = prevY - drawY + LineWidth
        End If

    End Sub
End Class
End Namespace
