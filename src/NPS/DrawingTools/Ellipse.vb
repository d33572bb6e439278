' Draws an ellipse by dragging. BeginDraw creates the fill brush. Each Draw renders the current
' ellipse into a new PreviewImage placed at PreviewPosition, leaving the target graphics
' untouched. EndDraw paints the final ellipse on the target using the DrawRect kept from the last
' Draw, sets the invalidated area, and frees the preview and brush. Calls must therefore come in
' the order BeginDraw, Draw, EndDraw.
Namespace DrawingTools
''' <summary>
''' Draws with shape/fill tool (e.g. ellipse, rectangle)
''' </summary>
Public Class Ellipse
    Inherits DrawingTool

    Private PreviewGraphics As Graphics
    ''' <summary>
    ''' Bounds of the previous preview, unioned with the new one so area the ellipse shrank away
    ''' from is repainted.
    ''' </summary>
    Private LastInvalidatedRectangle As Rectangle
    ''' <summary>
    ''' Created in BeginDraw and disposed in EndDraw; shared by the preview fill and the final fill.
    ''' </summary>
    Private rBrush As System.Drawing.Brush
    Private DrawRect As Rectangle

    Public Overrides Sub BeginDraw(ByVal g As Graphics, ByVal drawX As Integer, ByVal drawY As Integer)
        ' -1 means no hatching. Otherwise the hatch draws the background colour over the
        ' foreground colour or over transparency, depending on TwoColorBorderFill.
        If PaintHatchStyle = -1 Then
            rBrush = New SolidBrush(PaintBackgroundColor)
        Else
            rBrush = New Drawing2D.HatchBrush(PaintHatchStyle, PaintBackgroundColor, IIf(TwoColorBorderFill, PaintForegroundColor, Color.Transparent))
        End If
        InvalidatedRectangle = New Rectangle(drawX - LineWidth \ 2, drawY - LineWidth \ 2, LineWidth, LineWidth)
        LastInvalidatedRectangle = InvalidatedRectangle
    End Sub

    Public Overrides Sub Draw(ByVal g As Graphics, ByVal drawX As Integer, ByVal drawY As Integer, Optional ByVal prevX As Integer = -1, Optional ByVal prevY As Integer = -1)
        ' Passes whether Shift is held, since ModifierKeys And Shift is nonzero only then.
        DrawRect = AdjustPoints(StartPosition.X, StartPosition.Y, drawX, drawY, (Control.ModifierKeys And Keys.Shift) <> Nothing)
        ' Grows the rectangle by the line width so the pen fits inside the preview bitmap; half
        ' the width is adjusted by ConditionalRound according to the drag direction on each axis.
        Dim tProp As Rectangle = CreateRect(DrawRect.X - ConditionalRound(LineWidth / 2, (StartPosition.X < drawX)), DrawRect.Y - ConditionalRound(LineWidth / 2, (StartPosition.Y < drawY)), DrawRect.Right + LineWidth, DrawRect.Bottom + LineWidth)

        ' Skips building a preview until the drag spans at least one pixel each way, since a
        ' zero-size Bitmap cannot be created.
        If tProp.Width >= 1 And tProp.Height >= 1 Then
            If PreviewImage IsNot Nothing Then PreviewImage.Dispose()
            PreviewImage = New System.Drawing.Bitmap(tProp.Width, tProp.Height)
            PreviewPosition = New Point(tProp.X, tProp.Y)

            Using PreviewGraphics As Graphics = Graphics.FromImage(PreviewImage)
                PreviewGraphics.CompositingMode = ColorCompositingMode

                If (FillStyle = NPSFillStyle.FillOnly) Or (FillStyle = NPSFillStyle.BorderFill) Then
                    ' Preview coordinates are relative to its own bitmap, so the fill begins
                    ' LineWidth in from the corner.
                    PreviewGraphics.FillEllipse(rBrush, LineWidth, LineWidth, Math.Abs(DrawRect.Right - DrawRect.X) - LineWidth, Math.Abs(DrawRect.Bottom - DrawRect.Y) - LineWidth)
                End If
                If (FillStyle = NPSFillStyle.BorderOnly) Or (FillStyle = NPSFillStyle.BorderFill) Then
                    If TwoColorBorderFill Then
                        Using borderPen As New Pen(PaintBackgroundColor, LineWidth)
                            ' CInt rounds half the width to even before ConditionalRound:
                            ' LineWidth 5 gives 2.5, passed as 2, and 7 gives 3.5, passed as 4.
                            PreviewGraphics.DrawEllipse(borderPen, ConditionalRound(CInt(LineWidth / 2), (StartPosition.X < drawX)), ConditionalRound(CInt(LineWidth / 2), (StartPosition.Y < drawY)), tProp.Width - LineWidth - ConditionalRound(CInt(LineWidth / 2), (StartPosition.X < drawX)), tProp.Height - LineWidth - ConditionalRound(CInt(LineWidth / 2), (StartPosition.Y < drawY)))
                        End Using
                    End If
                    PreviewGraphics.DrawEllipse(PrimaryPen, ConditionalRound(CInt(LineWidth / 2), (StartPosition.X < drawX)), ConditionalRound(CInt(LineWidth / 2), (StartPosition.Y < drawY)), tProp.Width - LineWidth - ConditionalRound(CInt(LineWidth / 2), (StartPosition.X < drawX)), tProp.Height - LineWidth - ConditionalRound(CInt(LineWidth / 2), (StartPosition.Y < drawY)))
                End If
            End Using
        End If

        ' tProp still joins the union when no preview was built, so the invalidated area keeps
        ' following the cursor.
        InvalidatedRectangle = UnionRect(New Rectangle(tProp.X, tProp.Y, tProp.Width, tProp.Height), LastInvalidatedRectangle)
        LastInvalidatedRectangle = New Rectangle(tProp.X, tProp.Y, tProp.Width, tProp.Height)
    End Sub

    Public Overrides Sub EndDraw(ByVal g As Graphics, ByVal drawX As Integer, ByVal drawY As Integer)
        If (FillStyle = NPSFillStyle.FillOnly) Or (FillStyle = NPSFillStyle.BorderFill) Then
            ' The final fill is inset by half the line width and shrunk by the whole width,
            ' placing it inside the outline.
            g.FillEllipse(rBrush, DrawRect.X + LineWidth \ 2, DrawRect.Y + LineWidth \ 2, Math.Abs(DrawRect.Right - DrawRect.X) - LineWidth, Math.Abs(DrawRect.Bottom - DrawRect.Y) - LineWidth)
        End If

        If (FillStyle = NPSFillStyle.BorderOnly) Or (FillStyle = NPSFillStyle.BorderFill) Then
            If TwoColorBorderFill Then
                Using borderPen As New Pen(PaintBackgroundColor, LineWidth)
                    g.DrawEllipse(borderPen, DrawRect.X, DrawRect.Y, Math.Abs(DrawRect.Right - DrawRect.X), Math.Abs(DrawRect.Bottom - DrawRect.Y))
                End Using
            End If
            g.DrawEllipse(PrimaryPen, DrawRect.X, DrawRect.Y, Math.Abs(DrawRect.Right - DrawRect.X), Math.Abs(DrawRect.Bottom - DrawRect.Y))
        End If

        ' Must be tested before the preview is freed below. If a preview exists, the full shape
        ' plus half a line width per side is invalidated; otherwise only the square at the cursor
        ' is.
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
        ' The field still holds the disposed brush, so a new BeginDraw is required before another
        ' ellipse.
        If rBrush IsNot Nothing Then rBrush.Dispose()
    End Sub

End Class
End Namespace
