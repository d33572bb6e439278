' Stamps bitmap frames from CurBrushFrames centred on the cursor, cycling through the frames and
' skipping stamps closer than the brush's Spacing to the last one. BeginDraw checks that frames
' exist, resets the frame index and first-stamp flag, and stamps once. Each Draw either tints a
' monochrome frame with the foreground colour or draws the frame unchanged. In indexed mode the
' frame is first converted through the palette.
Imports KGySoft.Drawing

Namespace DrawingTools
''' <summary>
''' Draws with a custom defined image
''' </summary>
''' <remarks>Supports palette remapping, tiling, and multiple frames</remarks>
Public Class CustomBrush
    Inherits DrawingTool

    Private _CurCustomBrush As NPSCustomBrush
    Public Property CurCustomBrush As NPSCustomBrush
        Get
            Return _CurCustomBrush
        End Get
        Set(value As NPSCustomBrush)
            _CurCustomBrush = value
        End Set
    End Property

    Private _CurBrushFrames As New List(Of Bitmap)
    Public Property CurBrushFrames As List(Of Bitmap)
        Get
            Return _CurBrushFrames
        End Get
        Set(value As List(Of Bitmap))
            _CurBrushFrames = value
        End Set
    End Property

    ''' <summary>
    ''' Forces the first stamp of a stroke regardless of spacing.
    ''' </summary>
    Private FirstDraw As Boolean
    Private AniStep As Integer
    ''' <summary>
    ''' Top-left of the last stamp; BeginDraw seeds it with the cursor position, which the first
    ''' stamp then replaces.
    ''' </summary>
    Private pX As Integer
    Private pY As Integer

    Public Overrides Sub BeginDraw(ByVal g As Graphics, ByVal drawX As Integer, ByVal drawY As Integer)
        If CurBrushFrames Is Nothing OrElse CurBrushFrames.Count = 0 Then
            Throw New PaintErrorException(New PaintErrorEventArgs(NPSPaintError.NoCustomBrush, ""))
        End If
        AniStep = 0
        FirstDraw = True
        pX = drawX
        pY = drawY
        Draw(g, drawX, drawY)
    End Sub

    Public Overrides Function RequestedSourceImageBounds() As Rectangle
        RequestedSourceImageBounds = New Rectangle(-LineWidth \ 2, -LineWidth \ 2, LineWidth \ 2 + 1, LineWidth \ 2 + 1)
    End Function

    Public Overrides Sub Draw(ByVal g As Graphics, ByVal drawX As Integer, ByVal drawY As Integer, Optional ByVal prevX As Integer = -1, Optional ByVal prevY As Integer = -1)
        If CurBrushFrames Is Nothing OrElse CurBrushFrames.Count = 0 Then Return

        Dim CurrentCopy As Drawing2D.CompositingMode = g.CompositingMode
        ' SourceOver lets transparent brush pixels keep what lies underneath; the caller's mode is
        ' restored on both exits below.
        g.CompositingMode = Drawing2D.CompositingMode.SourceOver

        Dim CurrentBrush As Bitmap = CurBrushFrames(AniStep)

        ' Shifts to the frame's top-left. The Double result is rounded to even when stored: width
        ' 7 at x 100 gives 96.5, stored as 96.
        drawX -= CurrentBrush.Width / 2
        drawY -= CurrentBrush.Height / 2

        ' Measures the distance between top-left corners. With Spacing 10, a move of 6 and 8 gives
        ' exactly 10 and stamps, while 6 and 7 does not. A skipped stamp neither advances the
        ' frame nor changes InvalidatedRectangle.
        If (Math.Sqrt((drawX - pX) ^ 2 + (drawY - pY) ^ 2) < CurCustomBrush.Spacing) And FirstDraw = False Then
            g.CompositingMode = CurrentCopy
            Return
        End If

        If CurCustomBrush.ColorMode = NPSCustomBrushColorMode.Monochrome Then
            Dim Colorize As New Bitmap(CurrentBrush.Width, CurrentBrush.Height)
            Dim nX, nY As Integer
            Dim Col As Color
            Dim NewCol As Color
            Dim NewAlpha As Integer
            Dim CurColor As Color = PaintForegroundColorTrue

            For nY = 0 To Colorize.Height - 1
                For nX = 0 To Colorize.Width - 1
                    Col = CurrentBrush.GetPixel(nX, nY)
                    ' The frame's red channel is read as inverted coverage: black gives 255, white
                    ' 0, and red 200 gives 55, capped by the foreground's own alpha.
                    NewAlpha = 255 - Col.R
                    NewCol = Color.FromArgb(Math.Min(CurColor.A, NewAlpha), CurColor.R, CurColor.G, CurColor.B)

                    Colorize.SetPixel(nX, nY, NewCol)
                Next nX
            Next nY

            If IndexedMode Then
                ' Only ImageData is used from the conversion, and it is disposed right after
                ' drawing.
                Dim IndexedColorize As Bitmap = ToIndexedInternal(New FastBitmap(Colorize), PaletteQuantizer, PaletteIndex, True, True).ImageData
                g.DrawImageUnscaled(IndexedColorize, drawX, drawY)
                IndexedColorize.Dispose()
            Else
                g.DrawImageUnscaled(Colorize, drawX, drawY)
            End If
            Colorize.Dispose()
        Else
            If IndexedMode Then
                Dim IndexedBrush As Bitmap = ToIndexedInternal(New FastBitmap(CurrentBrush), PaletteQuantizer, PaletteIndex, True, True).ImageData
                g.DrawImageUnscaled(IndexedBrush, drawX, drawY)
                IndexedBrush.Dispose()
            Else
                g.DrawImageUnscaled(CurrentBrush, drawX, drawY)
            End If
        End If

        pX = drawX
        pY = drawY

        AniStep += 1
        ' Wraps on the brush's TileCount rather than the list size, so TileCount must not exceed
        ' the number of frames or the next lookup throws.
        If AniStep > CurCustomBrush.TileCount - 1 Then AniStep = 0
        FirstDraw = False

        g.CompositingMode = CurrentCopy
        InvalidatedRectangle = New Rectangle(drawX, drawY, CurrentBrush.Width, CurrentBrush.Height)
    End Sub

    Public Overrides Sub EndDraw(ByVal g As Graphics, ByVal drawX As Integer, ByVal drawY As Integer)
        ' nothing needed
    End Sub

End Class
End Namespace
