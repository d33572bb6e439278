''' <summary>
''' Keeps a bitmap's pixels in a pinned byte array that also backs the GDI+ Bitmap exposed as
''' ImageData, so writes to the bytes and drawing on the Bitmap act on the same memory. Every way of
''' building one, whether from a size, a copied Bitmap or a stream, ends in AllocateMemory, which
''' drops any earlier bitmap and buffer before pinning a new one. When the buffer is premultiplied,
''' as on Mono, GetPixel and SetPixel convert between straight and premultiplied colours. Serialize
''' and Deserialize use the same layout: a header, the width and height as Int32, then four bytes
''' per pixel. Dispose releases the Bitmap and then unpins the array.
''' </summary>
<Serializable>
Public Class FastBitmap
    Implements IDisposable

#Region "Public Section"
    ''' <summary>
    ''' The same memory ImageData draws on, so a change through either one shows in the other.
    ''' </summary>
    <NonSerialized> Public Pixels As Byte()
    <NonSerialized> Private Handle As System.Runtime.InteropServices.GCHandle
    <NonSerialized> Public Stride As Integer
    <NonSerialized> Private PxFmSize As Integer
    <NonSerialized> Public Pointer As IntPtr

    ''' <summary>
    ''' Backed by Pixels, so it must be disposed before the array is unpinned.
    ''' </summary>
    Private _ImageData As Bitmap
    Public Property ImageData() As Bitmap
        Get
            Return _ImageData
        End Get
        Set(value As Bitmap)
            ' Skipping the current bitmap matters because AllocateMemory disposes _ImageData,
            ' which would destroy the source before its pixels were copied.
            If value IsNot Nothing AndAlso value IsNot _ImageData Then
                ' This replaces _ImageData with a new bitmap over Pixels, so the getter returns
                ' that copy, not value. Assigning the current bitmap back, as a ByRef argument
                ' does, keeps it.
                AllocateMemory(value.PixelFormat, value.Width, value.Height)

                Dim bmRect As New Rectangle(0, 0, value.Width, value.Height)
                Dim bmData As System.Drawing.Imaging.BitmapData
                ' Locking in the buffer's own format makes GDI+ convert the source into it, for
                ' example to the premultiplied format used on Mono.
                bmData = value.LockBits(bmRect, Drawing.Imaging.ImageLockMode.ReadWrite, _ImageData.PixelFormat)
                ' The stride is negative for bottom-up bitmaps, so its magnitude gives the byte
                ' count.
                Dim tPixCount As Integer = Math.Abs(bmData.Stride * bmData.Height)

                ' For a negative stride, Scan0 is the top row and later rows lie at lower
                ' addresses, so rows are copied one at a time into top-down positions.
                If bmData.Stride < 0 Then
                    Dim tMemStride As Integer = -bmData.Stride
                    For tPixRow As Integer = 0 To bmData.Height - 1
                        Runtime.InteropServices.Marshal.Copy(IntPtr.Add(bmData.Scan0, tPixRow * bmData.Stride), Pixels, (tPixRow * tMemStride), tMemStride)
                    Next
                Else
                    Runtime.InteropServices.Marshal.Copy(bmData.Scan0, Pixels, 0, tPixCount)
                End If

                value.UnlockBits(bmData)
                ' libgdiplus hands a straight source's bytes over unconverted, though the buffer's
                ' premultiplied format was asked for: they are premultiplied here, rounded as it does.
                If IsPremultiplied AndAlso value.PixelFormat <> _ImageData.PixelFormat Then
                    For i As Integer = 0 To Pixels.Length - 4 Step 4
                        For c As Integer = ImgFmt.BLUE To ImgFmt.RED
                            ' Rounds to nearest: a channel of 1 at alpha 128 gives (128 + 127) \
                            ' 255 = 1, where truncating would give 0.
                            Pixels(i + c) = CByte((CInt(Pixels(i + c)) * Pixels(i + ImgFmt.ALPHA) + 127) \ 255)
                        Next
                    Next
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Width, Height and Size all need a bitmap to be allocated.
    ''' </summary>
    ReadOnly Property Width As Integer
        Get
            Return _ImageData.Width
        End Get
    End Property

    ReadOnly Property Height As Integer
        Get
            Return _ImageData.Height
        End Get
    End Property

    ReadOnly Property Size As Size
        Get
            Return _ImageData.Size
        End Get
    End Property

    ''' <summary>
    ''' The new array is zero-filled, so every pixel starts as transparent black.
    ''' </summary>
    Sub New(Width As Integer, Height As Integer)
        AllocateMemory(Imaging.PixelFormat.Format32bppArgb, Width, Height)
    End Sub

    Public Sub New(source As Bitmap)
        ImageData = source
    End Sub

    Public Sub New(ms As IO.Stream)
        Deserialize(ms)
    End Sub

    Sub Deserialize(ms As IO.Stream)

        ' leaveOpen is True, so the caller's stream stays open after the reader is disposed.
        Using br As New IO.BinaryReader(ms, Text.Encoding.UTF8, True)
            If Text.Encoding.ASCII.GetString(br.ReadBytes(NPS_RAW_BITMAP_HEADER.Length)) <> NPS_RAW_BITMAP_HEADER Then
                Throw New FormatException("The stream does not contain a serialized NPS Raw Bitmap")
            End If
            Dim nWidth = br.ReadInt32
            Dim nHeight = br.ReadInt32
            If nWidth <= 0 Then
                Throw New FormatException("Width must be greater than 0 pixels")
            End If
            If nHeight <= 0 Then
                Throw New FormatException("Height must be greater than 0 pixels")
            End If
            ' Four bytes per pixel; 50000 × 50000 × 4 comes to 10,000,000,000, which goes past
            ' Integer.MaxValue and is rejected.
            Dim nByteCount As Long = CLng(nWidth) * CLng(nHeight) * (Image.GetPixelFormatSize(Imaging.PixelFormat.Format32bppArgb) \ 8)
            If nByteCount > Integer.MaxValue Then
                Throw New FormatException("The bitmap dimensions are too large")
            End If
            ' Only seekable streams can be checked here; for other streams a short read is caught
            ' by the loop below.
            If ms.CanSeek AndAlso ms.Length - ms.Position < nByteCount Then
                Throw New FormatException("The stream does not contain enough pixel data for the bitmap dimensions")
            End If
            AllocateMemory(Imaging.PixelFormat.Format32bppArgb, nWidth, nHeight)
            Dim nRead As Integer = 0
            ' Read may return fewer bytes than asked for, so it loops until the buffer is full.
            Do While nRead < Pixels.Length
                Dim nChunk As Integer = br.Read(Pixels, nRead, Pixels.Length - nRead)
                If nChunk = 0 Then
                    Throw New IO.EndOfStreamException("The stream does not contain enough pixel data for the bitmap dimensions")
                End If
                nRead += nChunk
            Loop
        End Using
    End Sub

    Sub Serialize(ms As IO.Stream)
        Using bw As New IO.BinaryWriter(ms, Text.Encoding.UTF8, True)
            bw.Write(Text.Encoding.ASCII.GetBytes(NPS_RAW_BITMAP_HEADER))
            bw.Write(Width)
            bw.Write(Height)
            ' At four bytes per pixel the stride is exactly Width × 4, so Pixels matches the byte
            ' count Deserialize expects.
            If PxFmSize = 4 Then
                bw.Write(Pixels)
            Else
                ' Any other format is converted to 32-bit ARGB through a temporary FastBitmap so
                ' that the layout stays the same.
                Using tBmp As Bitmap = _ImageData.Clone(New Rectangle(0, 0, Width, Height), Imaging.PixelFormat.Format32bppArgb), tFast As New FastBitmap(tBmp)
                    bw.Write(tFast.Pixels)
                End Using
            End If
        End Using
    End Sub

    Private Sub AllocateMemory(PixelFormat As Imaging.PixelFormat, Width As Integer, Height As Integer)
        If _ImageData IsNot Nothing Then
            ' The old Bitmap uses the old buffer, so it goes before DeallocateMemory unpins that
            ' buffer.
            _ImageData.Dispose()
            _ImageData = Nothing
        End If
        DeallocateMemory()
        PxFmSize = Image.GetPixelFormatSize(PixelFormat) \ 8
        ' Rows are padded to a multiple of 4 bytes: a width of 3 at 3 bytes per pixel gives 9, so
        ' (9 + 3) \ 4 × 4 = 12.
        Stride = ((Width * PxFmSize + 3) \ 4) * 4
        ReDim Me.Pixels(Stride * Height - 1)
        ' Pinning stops the GC from moving the array while the Bitmap holds its address.
        Handle = System.Runtime.InteropServices.GCHandle.Alloc(Me.Pixels, Runtime.InteropServices.GCHandleType.Pinned)
        Pointer = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(Of Byte)(Me.Pixels, 0)
        ' libgdiplus (Mono) copies the pixels of a straight-alpha 32-bit bitmap made over a buffer, so
        ' drawing on ImageData would never reach Pixels; over its premultiplied format it uses the
        ' buffer itself, as GDI+ does.
        If IsMono() AndAlso PixelFormat = Imaging.PixelFormat.Format32bppArgb Then PixelFormat = Imaging.PixelFormat.Format32bppPArgb
        _ImageData = New Bitmap(Width, Height, Stride, PixelFormat, Pointer)
    End Sub

    Private Sub DeallocateMemory()
        ' On the first allocation nothing is pinned yet, so the Free call is guarded.
        If (Handle.IsAllocated) Then
            Handle.Free()
            Handle = Nothing
        End If

        Pointer = IntPtr.Zero
        Pixels = Nothing
    End Sub

    Public Function GetPixel(X As Integer, Y As Integer, Channel As Integer) As Byte
        ' Returns the raw stored byte, with no unpremultiplying.
        Return Pixels(GetPixelIndex(X, Y, Me) + Channel)
    End Function
    Public Shared Function GetPixelIndex(x As Integer, y As Integer, bm As FastBitmap) As Integer
        ' Assumes 4 bytes per pixel: at x = 2, y = 1 with stride 12, the index is 12 + 8 = 20.
        Return y * bm.Stride + x * 4
    End Function
    Public Function GetPixel(X As Integer, Y As Integer) As Color
        Dim xi As Integer = GetPixelIndex(X, Y, Me)
        If IsPremultiplied Then Return Unpremultiply(Color.FromArgb(Pixels(xi + ImgFmt.ALPHA), Pixels(xi + ImgFmt.RED), Pixels(xi + ImgFmt.GREEN), Pixels(xi + ImgFmt.BLUE)))
        Return Color.FromArgb(Pixels(xi + ImgFmt.ALPHA), Pixels(xi + ImgFmt.RED), Pixels(xi + ImgFmt.GREEN), Pixels(xi + ImgFmt.BLUE))
    End Function

    ''' <summary>True where the buffer holds premultiplied colours (on Mono, see AllocateMemory).</summary>
    Public ReadOnly Property IsPremultiplied As Boolean
        Get
            Return _ImageData IsNot Nothing AndAlso _ImageData.PixelFormat = Imaging.PixelFormat.Format32bppPArgb
        End Get
    End Property

    ''' <summary>A straight colour as the bytes a premultiplied buffer holds for it.</summary>
    Public Shared Function Premultiply(c As Color) As Color
        ' Truncates: R 200 at alpha 128 gives 25600 \ 255 = 100.
        Return Color.FromArgb(c.A, CInt(c.R) * c.A \ 255, CInt(c.G) * c.A \ 255, CInt(c.B) * c.A \ 255)
    End Function

    Public Shared Function Unpremultiply(c As Color) As Color
        ' Fully transparent pixels have no colour to recover.
        If c.A = 0 Then Return Color.FromArgb(0, 0, 0, 0)
        ' Does not round-trip exactly, since 100 at alpha 128 gives 25500 \ 128 = 199 rather than
        ' 200. Min caps bytes where a channel is greater than alpha, such as 200 at alpha 100,
        ' which would give 510.
        Return Color.FromArgb(c.A, Math.Min(255, CInt(c.R) * 255 \ c.A), Math.Min(255, CInt(c.G) * 255 \ c.A), Math.Min(255, CInt(c.B) * 255 \ c.A))
    End Function

    Public Shared Function GetPixelFromArrayIndex(Pixels() As Byte, index As Integer) As Color
        ' Reads stored bytes as they are, so on a premultiplied buffer the result stays
        ' premultiplied.
        Return Color.FromArgb(Pixels(index + ImgFmt.ALPHA), Pixels(index + ImgFmt.RED), Pixels(index + ImgFmt.GREEN), Pixels(index + ImgFmt.BLUE))
    End Function

    Public Sub SetPixel(X As Integer, Y As Integer, Color As Color)
        Dim xi As Integer = GetPixelIndex(X, Y, Me)
        ' Stores what the premultiplied Bitmap expects, so drawing through ImageData shows the
        ' intended colour.
        If IsPremultiplied Then Color = Premultiply(Color)
        Pixels(xi + ImgFmt.ALPHA) = Color.A
        Pixels(xi + ImgFmt.RED) = Color.R
        Pixels(xi + ImgFmt.GREEN) = Color.G
        Pixels(xi + ImgFmt.BLUE) = Color.B
    End Sub
#End Region
#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                ' Only an explicit Dispose touches the managed Bitmap; unpinning happens on both
                ' paths.
                _ImageData.Dispose()
            End If
            DeallocateMemory()
        End If
        disposedValue = True
    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
