Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

''' <summary>
''' Image operations of the Image and Colors menus, the option types of their dialogs, and the
''' conversions between the internal indexed layout (palette index in B, G and R, alpha 255) and
''' colour images.
''' </summary>
Public Module mdlGraphics

    Public Enum NPSCompositingMode
        Blend = 0
        Overwrite = 1
        Copy = 1 ' pagDrawing pairs Copy with the Overwrite button: one mode under two names
    End Enum

    Public Enum NPSTransparencyEditingMode
        Alpha = 0
        Keyed = 1
        Opaque = 2
        ' Further names the canvas code uses for the opaque mode (new and cleared areas show white).
        DisplayWhite = 2
        Transparent = 2
        Visible = 2
    End Enum

    Public Enum NPSTransparencyBackgroundMode
        White = 0
        LightChecker = 1
        DarkChecker = 2
    End Enum

    Public Enum NPSDrawingShape
        Square = 0
        Round = 1
    End Enum

    Public Enum NPSEyedropperScope
        ActiveLayer = 0
        AllLayers = 1
        Screen = 2
    End Enum

    Public Enum ImageColorMode
        TrueColor = 0
        HighColor = 1
        Grayscale = 2
        Indexed = 3
        Monochrome = 4
    End Enum

    Public Enum NPSImageFlipDirection
        Horizontal = 0
        Vertical = 1
        Both = 2
    End Enum

    Public Enum NPSImageRotateDirection
        Deg_90 = 90
        Deg_180 = 180
        Deg_270 = 270
    End Enum

    ''' <summary>Same order as the units boxes of frmResize and frmResizeCanvas.</summary>
    Public Enum NPSImageUnits
        Pixels = 0
        Percent = 1
    End Enum

    ''' <summary>
    ''' What happens to the image size when a rotation or skew needs more room: None and Crop keep
    ''' the size, AutomaticEnlarge and Canvas grow it to hold the whole result.
    ''' </summary>
    Public Enum NPSResizeMode
        None = 0
        Crop = 1
        AutomaticEnlarge = 2
        ImageOnly = 3
        Canvas = 4
    End Enum

    ''' <summary>How much of the whole layer image a drawing tool asks for.</summary>
    Public Enum NPSObjectAccess
        None = 0
        ReadOnlyCopy = 1
        Full = 2
    End Enum

    ''' <summary>Channels kept by Pick Channels (frmColorPickChannels).</summary>
    Public Structure NPSChannelSelection
        Public Red As Boolean
        Public Green As Boolean
        Public Blue As Boolean
        Public Alpha As Boolean
        Public Mask As Boolean
    End Structure

    Public Class NPSImageResizeArgs
        Public Width As Single
        Public Height As Single
        Public Units As NPSImageUnits = NPSImageUnits.Pixels
        Public Alignment As ContentAlignment = ContentAlignment.MiddleCenter
        Public FillColor As Color = Color.Transparent
        Public InterpolationMode As InterpolationMode = InterpolationMode.HighQualityBicubic
        Public DialogResult As DialogResult = DialogResult.Cancel
    End Class

    Public Class NPSImageRotateArgs
        Public Angle As Double
        Public FillColor As Color = Color.Transparent
        Public ResizeMode As NPSResizeMode = NPSResizeMode.AutomaticEnlarge
        Public InterpolationMode As InterpolationMode = InterpolationMode.HighQualityBicubic
        Public DialogResult As DialogResult = DialogResult.Cancel
    End Class

    ''' <summary>TopLeft, TopRight and BottomLeft are where those corners of the image go.</summary>
    Public Class NPSImageSkewArgs
        Public TopLeft As Point
        Public TopRight As Point
        Public BottomLeft As Point
        Public FillColor As Color = Color.Transparent
        Public ResizeMode As NPSResizeMode = NPSResizeMode.Canvas
        Public InterpolationMode As InterpolationMode = InterpolationMode.HighQualityBicubic
        Public DialogResult As DialogResult = DialogResult.Cancel
    End Class

    Public Class NPSImageOffsetArgs
        Public OffsetX As Integer
        Public OffsetY As Integer
        Public DialogResult As DialogResult = DialogResult.Cancel
    End Class

    ''' <summary>Width and Height are the size of the whole tiled image.</summary>
    Public Structure NPSImageTileArgs
        Public Width As Integer
        Public Height As Integer
        Public DialogResult As DialogResult
    End Structure

    Public Class NPSColorMatrixArgs
        Public ColorMatrix As New ColorMatrix()
        Public DialogResult As DialogResult = DialogResult.Cancel
    End Class

    ''' <summary>
    ''' The pixels of an image as straight (not premultiplied) B, G, R, A bytes, read and written
    ''' with LockBits, for per-pixel work whatever the bitmap keeps inside.
    ''' </summary>
    Public Class ArgbPixels
        Public ReadOnly Width As Integer
        Public ReadOnly Height As Integer
        Public ReadOnly Stride As Integer
        Public ReadOnly Pixels() As Byte

        Public Sub New(Image As Image)
            Using bm As New Bitmap(Image)
                Width = bm.Width : Height = bm.Height : Stride = Width * 4
                ReDim Pixels(Stride * Height - 1)
                Dim data As BitmapData = bm.LockBits(New Rectangle(0, 0, Width, Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
                For y = 0 To Height - 1
                    Runtime.InteropServices.Marshal.Copy(IntPtr.Add(data.Scan0, y * data.Stride), Pixels, y * Stride, Stride)
                Next
                bm.UnlockBits(data)
            End Using
        End Sub

        Public Function ToBitmap() As Bitmap
            Dim bm As New Bitmap(Width, Height, PixelFormat.Format32bppArgb)
            Dim data As BitmapData = bm.LockBits(New Rectangle(0, 0, Width, Height), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb)
            For y = 0 To Height - 1
                Runtime.InteropServices.Marshal.Copy(Pixels, y * Stride, IntPtr.Add(data.Scan0, y * data.Stride), Stride)
            Next
            bm.UnlockBits(data)
            Return bm
        End Function
    End Class

    ''' <summary>Offsets of the channels in a 32 bpp ARGB pixel as it lies in memory (B, G, R, A).</summary>
    Public Class ImgFmt
        Public Const BLUE As Integer = 0
        Public Const GREEN As Integer = 1
        Public Const RED As Integer = 2
        Public Const ALPHA As Integer = 3
    End Class

    ''' <summary>GDI+ refuses bitmaps whose pixel data reaches 2 GB.</summary>
    Public Function IsValidImageSize(Width As Long, Height As Long) As Boolean
        Return Width > 0 AndAlso Height > 0 AndAlso Width * Height * 4L < Integer.MaxValue
    End Function

    Private Function NewLike(Width As Integer, Height As Integer) As Bitmap
        Return New Bitmap(Math.Max(1, Width), Math.Max(1, Height), PixelFormat.Format32bppArgb)
    End Function

    Public Function ResizeImage(Image As Image, Args As NPSImageResizeArgs) As Bitmap
        If Image Is Nothing Then Return Nothing
        Dim w As Integer = CInt(Args.Width), h As Integer = CInt(Args.Height)
        If Args.Units = NPSImageUnits.Percent Then
            w = CInt(Args.Width / 100 * Image.Width)
            h = CInt(Args.Height / 100 * Image.Height)
        End If
        Return ResizeImage(Image, w, h, Args.InterpolationMode)
    End Function

    Public Function ResizeImage(Image As Image, Scale As SizeF) As Bitmap
        If Image Is Nothing Then Return Nothing
        Return ResizeImage(Image, CInt(Image.Width * Scale.Width), CInt(Image.Height * Scale.Height), InterpolationMode.HighQualityBicubic)
    End Function

    ''' <summary>With KeepAspectRatio the image is fitted inside Width x Height.</summary>
    Public Function ResizeImage(Image As Image, Width As Integer, Height As Integer, Interpolation As InterpolationMode, Optional KeepAspectRatio As Boolean = False) As Bitmap
        If Image Is Nothing Then Return Nothing
        If KeepAspectRatio Then
            Dim f As Double = Math.Min(Width / Image.Width, Height / Image.Height)
            Width = CInt(Image.Width * f)
            Height = CInt(Image.Height * f)
        End If
        If Interpolation = InterpolationMode.NearestNeighbor Then
            ' Pixel by pixel, each from the source pixel under its centre: libgdiplus draws a source
            ' rectangle blended, with a half-pixel offset, even in this mode, making new colours.
            Dim src As New ArgbPixels(Image), dst As New ArgbPixels(NewLike(Width, Height))
            For y = 0 To dst.Height - 1
                For x = 0 To dst.Width - 1
                    Buffer.BlockCopy(src.Pixels, ((2 * y + 1) * src.Height \ (2 * dst.Height)) * src.Stride + ((2 * x + 1) * src.Width \ (2 * dst.Width)) * 4, dst.Pixels, y * dst.Stride + x * 4, 4)
                Next
            Next
            Return dst.ToBitmap()
        End If
        Dim result As Bitmap = NewLike(Width, Height)
        Using g As Graphics = Graphics.FromImage(result)
            g.InterpolationMode = Interpolation
            g.PixelOffsetMode = PixelOffsetMode.Half
            g.CompositingMode = CompositingMode.SourceCopy
            Using ia As New ImageAttributes()
                ia.SetWrapMode(WrapMode.TileFlipXY)
                g.DrawImage(Image, New Rectangle(0, 0, result.Width, result.Height), 0, 0, Image.Width, Image.Height, GraphicsUnit.Pixel, ia)
            End Using
        End Using
        Return result
    End Function

    Public Function InvertColors(Image As Image) As Bitmap
        If Image Is Nothing Then Return Nothing
        Dim fb As New ArgbPixels(Image)
        For i = 0 To fb.Pixels.Length - 4 Step 4
            fb.Pixels(i + ImgFmt.BLUE) = 255 - fb.Pixels(i + ImgFmt.BLUE)
            fb.Pixels(i + ImgFmt.GREEN) = 255 - fb.Pixels(i + ImgFmt.GREEN)
            fb.Pixels(i + ImgFmt.RED) = 255 - fb.Pixels(i + ImgFmt.RED)
        Next
        Return fb.ToBitmap()
    End Function

    Public Function ApplyColorMatrix(Image As Image, Matrix As ColorMatrix) As Bitmap
        If Image Is Nothing Then Return Nothing
        Dim src As New ArgbPixels(Image)
        Dim m(4, 4) As Single
        For r = 0 To 4
            For c = 0 To 4
                m(r, c) = Matrix(r, c)
            Next
        Next
        Dim p() As Byte = src.Pixels
        Dim v(3) As Single
        For i = 0 To p.Length - 4 Step 4
            v(0) = p(i + ImgFmt.RED) / 255.0F
            v(1) = p(i + ImgFmt.GREEN) / 255.0F
            v(2) = p(i + ImgFmt.BLUE) / 255.0F
            v(3) = p(i + ImgFmt.ALPHA) / 255.0F
            Dim o(3) As Single
            For c = 0 To 3
                o(c) = v(0) * m(0, c) + v(1) * m(1, c) + v(2) * m(2, c) + v(3) * m(3, c) + m(4, c)
            Next
            p(i + ImgFmt.RED) = ClampByte(o(0))
            p(i + ImgFmt.GREEN) = ClampByte(o(1))
            p(i + ImgFmt.BLUE) = ClampByte(o(2))
            p(i + ImgFmt.ALPHA) = ClampByte(o(3))
        Next
        Return src.ToBitmap()
    End Function

    Private Function ClampByte(v As Single) As Byte
        Dim b As Integer = CInt(Math.Round(v * 255))
        If b < 0 Then Return 0
        If b > 255 Then Return 255
        Return CByte(b)
    End Function

    ''' <summary>Multiplies the alpha of Image by the brightness of Mask (white keeps, black clears).</summary>
    Public Function ComposeMask(Image As Image, Mask As Image) As Bitmap
        If Image Is Nothing Then Return Nothing
        If Mask Is Nothing Then Return New Bitmap(Image)
        Dim img As New ArgbPixels(Image)
        Dim msk As ArgbPixels
        If Mask.Width <> Image.Width OrElse Mask.Height <> Image.Height Then
            msk = New ArgbPixels(ResizeImage(Mask, Image.Width, Image.Height, InterpolationMode.NearestNeighbor))
        Else
            msk = New ArgbPixels(Mask)
        End If
        For i = 0 To img.Pixels.Length - 4 Step 4
            Dim lum As Integer = (CInt(msk.Pixels(i + ImgFmt.RED)) + msk.Pixels(i + ImgFmt.GREEN) + msk.Pixels(i + ImgFmt.BLUE)) \ 3
            lum = lum * msk.Pixels(i + ImgFmt.ALPHA) \ 255
            img.Pixels(i + ImgFmt.ALPHA) = CByte(img.Pixels(i + ImgFmt.ALPHA) * lum \ 255)
        Next
        Return img.ToBitmap()
    End Function

    ''' <summary>Average of the pixels, each weighted by its alpha; transparent when all are transparent.</summary>
    Public Function GetAverageColor(Image As Image) As Color
        Dim fb As New ArgbPixels(Image)
        Dim r, g, b, a As Long
        For i = 0 To fb.Pixels.Length - 4 Step 4
            Dim al As Integer = fb.Pixels(i + ImgFmt.ALPHA)
            r += CLng(fb.Pixels(i + ImgFmt.RED)) * al
            g += CLng(fb.Pixels(i + ImgFmt.GREEN)) * al
            b += CLng(fb.Pixels(i + ImgFmt.BLUE)) * al
            a += al
        Next
        If a = 0 Then Return Color.Transparent
        Dim n As Long = fb.Pixels.Length \ 4
        Return Color.FromArgb(CInt(a / n), CInt(r / a), CInt(g / a), CInt(b / a))
    End Function

    ''' <summary>
    ''' The smallest rectangle holding every pixel that is not fully transparent and, when KeyColor
    ''' is not empty, not the key colour. Empty when there is none.
    ''' </summary>
    Public Function GetContentBounds(Image As Image, KeyColor As Color) As Rectangle
        Dim fb As New ArgbPixels(Image)
        Dim key As Integer = KeyColor.ToArgb()
        Dim useKey As Boolean = KeyColor.A <> 0
        Dim minX = fb.Width, minY = fb.Height, maxX = -1, maxY = -1
        For y = 0 To fb.Height - 1
            For x = 0 To fb.Width - 1
                Dim i As Integer = y * fb.Stride + x * 4
                If fb.Pixels(i + ImgFmt.ALPHA) = 0 Then Continue For
                If useKey AndAlso BitConverter.ToInt32(fb.Pixels, i) = key Then Continue For
                If x < minX Then minX = x
                If x > maxX Then maxX = x
                If y < minY Then minY = y
                If y > maxY Then maxY = y
            Next
        Next
        If maxX < 0 Then Return Rectangle.Empty
        Return Rectangle.FromLTRB(minX, minY, maxX + 1, maxY + 1)
    End Function

    ''' <summary>
    ''' Rotates by 90° steps clockwise, then flips horizontally for the FlipX kinds (as
    ''' RotateFlipType counts them), pixel by pixel: libgdiplus's RotateFlip leaves some bitmaps
    ''' unflipped.
    ''' </summary>
    Public Function RotateFlipImage(Image As Image, RotateFlip As RotateFlipType) As Bitmap
        If Image Is Nothing Then Return Nothing
        Dim src As New ArgbPixels(Image)
        Dim turns As Integer = CInt(RotateFlip) Mod 4
        Dim flipX As Boolean = CInt(RotateFlip) >= 4
        Dim w As Integer = src.Width, h As Integer = src.Height
        Dim nw As Integer = If(turns Mod 2 = 1, h, w), nh As Integer = If(turns Mod 2 = 1, w, h)
        Dim dst As New ArgbPixels(New Bitmap(nw, nh))
        For y = 0 To h - 1
            For x = 0 To w - 1
                Dim dx, dy As Integer
                Select Case turns
                    Case 1 : dx = h - 1 - y : dy = x
                    Case 2 : dx = w - 1 - x : dy = h - 1 - y
                    Case 3 : dx = y : dy = w - 1 - x
                    Case Else : dx = x : dy = y
                End Select
                If flipX Then dx = nw - 1 - dx
                Buffer.BlockCopy(src.Pixels, y * src.Stride + x * 4, dst.Pixels, dy * dst.Stride + dx * 4, 4)
            Next
        Next
        Return dst.ToBitmap()
    End Function

    Public Function RotateFlipImage(Image As Image, Direction As NPSImageRotateDirection) As Bitmap
        Select Case Direction
            Case NPSImageRotateDirection.Deg_90
                Return RotateFlipImage(Image, RotateFlipType.Rotate90FlipNone)
            Case NPSImageRotateDirection.Deg_180
                Return RotateFlipImage(Image, RotateFlipType.Rotate180FlipNone)
            Case Else
                Return RotateFlipImage(Image, RotateFlipType.Rotate270FlipNone)
        End Select
    End Function

    Public Function RotateFlipImage(Image As Image, Direction As NPSImageFlipDirection) As Bitmap
        Select Case Direction
            Case NPSImageFlipDirection.Horizontal
                Return RotateFlipImage(Image, RotateFlipType.RotateNoneFlipX)
            Case NPSImageFlipDirection.Vertical
                Return RotateFlipImage(Image, RotateFlipType.RotateNoneFlipY)
            Case Else
                Return RotateFlipImage(Image, RotateFlipType.RotateNoneFlipXY)
        End Select
    End Function

    Public Function RotateImage(Image As Image, Args As NPSImageRotateArgs) As Bitmap
        Return RotateImage(Image, Args.Angle, Args.FillColor, Args.ResizeMode, Args.InterpolationMode)
    End Function

    ''' <summary>Rotates clockwise by Angle degrees about the centre.</summary>
    Public Function RotateImage(Image As Image, Angle As Double, FillColor As Color, ResizeMode As NPSResizeMode, Interpolation As InterpolationMode) As Bitmap
        If Image Is Nothing Then Return Nothing
        Dim rad As Double = Angle * Math.PI / 180
        Dim w As Integer = Image.Width, h As Integer = Image.Height
        If ResizeMode = NPSResizeMode.AutomaticEnlarge OrElse ResizeMode = NPSResizeMode.Canvas Then
            Dim c As Double = Math.Abs(Math.Cos(rad)), s As Double = Math.Abs(Math.Sin(rad))
            w = CInt(Math.Round(Image.Width * c + Image.Height * s))
            h = CInt(Math.Round(Image.Width * s + Image.Height * c))
        End If
        Dim result As Bitmap = NewLike(w, h)
        Using g As Graphics = Graphics.FromImage(result)
            g.Clear(FillColor)
            g.InterpolationMode = Interpolation
            g.TranslateTransform(w / 2.0F, h / 2.0F)
            g.RotateTransform(CSng(Angle))
            g.TranslateTransform(-Image.Width / 2.0F, -Image.Height / 2.0F)
            g.DrawImage(Image, 0, 0, Image.Width, Image.Height)
        End Using
        Return result
    End Function

    Public Function SkewImage(Image As Image, Args As NPSImageSkewArgs) As Bitmap
        Return SkewImage(Image, Args.TopLeft, Args.TopRight, Args.BottomLeft, Args.FillColor, Args.ResizeMode, Args.InterpolationMode)
    End Function

    ''' <summary>
    ''' Draws the image as the parallelogram TopLeft, TopRight, BottomLeft. With Canvas the result
    ''' grows to hold it (shifted to the origin); otherwise the size stays.
    ''' </summary>
    Public Function SkewImage(Image As Image, TopLeft As Point, TopRight As Point, BottomLeft As Point, FillColor As Color, ResizeMode As NPSResizeMode, Interpolation As InterpolationMode) As Bitmap
        If Image Is Nothing Then Return Nothing
        Dim BottomRight As New Point(TopRight.X + BottomLeft.X - TopLeft.X, TopRight.Y + BottomLeft.Y - TopLeft.Y)
        Dim w As Integer = Image.Width, h As Integer = Image.Height
        Dim dx As Integer = 0, dy As Integer = 0
        If ResizeMode = NPSResizeMode.Canvas OrElse ResizeMode = NPSResizeMode.AutomaticEnlarge Then
            Dim xs() As Integer = {TopLeft.X, TopRight.X, BottomLeft.X, BottomRight.X}
            Dim ys() As Integer = {TopLeft.Y, TopRight.Y, BottomLeft.Y, BottomRight.Y}
            dx = -xs.Min() : dy = -ys.Min()
            w = xs.Max() - xs.Min() : h = ys.Max() - ys.Min()
        End If
        Dim result As Bitmap = NewLike(w, h)
        Using g As Graphics = Graphics.FromImage(result)
            g.Clear(FillColor)
            g.InterpolationMode = Interpolation
            Dim pts() As Point = {New Point(TopLeft.X + dx, TopLeft.Y + dy), New Point(TopRight.X + dx, TopRight.Y + dy), New Point(BottomLeft.X + dx, BottomLeft.Y + dy)}
            g.DrawImage(Image, pts)
        End Using
        Return result
    End Function

    ''' <summary>Shifts the image by OffsetX, OffsetY and wraps what leaves one side in at the other.</summary>
    Public Function OffsetImage(Image As Image, Args As NPSImageOffsetArgs) As Bitmap
        If Image Is Nothing Then Return Nothing
        Dim w As Integer = Image.Width, h As Integer = Image.Height
        Dim ox As Integer = ((Args.OffsetX Mod w) + w) Mod w
        Dim oy As Integer = ((Args.OffsetY Mod h) + h) Mod h
        Dim result As Bitmap = NewLike(w, h)
        Using g As Graphics = Graphics.FromImage(result)
            For Each px In {ox - w, ox}
                For Each py In {oy - h, oy}
                    g.DrawImageUnscaled(Image, px, py)
                Next
            Next
        End Using
        Return result
    End Function

    ''' <summary>Repeats the image, at its own size, over a new image of Width x Height.</summary>
    Public Function TileImage(Image As Image, Args As NPSImageTileArgs) As Bitmap
        If Image Is Nothing Then Return Nothing
        Dim tile As New Bitmap(Image)
        Dim result As Bitmap = NewLike(Args.Width, Args.Height)
        Using g As Graphics = Graphics.FromImage(result)
            For y = 0 To result.Height - 1 Step tile.Height
                For x = 0 To result.Width - 1 Step tile.Width
                    g.DrawImageUnscaled(tile, x, y)
                Next
            Next
        End Using
        Return result
    End Function

    Private Function RoundedRectanglePath(Rect As Rectangle, Radius As Integer) As GraphicsPath
        Dim path As New GraphicsPath()
        Dim d As Integer = Math.Min(Radius * 2, Math.Min(Rect.Width, Rect.Height))
        If d <= 0 Then
            path.AddRectangle(Rect)
            Return path
        End If
        path.AddArc(Rect.X, Rect.Y, d, d, 180, 90)
        path.AddArc(Rect.Right - d, Rect.Y, d, d, 270, 90)
        path.AddArc(Rect.Right - d, Rect.Bottom - d, d, d, 0, 90)
        path.AddArc(Rect.X, Rect.Bottom - d, d, d, 90, 90)
        path.CloseFigure()
        Return path
    End Function

    Public Sub FillRoundedRectangle(g As Graphics, Brush As Brush, Rect As Rectangle, Radius As Integer, Smoothing As SmoothingMode)
        Dim old As SmoothingMode = g.SmoothingMode
        g.SmoothingMode = Smoothing
        Using path As GraphicsPath = RoundedRectanglePath(Rect, Radius)
            g.FillPath(Brush, path)
        End Using
        g.SmoothingMode = old
    End Sub

    Public Sub DrawRoundedRectangle(g As Graphics, Pen As Pen, Rect As Rectangle, Radius As Integer, Smoothing As SmoothingMode)
        Dim old As SmoothingMode = g.SmoothingMode
        g.SmoothingMode = Smoothing
        Using path As GraphicsPath = RoundedRectanglePath(Rect, Radius)
            g.DrawPath(Pen, path)
        End Using
        g.SmoothingMode = old
    End Sub

    ''' <summary>Colours of an internal indexed image (index in B, G, R) looked up in Palette.</summary>
    Public Function FromIndexedInternal(Source As FastBitmap, Palette As List(Of Color), AllowTransparency As Boolean) As FastBitmap
        Dim result As New FastBitmap(Source.Width, Source.Height)
        Dim s() As Byte = Source.Pixels, d() As Byte = result.Pixels
        For i = 0 To s.Length - 4 Step 4
            Dim c As Color
            Dim idx As Integer = s(i + ImgFmt.BLUE)
            If Palette IsNot Nothing AndAlso idx < Palette.Count Then c = Palette(idx) Else c = Color.Black
            c = Color.FromArgb(If(AllowTransparency, CInt(c.A) * s(i + ImgFmt.ALPHA) \ 255, 255), c)
            If result.IsPremultiplied Then c = FastBitmap.Premultiply(c)
            d(i + ImgFmt.RED) = c.R
            d(i + ImgFmt.GREEN) = c.G
            d(i + ImgFmt.BLUE) = c.B
            d(i + ImgFmt.ALPHA) = c.A
        Next
        Return result
    End Function

    ''' <summary>
    ''' Internal indexed image of a colour image: each pixel becomes the index of its nearest
    ''' palette colour. Fully transparent pixels take the palette's transparent entry when
    ''' AllowTransparency is set and there is one, else stay transparent (alpha 0) when AllowAlpha
    ''' is set.
    ''' </summary>
    Public Function ToIndexedInternal(Source As FastBitmap, Quantizer As PaletteQuantizer, Index As Dictionary(Of Integer, Integer), AllowTransparency As Boolean, AllowAlpha As Boolean) As FastBitmap
        Dim result As New FastBitmap(Source.Width, Source.Height)
        Dim s() As Byte = Source.Pixels, d() As Byte = result.Pixels
        If Index Is Nothing Then Index = mdlLayerHelpers.GenerateInverseLookupIndex(Quantizer.Palette)
        Dim transIdx As Integer = -1
        If AllowTransparency Then transIdx = GetTransparentColorIndex(Quantizer.Palette)
        For i = 0 To s.Length - 4 Step 4
            Dim idx As Integer
            If s(i + ImgFmt.ALPHA) < 128 AndAlso transIdx >= 0 Then
                idx = transIdx
            ElseIf s(i + ImgFmt.ALPHA) < 128 AndAlso AllowAlpha Then
                Continue For ' left transparent: the result's bytes start at 0
            Else
                Dim c As Color = Color.FromArgb(255, Source.GetPixel((i Mod Source.Stride) \ 4, i \ Source.Stride))
                If Not Index.TryGetValue(c.ToArgb(), idx) Then
                    Dim n As Color = Quantizer.FindNearestColor(c)
                    If Not Index.TryGetValue(n.ToArgb(), idx) Then idx = Quantizer.Palette.IndexOf(n)
                    If idx < 0 Then idx = 0
                End If
            End If
            d(i + ImgFmt.RED) = CByte(idx)
            d(i + ImgFmt.GREEN) = CByte(idx)
            d(i + ImgFmt.BLUE) = CByte(idx)
            d(i + ImgFmt.ALPHA) = 255
        Next
        Return result
    End Function

    ''' <summary>A colour image with every colour replaced by its nearest palette colour.</summary>
    Public Function ToPalette(Source As FastBitmap, Quantizer As PaletteQuantizer, KeepAlpha As Boolean) As FastBitmap
        Dim result As New FastBitmap(Source.Width, Source.Height)
        Dim s() As Byte = Source.Pixels, d() As Byte = result.Pixels
        For i = 0 To s.Length - 4 Step 4
            Dim n As Color = Quantizer.FindNearestColor(Color.FromArgb(255, s(i + ImgFmt.RED), s(i + ImgFmt.GREEN), s(i + ImgFmt.BLUE)))
            n = Color.FromArgb(If(KeepAlpha, s(i + ImgFmt.ALPHA), n.A), n)
            If result.IsPremultiplied Then n = FastBitmap.Premultiply(n)
            d(i + ImgFmt.RED) = n.R
            d(i + ImgFmt.GREEN) = n.G
            d(i + ImgFmt.BLUE) = n.B
            d(i + ImgFmt.ALPHA) = n.A
        Next
        Return result
    End Function

    ''' <summary>Copies the alpha channel of Source into Destination (same size).</summary>
    Public Sub CopyAlpha(Source As FastBitmap, Destination As FastBitmap)
        Dim n As Integer = Math.Min(Source.Pixels.Length, Destination.Pixels.Length)
        For i = 0 To n - 4 Step 4
            Destination.Pixels(i + ImgFmt.ALPHA) = Source.Pixels(i + ImgFmt.ALPHA)
        Next
    End Sub

    ''' <summary>
    ''' An 8 bpp GDI+ indexed bitmap of an internal indexed image; pixels below half alpha take the
    ''' palette's transparent entry where it has one. Force256 pads the palette to 256 entries (GIF
    ''' writers want a full table).
    ''' </summary>
    Public Function ToNativeIndexed(Source As FastBitmap, Palette As List(Of Color), Force256 As Boolean) As Bitmap
        Dim result As New Bitmap(Source.Width, Source.Height, PixelFormat.Format8bppIndexed)
        Dim pal As ColorPalette = result.Palette
        For i = 0 To pal.Entries.Length - 1
            If Palette IsNot Nothing AndAlso i < Palette.Count Then
                pal.Entries(i) = Palette(i)
            ElseIf Force256 Then
                pal.Entries(i) = Color.Black
            End If
        Next
        result.Palette = pal
        Dim data As BitmapData = result.LockBits(New Rectangle(0, 0, result.Width, result.Height), ImageLockMode.WriteOnly, PixelFormat.Format8bppIndexed)
        Dim row(data.Stride - 1) As Byte
        Dim transIdx As Integer = GetTransparentColorIndex(Palette)
        For y = 0 To Source.Height - 1
            For x = 0 To Source.Width - 1
                row(x) = Source.Pixels(y * Source.Stride + x * 4 + ImgFmt.BLUE)
                If Source.Pixels(y * Source.Stride + x * 4 + ImgFmt.ALPHA) < 128 AndAlso transIdx >= 0 Then row(x) = CByte(transIdx)
            Next
            Runtime.InteropServices.Marshal.Copy(row, 0, IntPtr.Add(data.Scan0, y * data.Stride), data.Stride)
        Next
        result.UnlockBits(data)
        Return result
    End Function

    Public Function ToNativeIndexed(Source As Bitmap, Palette As List(Of Color), Force256 As Boolean) As Bitmap
        Return ToNativeIndexed(New FastBitmap(Source), Palette, Force256)
    End Function

    ''' <summary>The largest rectangle of Source's aspect ratio centred in Bounds.</summary>
    Public Function FitToAspectRatio(Bounds As Rectangle, Source As Rectangle) As Rectangle
        If Source.Width <= 0 OrElse Source.Height <= 0 Then Return Bounds
        Dim f As Double = Math.Min(Bounds.Width / Source.Width, Bounds.Height / Source.Height)
        Dim w As Integer = Math.Max(1, CInt(Source.Width * f)), h As Integer = Math.Max(1, CInt(Source.Height * f))
        Return New Rectangle(Bounds.X + (Bounds.Width - w) \ 2, Bounds.Y + (Bounds.Height - h) \ 2, w, h)
    End Function

    ''' <summary>A transparent bitmap of Size with Source drawn into Target.</summary>
    Public Function GetThumbnail(Source As Image, Size As Size, Target As Rectangle, Interpolation As InterpolationMode) As Bitmap
        Dim result As Bitmap = NewLike(Size.Width, Size.Height)
        Using g As Graphics = Graphics.FromImage(result)
            g.InterpolationMode = Interpolation
            g.DrawImage(Source, Target)
        End Using
        Return result
    End Function

    ''' <summary>Average above 127 becomes white, the rest black; alpha kept.</summary>
    Public Function ToBlackAndWhite(Image As Image) As Bitmap
        Dim fb As New ArgbPixels(Image)
        For i = 0 To fb.Pixels.Length - 4 Step 4
            Dim c As Integer = (CInt(fb.Pixels(i + ImgFmt.RED)) + fb.Pixels(i + ImgFmt.GREEN) + fb.Pixels(i + ImgFmt.BLUE)) \ 3
            Dim b As Byte = If(c > 127, CByte(255), CByte(0))
            fb.Pixels(i + ImgFmt.RED) = b : fb.Pixels(i + ImgFmt.GREEN) = b : fb.Pixels(i + ImgFmt.BLUE) = b
        Next
        Return fb.ToBitmap()
    End Function

    ''' <summary>A copy of the part of Image inside Rect; parts outside the image stay transparent.</summary>
    Public Function ClipImage(Image As Image, Rect As Rectangle) As Bitmap
        Dim result As Bitmap = NewLike(Rect.Width, Rect.Height)
        Using g As Graphics = Graphics.FromImage(result)
            g.CompositingMode = CompositingMode.SourceCopy
            g.DrawImage(Image, New Rectangle(0, 0, Rect.Width, Rect.Height), Rect, GraphicsUnit.Pixel)
        End Using
        Return result
    End Function

End Module
