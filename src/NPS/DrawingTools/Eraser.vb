' Erases a LineWidth-sized brush footprint at the pointer, both on the first press and on every
' move. DrawEraser copies SourceImage and overwrites the footprint with an erase colour chosen
' from the transparency editing mode. It then stamps the copy back with SourceCopy, so cleared
' pixels replace the destination rather than blending over it. BeginDraw and Draw then report that
' square as invalidated, and SourceImage must be set before either is called.
Imports System.Drawing.Drawing2D
Namespace DrawingTools
Public Class Eraser

    Inherits DrawingTool

    Public Property EraserIntensity As Integer

    Public Sub New()

    End Sub

    Public Overrides Function RequestedSourceImageBounds() As Rectangle

        Dim lw As Integer = LineWidth

        ' VB's \ truncates toward zero, so a LineWidth of 5 gives the rectangle (-2, -2, 3, 3).
        RequestedSourceImageBounds = New Rectangle((-lw) \ 2, (-lw) \ 2, (lw) \ 2 + 1, (lw) \ 2 + 1)

    End Function

    Public Overrides Sub BeginDraw(g As Graphics, drawX As Integer, drawY As Integer)
        DrawEraser(g, drawX, drawY)

        ' This is the square DrawEraser stamps, grown by one pixel: at (10,10) with LineWidth 5 it
        ' is (8, 8, 6, 6).
        InvalidatedRectangle = New Rectangle(drawX - LineWidth \ 2, drawY - LineWidth \ 2, LineWidth + 1, LineWidth + 1)
    End Sub

    Public Overrides Sub Draw(g As Graphics, drawX As Integer, drawY As Integer, Optional prevX As Integer = -1, Optional prevY As Integer = -1)
        DrawEraser(g, drawX, drawY)

        InvalidatedRectangle = New Rectangle(drawX - LineWidth \ 2, drawY - LineWidth \ 2, LineWidth + 1, LineWidth + 1)
    End Sub

    Public Overrides Sub EndDraw(g As Graphics, drawX As Integer, drawY As Integer)

    End Sub
    Private Sub DrawEraser(g As Graphics, drawX As Integer, drawY As Integer)
        Dim x, y As Integer
        Dim fc As Color
        If SourceImage Is Nothing Then Throw New Exception("SourceImage is required")
        Dim s As Bitmap = New Bitmap(SourceImage)
        Dim lw = LineWidth

        Select Case TransparencyEditingMode
            Case NPSTransparencyEditingMode.Opaque
                fc = Color.White

            Case NPSTransparencyEditingMode.Keyed
                fc = PaintBackgroundColor

            Case NPSTransparencyEditingMode.Alpha
                fc = Color.Transparent

                ' In indexed mode with a transparent palette entry, the erase colour becomes an
                ' opaque grey whose three channels all equal that entry's index.
                If IndexedMode AndAlso PaletteQuantizer IsNot Nothing AndAlso PaletteQuantizer.HasTransparentColor Then
                    Dim ti As Integer

                    ti = PaletteQuantizer.TransparentIndex
                    fc = Color.FromArgb(ti, ti, ti)
                End If

        End Select


        For x = 0 To LineWidth - 1
            For y = 0 To LineWidth - 1
                If x >= 0 AndAlso y >= 0 Then
                    ' A square shape takes every pixel. A round shape keeps only pixels strictly
                    ' inside a circle centred at LineWidth/2, so with LineWidth 5 pixel (2,2) is
                    ' kept and the corner (0,0) is not.
                    If (DrawShape = NPSDrawingShape.Square) OrElse Math.Pow((x - LineWidth / 2), 2) + Math.Pow((y - LineWidth / 2), 2) < Math.Pow(LineWidth / 2, 2) Then
                        If EraserIntensity = 255 OrElse (IndexedMode AndAlso AllowAlpha = False) Then
                            s.SetPixel(x, y, fc)
                        Else
                            ' At partial intensity, BlendColors receives the erase colour, the
                            ' current pixel and EraserIntensity. CByte throws unless
                            ' EraserIntensity is between 0 and 255.
                            s.SetPixel(x, y, BlendColors(fc, s.GetPixel(x, y), CByte(EraserIntensity)))
                        End If
                    End If
                End If
            Next
        Next

        ' SourceCopy makes transparent erase pixels replace what is underneath instead of leaving
        ' it visible.
        g.CompositingMode = CompositingMode.SourceCopy
        g.DrawImage(s, drawX - LineWidth \ 2, drawY - LineWidth \ 2)
        s.Dispose()

    End Sub


End Class
End Namespace
