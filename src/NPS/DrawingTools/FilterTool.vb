' Applies the selected internal filter to a LineWidth square under the pointer, once on press and
' again on each move. For single-pass filters, Draw takes the tile from FullImage when it is
' available, and otherwise from a copy of SourceImage. In indexed mode it expands palette indices
' to colours, runs ApplyInternalFilter, maps the result back to the palette and stamps it at the
' pointer. RequestedFullImageAccess asks for a read-only copy in exactly the single-pass case
' where Draw reads FullImage. A negative CurFilter means no filter: BeginDraw throws, while Draw
' returns quietly.
Imports System.Drawing.Drawing2D
Namespace DrawingTools
Public Class FilterTool

    Inherits DrawingTool

    Public Property CurFilter As NPSInternalFilter

    Public Sub New()

    End Sub


    Public Overrides Function RequestedSourceImageBounds() As Rectangle

        Dim lw As Integer = LineWidth

        RequestedSourceImageBounds = New Rectangle((-lw) \ 2, (-lw) \ 2, (lw) \ 2 + 1, (lw) \ 2 + 1)

    End Function
    Public Overrides Function RequestedFullImageAccess() As NPSObjectAccess

        ' A negative CurFilter or a multipass filter falls back to the base class request.
        If CurFilter >= 0 AndAlso Not (IsMultipass(CurFilter)) Then
            RequestedFullImageAccess = NPSObjectAccess.ReadOnlyCopy
        Else
            RequestedFullImageAccess = MyBase.RequestedFullImageAccess()
        End If
    End Function

    Public Overrides Sub BeginDraw(g As Graphics, drawX As Integer, drawY As Integer)

        If CurFilter < 0 Then
            Throw New PaintErrorException(New PaintErrorEventArgs(NPSPaintError.NoFilter, ""))
        End If

        Draw(g, drawX, drawY)
    End Sub
    Private qBitmap As Bitmap
    Public Overrides Sub Draw(g As Graphics, drawX As Integer, drawY As Integer, Optional prevX As Integer = -1, Optional prevY As Integer = -1)

        Dim tb As Bitmap


        If CurFilter < 0 Then Return

        If SourceImage Is Nothing Then Throw New Exception("SourceImage is required")

        If Not IsMultipass(CurFilter) AndAlso FullImage IsNot Nothing Then
            ' Clips a LineWidth square centred on the pointer: LineWidth 6 at (20,20) takes (17,
            ' 17, 6, 6) from the full image.
            tb = ClipImage(FullImage, New Rectangle(drawX - LineWidth \ 2, drawY - LineWidth \ 2, LineWidth, LineWidth))
        Else
            tb = New Bitmap(SourceImage)
        End If

        If IndexedMode Then
            Dim oldTb As Bitmap = tb
            ' Expands the tile from palette indices to real colours so the filter works on colour
            ' values. Each replaced bitmap is disposed as soon as its successor exists.
            tb = FromIndexedInternal(New FastBitmap(tb), PaletteQuantizer.Palette, False).ImageData
            oldTb.Dispose()
        End If

        Dim fa As New NPSInternalFilterArgs

        fa.ForeColor = PaintForegroundColorTrue
        fa.BackColor = PaintBackgroundColorTrue

        ApplyInternalFilter(tb, CurFilter, fa, DrawShape = NPSDrawingShape.Round)

        g.CompositingMode = CompositingMode.SourceCopy
        ' For a round brush, a copy of the source with a transparent circle punched into it is
        ' copied in first. Compositing then switches to SourceOver, so the filtered tile is
        ' blended onto that base instead of replacing it.
        If DrawShape = NPSDrawingShape.Round Then
            Dim tc As New Bitmap(SourceImage)

            For y As Integer = 0 To LineWidth - 1
                For x As Integer = 0 To LineWidth - 1
                    If Math.Pow(x - LineWidth / 2, 2) + Math.Pow(y - LineWidth / 2, 2) < Math.Pow(LineWidth / 2, 2) Then
                        tc.SetPixel(x, y, Color.Transparent)
                    End If
                Next
            Next
            g.DrawImage(tc, drawX - LineWidth \ 2, drawY - LineWidth \ 2)
            tc.Dispose()
            g.CompositingMode = CompositingMode.SourceOver
        End If

        If IndexedMode Then
            Dim oldTb As Bitmap = tb
            ' Re-quantizes the filtered tile to the palette before it reaches the indexed image.
            tb = ToIndexedInternal(New FastBitmap(tb), PaletteQuantizer, PaletteIndex, False, False).ImageData
            oldTb.Dispose()
        End If

        g.DrawImage(tb, drawX - LineWidth \ 2, drawY - LineWidth \ 2)
        tb.Dispose()

        InvalidatedRectangle = New Rectangle(drawX - LineWidth \ 2, drawY - LineWidth \ 2, LineWidth, LineWidth)
    End Sub

    Public Overrides Sub EndDraw(g As Graphics, drawX As Integer, drawY As Integer)

    End Sub
    Private Sub UpdateInvalidatedRegion(drawX As Integer, drawY As Integer, prevX As Integer, prevY As Integer)

        ' Sizes the invalidated area to cover the brush squares at both the previous and the
        ' current point, with -1 marking the first call of a stroke. Example: prevX 10, drawX 20
        ' and LineWidth 4 give X 8 and Width 14.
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
