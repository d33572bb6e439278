' Sprays a square or round patch of the foreground colour around the cursor, either as random dots
' or as a smooth falloff from the centre. Draw copies the SourceImage patch the caller supplies
' and edits that copy pixel by pixel. It then draws the copy back with its top-left half a
' LineWidth above and left of the cursor, and records the touched square in InvalidatedRectangle.
' BeginDraw sprays once by calling Draw, and EndDraw does nothing.
Imports KGySoft.Drawing

Namespace DrawingTools
''' <summary>
''' Draws with paint tool
''' </summary>
Public Class Airbrush
    Inherits DrawingTool

    Public AirbrushShape As NPSAirbrushShape
    Public AirbrushIntensity As Integer

    Public Overrides Function RequestedSourceImageBounds() As Rectangle
        ' Example: LineWidth 10 gives (-5, -5, 6, 6), an offset of half the width up and left of
        ' the cursor.
        RequestedSourceImageBounds = New Rectangle(-LineWidth \ 2, -LineWidth \ 2, LineWidth \ 2 + 1, LineWidth \ 2 + 1)
    End Function

    Public Overrides Sub BeginDraw(ByVal g As Graphics, ByVal drawX As Integer, ByVal drawY As Integer)
        Draw(g, drawX, drawY)
    End Sub

    Private Shared Function IsAirbrushRound(ByVal Shape As NPSAirbrushShape) As Boolean
        IsAirbrushRound = (Shape = NPSAirbrushShape.RoundNoise) Or (Shape = NPSAirbrushShape.RoundSmooth)
    End Function

    Public Function IsAirbrushSmooth(ByVal Shape As NPSAirbrushShape) As Boolean
        ' In indexed mode smooth shapes count as noisy, so Draw picks random pixels and paints
        ' them with the plain foreground colour instead of blending.
        If IndexedMode Then
            IsAirbrushSmooth = False
        Else
            IsAirbrushSmooth = (Shape = NPSAirbrushShape.RoundSmooth) Or (Shape = NPSAirbrushShape.SquareSmooth)
        End If
    End Function

    Public Overrides Sub Draw(ByVal g As Graphics, ByVal drawX As Integer, ByVal drawY As Integer, Optional ByVal prevX As Integer = -1, Optional ByVal prevY As Integer = -1)
        Dim nX, nY As Integer

        Dim tX As Integer = drawX + LineWidth
        Dim tY As Integer = drawY + LineWidth

        If SourceImage Is Nothing Then
            Throw New Exception("SourceImage is required")
        End If

        ' GetPixel and SetPixel index this copy from 0 to LineWidth-1, so SourceImage must be at
        ' least LineWidth pixels on each side.
        Dim bmpNew As New Bitmap(SourceImage)

        'draw the new bitmap

        For nX = 0 To LineWidth - 1
            For nY = 0 To LineWidth - 1
                ' Int(Rnd()*100) yields 0 to 99, so an intensity of 30 lets 30 of the 100 values
                ' through; 0 never draws and 100 always does.
                Dim drawPixel As Boolean = Int(Rnd() * 100) < AirbrushIntensity

                'automatically draws if smooth
                If (IsAirbrushSmooth(AirbrushShape)) Then drawPixel = True

                If IsAirbrushRound(AirbrushShape) Then
                    ' Compares the squared distance from the centre with the squared radius: with
                    ' LineWidth 10 the centre is 5, pixel (0,0) gives 50 > 25 and is skipped,
                    ' while (5,1) gives 16 and is kept.
                    If ((nX - (LineWidth / 2)) ^ 2 + (nY - (LineWidth / 2)) ^ 2) > ((LineWidth / 2) ^ 2) Then
                        ' We're outside the circle
                        drawPixel = False
                    End If
                End If

                If drawPixel Then
                    Dim Col As Color
                    If IsAirbrushSmooth(AirbrushShape) Then
                        Dim alphaValue As Integer
                        Dim percentAwayFromCenter As Single

                        'get percent of distance away from center
                        If IsAirbrushRound(AirbrushShape) Then
                            ' 0 at the centre and 1 on the circle's edge; pixels beyond the edge
                            ' were already rejected above.
                            percentAwayFromCenter = (((nX - (LineWidth / 2)) ^ 2 + (nY - (LineWidth / 2)) ^ 2) / ((LineWidth / 2) ^ 2))
                        Else
                            ' Square falloff uses the sum of both offsets over LineWidth: with
                            ' LineWidth 10, pixel (0,5) gives 0.5 and corner (0,0) gives 1.
                            percentAwayFromCenter = ((Math.Abs(nX - (LineWidth / 2)) + Math.Abs(nY - (LineWidth / 2))) / LineWidth)
                        End If

                        ' Squared falloff: a pixel 0.5 away gives 63.75, stored as 64, and the
                        ' centre gets 255.
                        alphaValue = (1 - percentAwayFromCenter) ^ 2 * 255
                        If AirbrushIntensity <> 100 Then
                            ' Intensity 84 divides by 1 and leaves alpha unchanged, and 50 divides
                            ' by 3.125, turning 64 into 20. Above 84 the divisor drops below 1, so
                            ' alpha grows.
                            alphaValue /= (100 - AirbrushIntensity) / 16 'higher divisor value = more of original color is preserved
                        ElseIf alphaValue > 0 Then
                            ' At full intensity any visible pixel becomes opaque, giving a hard
                            ' edge.
                            alphaValue = 255
                        End If
                        ' Passed through ForceBounds with 255 and 0 before CByte, which raises an
                        ' overflow error for values outside 0 to 255.
                        alphaValue = ForceBounds(alphaValue, 255, 0)

                        Col = BlendColors(PaintForegroundColor, bmpNew.GetPixel(nX, nY), CByte(alphaValue))
                    Else
                        Col = PaintForegroundColor
                    End If

                    bmpNew.SetPixel(nX, nY, Col)
                End If
            Next nY
        Next nX

        g.DrawImage(bmpNew, drawX - LineWidth \ 2, drawY - LineWidth \ 2)
        bmpNew.Dispose()
        ' Only the sprayed square is reported; prevX and prevY play no part here.
        InvalidatedRectangle = New Rectangle(drawX - LineWidth \ 2, drawY - LineWidth \ 2, LineWidth, LineWidth)
    End Sub

    Public Overrides Sub EndDraw(ByVal g As Graphics, ByVal drawX As Integer, ByVal drawY As Integer)
        ' nothing needed
    End Sub

    Private Sub UpdateInvalidatedRegion(ByVal drawX As Integer, ByVal drawY As Integer, ByVal prevX As Integer, ByVal prevY As Integer)
        ' -1 marks a missing previous point. Otherwise the rectangle spans both points plus a
        ' LineWidth margin: prevX 10, drawX 30, LineWidth 4 gives X 8 and Width 24.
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
