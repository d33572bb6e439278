' Stamps the current texture at each stroke point as a pen-sized square or circle. BeginDraw
' checks that a texture exists and stamps the first point, each Draw stamps one more, and EndDraw
' does nothing.
Namespace DrawingTools
    Public Class TextureBrush
        Inherits DrawingTool

        ''' <summary>
        ''' The texture to draw with.
        ''' </summary>
        Public Property CurTextureBrush() As NPSTextureBrush

        ''' <summary>
        ''' The rendered image of the texture to draw with.
        ''' </summary>
        Public Property CurTextureBrushImage() As Bitmap

        Dim FirstDraw As Boolean
        Dim pX, pY As Integer

        Public Sub New()

        End Sub

        Public Overrides Function RequestedSourceImageBounds() As Rectangle

            ' With LineWidth 5 this gives (-2,-2,3,3), since integer division truncates the
            ' negative offset toward zero.
            Return New Rectangle((-LineWidth) \ 2, (-LineWidth) \ 2, LineWidth \ 2 + 1, LineWidth \ 2 + 1)

        End Function

        Public Overrides Sub BeginDraw(g As Graphics, drawX As Integer, drawY As Integer)
            ' A missing texture is raised as a paint error at stroke start, whereas Draw just
            ' returns.
            If CurTextureBrushImage Is Nothing Then Throw New PaintErrorException(New PaintErrorEventArgs(NPSPaintError.NoTexture, ""))
            FirstDraw = True
            pX = drawX
            pY = drawY
            Draw(g, drawX, drawY)
        End Sub

        Public Overrides Sub Draw(g As Graphics, drawX As Integer, drawY As Integer, Optional prevX As Integer = -1, Optional prevY As Integer = -1)
            If CurTextureBrushImage Is Nothing Then Exit Sub
            Dim TextureBrushImage = CurTextureBrushImage
            ' Indexed mode converts the texture to the palette on every stamp, producing a
            ' temporary bitmap that is disposed below.
            If IndexedMode Then TextureBrushImage = ToIndexedInternal(New FastBitmap(CurTextureBrushImage), Me.PaletteQuantizer, PaletteIndex, True, True).ImageData
            If LineWidth > 1 Then
                ' Centres the stamp on the point. The fractional result rounds to even, so for
                ' width 5 both 10 and 11 become 8.
                drawX -= LineWidth / 2
                drawY -= LineWidth / 2
            End If
            ' The GDI+ texture brush tiles from the canvas origin, so the pattern lines up across
            ' stamps.
            Using tb As New System.Drawing.TextureBrush(TextureBrushImage)
                If DrawShape <> NPSDrawingShape.Round Or LineWidth = 1 Then
                    g.FillRectangle(tb, New Rectangle(drawX, drawY, LineWidth, LineWidth))
                Else
                    g.FillEllipse(tb, New Rectangle(drawX, drawY, LineWidth, LineWidth))
                End If
            End Using
            If IndexedMode Then TextureBrushImage.Dispose()
            pX = drawX
            pY = drawY
            FirstDraw = False
            InvalidatedRectangle = New Rectangle(drawX, drawY, LineWidth, LineWidth)
        End Sub

        Public Overrides Sub EndDraw(g As Graphics, drawX As Integer, drawY As Integer)

        End Sub
    End Class
End Namespace
