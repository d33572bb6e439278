' Lets the user drag out a linear gradient from the press point, previewing it over the whole
' image and committing it on release. BeginDraw allocates a PreviewImage the size of FullImage,
' along with its own Graphics. Each Draw clears and repaints that preview with the gradient, a
' dashed guide line and square handles at both ends. EndDraw draws the final gradient onto the
' target and releases the preview, so BeginDraw must run first. Holding Shift locks the drag to
' the dominant axis in both Draw and EndDraw, so the commit matches the last preview.
Imports System.Drawing.Drawing2D
Namespace DrawingTools
Public Class Gradient

    Inherits DrawingTool

    Private PreviewGraphics As Graphics
    Private LastInvalidatedRectangle As Rectangle

    Public Sub New()

    End Sub
    Public Overrides Function RequestedFullImageAccess() As NPSObjectAccess
        ' Full access is needed because the preview size and the stroke width are both derived
        ' from FullImage.
        Return NPSObjectAccess.Full
    End Function
    Public Overrides Function RequestedSourceImageBounds() As Rectangle
        Return New Rectangle(0, 0, 0, 0)
    End Function
    Public Overrides Sub BeginDraw(g As Graphics, drawX As Integer, drawY As Integer)

        PreviewImage = New Bitmap(FullImage.Width, FullImage.Height)
        PreviewGraphics = Graphics.FromImage(PreviewImage)

    End Sub

    Public Overrides Sub Draw(g As Graphics, drawX As Integer, drawY As Integer, Optional prevX As Integer = -1, Optional prevY As Integer = -1)

        ' The larger offset from the start wins and ties go vertical: from (0,0), a pointer at
        ' (10,4) becomes (10,0).
        If My.Computer.Keyboard.ShiftKeyDown Then
            If Math.Abs(StartPosition.X - drawX) > Math.Abs(StartPosition.Y - drawY) Then
                'horizontal line
                drawY = StartPosition.Y
            Else
                'vertical line
                drawX = StartPosition.X
            End If
        End If

        If FullImage IsNot Nothing AndAlso PreviewImage IsNot Nothing AndAlso PreviewGraphics IsNot Nothing Then
            PreviewPosition = New Point(0, 0)

            PreviewGraphics.Clear(Color.Transparent)

            DrawGradient(PreviewGraphics, StartPosition, New Point(drawX, drawY), PaintForegroundColorTrue, PaintBackgroundColorTrue)

            ' A solid white line under a black 4-on-4 dash gives an alternating black-and-white
            ' guide that stays visible on any background.
            Using p As New Pen(Color.Black)
                p.Color = Color.White
                PreviewGraphics.DrawLine(p, StartPosition, New Point(drawX, drawY))
                p.Color = Color.Black
                p.DashPattern = {4.0F, 4.0F}
                PreviewGraphics.DrawLine(p, StartPosition, New Point(drawX, drawY))

            End Using


            PreviewGraphics.FillRectangle(Brushes.White, New Rectangle(StartPosition.X - 2, StartPosition.Y - 2, 4, 4))
            PreviewGraphics.DrawRectangle(Pens.Black, New Rectangle(StartPosition.X - 2, StartPosition.Y - 2, 4, 4))


            PreviewGraphics.FillRectangle(Brushes.White, New Rectangle(drawX - 2, drawY - 2, 4, 4))
            PreviewGraphics.DrawRectangle(Pens.Black, New Rectangle(drawX - 2, drawY - 2, 4, 4))

            ' The preview spans the whole image at the origin, so no separate region is reported
            ' here.
            InvalidatedRectangle = New Rectangle(0, 0, 0, 0)

            If IndexedMode Then
                ' In indexed mode the preview is quantized to the palette and copied back over
                ' itself with SourceCopy, so it shows only colours the final image can hold.
                Dim b As Bitmap = ToIndexedInternal(New FastBitmap(PreviewImage), PaletteQuantizer, PaletteIndex, True, True).ImageData

                PreviewGraphics.CompositingMode = CompositingMode.SourceCopy
                PreviewGraphics.DrawImageUnscaled(b, 0, 0)
                b.Dispose()

            End If
        End If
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
        If IndexedMode Then
            ' Indexed commits render the gradient into a blank bitmap first, quantize it, and then
            ' copy it over the target at the origin with SourceCopy.
            Dim tBitmap As New FastBitmap(PreviewImage.Width, PreviewImage.Height)
            Dim tImageData As Bitmap

            Using tg As Graphics = Graphics.FromImage(tBitmap.ImageData)
                DrawGradient(tg, StartPosition, New Point(drawX, drawY), PaintForegroundColorTrue, PaintBackgroundColorTrue)
            End Using

            tImageData = ToIndexedInternal(tBitmap, PaletteQuantizer, PaletteIndex, True, True).ImageData

            g.CompositingMode = CompositingMode.SourceCopy
            g.DrawImageUnscaled(tImageData, 0, 0)
            tImageData.Dispose()
        Else

            DrawGradient(g, StartPosition, New Point(drawX, drawY), PaintForegroundColorTrue, PaintBackgroundColorTrue)
        End If

        PreviewImage.Dispose()
        PreviewImage = Nothing
        PreviewGraphics.Dispose()
    End Sub
    Private Sub DrawGradient(g As Graphics, a As Point, b As Point, aColor As Color, bColor As Color)

        ' A half-pixel offset, no antialiasing and nearest-neighbour interpolation keep the
        ' gradient's edges hard.
        g.PixelOffsetMode = PixelOffsetMode.Half
        g.SmoothingMode = SmoothingMode.None
        g.InterpolationMode = InterpolationMode.NearestNeighbor

        'bad things happen when these are the same
        If a.X <> b.X OrElse a.Y <> b.Y Then
            'set the line width to the drawing area diagonal x 2 to ensure that the line isn’t too thin in the corners
            Dim w As Integer = Math.Sqrt(FullImage.Width * FullImage.Width + FullImage.Height * FullImage.Height) * 2

            Dim slope As Single = (b.Y - a.Y) / (b.X - a.X)

            'Get the extended endpoints of the line intersecting the proposed drawing area limits
            Dim lpt As Tuple(Of Point, Point) = mdlMath.ExtendLine(-w, -w, FullImage.Width + w, FullImage.Height + w, a.X, a.Y, b.X, b.Y)
            Dim lp1 As Point = lpt.Item1
            Dim lp2 As Point = lpt.Item2

            Dim distanceAB As Double = mdlMath.Distance(a, b)
            Dim distanceLine As Double = mdlMath.Distance(lp1, lp2)
            Dim StretchFactor As Single = distanceAB / distanceLine

            ' The brush ramps from a to b, and stroking a-b with a pen w wide paints that ramp
            ' across a band wider than the image. For a 300 by 400 image the diagonal is 500, so w
            ' is 1000.
            Dim bh As LinearGradientBrush = New LinearGradientBrush(a, b, aColor, bColor)

            Using p As New Pen(bh)
                p.Width = w
                g.DrawLine(p, a, b)
            End Using
            bh.Dispose()

            ' Solid strips in each end colour continue past a and b out to the extended endpoints,
            ' filling the areas beyond the ramp.
            Using ap As New Pen(aColor)
                Using bp As New Pen(bColor)
                    ap.Width = w
                    bp.Width = w

                    Dim lineMargin = 2

                    ' Seam lines are drawn only when both colours are fully opaque, so translucent
                    ' colours are never stroked twice over a seam.
                    If aColor.A < 255 OrElse bColor.A < 255 Then lineMargin = 0

                    ' Chooses which extended endpoint pairs with a by comparing x+y sums. With a
                    ' at (10,10) and b at (0,0), 0 is at most 20, so a's colour runs to lp2 and
                    ' b's to lp1.
                    If b.X + b.Y <= a.X + a.Y Then
                        g.DrawLine(ap, lp2, New Point(a.X, a.Y))
                        g.DrawLine(bp, New Point(b.X, b.Y), lp1)
                    Else
                        g.DrawLine(ap, lp1, New Point(a.X, a.Y))
                        g.DrawLine(bp, New Point(b.X, b.Y), lp2)

                    End If
                    ' Two-pixel lines in each end colour, along the lines GetPerpendicularLine
                    ' returns for a and for b, cover the seams where the solid strips meet the
                    ' ramp.
                    If lineMargin > 0 Then
                        ap.Width = lineMargin
                        bp.Width = lineMargin

                        Dim lpp As Tuple(Of Point, Point)

                        lpp = GetPerpendicularLine(a, b, w)
                        'straight end
                        g.DrawLine(ap, lpp.Item1, lpp.Item2)

                        lpp = GetPerpendicularLine(b, a, w)
                        'straight end
                        g.DrawLine(bp, lpp.Item1, lpp.Item2)

                    End If
                End Using
            End Using
        End If

    End Sub
End Class
End Namespace
