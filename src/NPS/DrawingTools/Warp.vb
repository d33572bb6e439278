' Shifts image content along a stroke by copying a pen-sized patch from the source image at each
' point and redrawing it one pixel away in the chosen compass direction, optionally translucent.
' BeginDraw just performs the first Draw, and EndDraw does nothing.
Namespace DrawingTools
    Public Class Warp
        Inherits DrawingTool

        ''' <summary>
        ''' The amount of transparency to show in the warp area.
        ''' </summary>
        Public Property WarpOpacity As Integer

        ''' <summary>
        ''' The direction that the image should be warped.
        ''' </summary>
        Public Property WarpDirection As Enums.Compass

        Public Sub New()

        End Sub

        Public Overrides Function RequestedSourceImageBounds() As Rectangle

            Return New Rectangle((-LineWidth) \ 2, (-LineWidth) \ 2, LineWidth \ 2 + 1, LineWidth \ 2 + 1)

        End Function

        Public Overrides Sub BeginDraw(g As Graphics, drawX As Integer, drawY As Integer)
            Draw(g, drawX, drawY)
        End Sub

        Public Overrides Sub Draw(g As Graphics, drawX As Integer, drawY As Integer, Optional prevX As Integer = -1, Optional prevY As Integer = -1)
            ' SourceImage must be set before the stroke. The patch is read from its pixels at 0 to
            ' LineWidth-1 on each axis.
            If SourceImage Is Nothing Then Throw New Exception("SourceImage is required")
            Dim tBit As New Bitmap(LineWidth, LineWidth)
            Dim tAlpha As Integer = WarpOpacity
            ' In indexed mode the copy is always fully opaque, whatever WarpOpacity is.
            If IndexedMode Then tAlpha = 255
            Dim mW, mH As Integer
            ' Offsets use screen coordinates, where y grows downward: North gives -1 and South
            ' gives +1. Auto follows the stroke's own step (none on the first point).
            Select Case WarpDirection
                Case Enums.Compass.South
                    mW = 0 : mH = 1
                Case Enums.Compass.East
                    mW = 1 : mH = 0
                Case Enums.Compass.North
                    mW = 0 : mH = -1
                Case Enums.Compass.West
                    mW = -1 : mH = 0
                Case Enums.Compass.SouthEast
                    mW = 1 : mH = 1
                Case Enums.Compass.SouthWest
                    mW = -1 : mH = 1
                Case Enums.Compass.NorthEast
                    mW = 1 : mH = -1
                Case Enums.Compass.NorthWest
                    mW = -1 : mH = -1
                Case Enums.Compass.Auto
                    ' mW and mH stay 0 when not set, so the first point of an Auto stroke redraws
                    ' in place. A move from (10,10) to (14,9) gives a shift of (1,-1).
                    If prevX <> -1 OrElse prevY <> -1 Then mW = Math.Sign(drawX - prevX) : mH = Math.Sign(drawY - prevY)
            End Select
            For y As Integer = 0 To LineWidth - 1
                For x As Integer = 0 To LineWidth - 1
                    ' Round shapes keep only pixels strictly inside the inscribed circle. For
                    ' width 4, (1,1) is kept, while (0,0) and (0,2) are skipped and stay
                    ' transparent in the new bitmap.
                    If DrawShape = NPSDrawingShape.Square OrElse Math.Pow(x - LineWidth / 2, 2) + Math.Pow(y - LineWidth / 2, 2) < Math.Pow(LineWidth / 2, 2) Then
                        Dim tCol As Color = SourceImage.GetPixel(x, y)
                        If tAlpha < 255 Then tCol = Color.FromArgb(tAlpha, tCol)
                        tBit.SetPixel(x, y, tCol)
                    End If
                Next
            Next
            ' The patch is centred on the point and then nudged by the direction offset.
            g.DrawImage(tBit, drawX + mW - LineWidth \ 2, drawY + mH - LineWidth \ 2)
            Wait(100, False)
            ' The repainted square is one pixel wider and taller than the pen.
            InvalidatedRectangle = New Rectangle(drawX - (LineWidth \ 2), drawY - (LineWidth \ 2), LineWidth + 1, LineWidth + 1)
        End Sub

        Public Overrides Sub EndDraw(g As Graphics, drawX As Integer, drawY As Integer)

        End Sub

    End Class
End Namespace
