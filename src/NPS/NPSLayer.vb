' Holds one image layer: its pixels in a FastBitmap, an optional mask, placement and blending
' settings, an optional palette with lookup helpers, animation timing and string metadata. Pixel
' access goes through ImageDataFast, and assigning ImageData wraps the new Bitmap in a fresh
' FastBitmap and disposes the one it replaces. Setting Palette keeps PaletteIndex and
' PaletteQuantizer in step with the colours. Serialize and Deserialize share one field order
' behind a "LAYR" tag, and Dispose frees the image and the mask.
Imports System.IO

Public Class NPSLayer
    Implements IDisposable

    ''' <summary>
    ''' Backing field for Palette, whose setter also rebuilds or drops the lookup helpers.
    ''' </summary>
    Private _Palette As List(Of Color)
    Private _AnimationFrameDelay As Integer

    Public Property Location As Point
    Public ReadOnly Property Size As Size
        Get
            Return ImageData.Size
        End Get
    End Property

    Public Property Visible As Boolean
    Public Property Locked As Boolean
    Public Property Outline As Boolean
    Public Property Name As String
    Public Property UniqueID As String
    Public Property BlendingMode As NPSLayerBlendingMode
    Public Property UnknownBlendingModeKey As String = ""
    Public Property Opacity As Integer
    Public Property ColorMode As NPSLayerColorMode
    Public Property TransparencyMode As NPSLayerTransparencyMode

    Public Property AnimationFrameDisposal As NPSLayerFrameDisposalMethod

    ''' <summary>
    ''' Palette Optimized for sharing between Layers. Don't modify!
    ''' </summary>
    Public Property Palette As List(Of Color)
        Set(value As List(Of Color))
            ' Existing helpers are kept only when the new colours match the quantizer's palette
            ' entry for entry; otherwise both are cleared here so the steps below rebuild them.
            If value IsNot Nothing AndAlso PaletteQuantizer IsNot Nothing AndAlso Not value.SequenceEqual(PaletteQuantizer.Palette) Then
                PaletteIndex = Nothing
                PaletteQuantizer = Nothing
            End If
            _Palette = value
            If _Palette IsNot Nothing Then
                ' The index and quantizer are only created when not yet present. Assigning Nothing,
                ' or colours other than the quantizer's, drops both, so the next palette gets fresh
                ' ones; a caller that sets both for the new colours first keeps them.
                If PaletteIndex Is Nothing Then PaletteIndex = mdlLayerHelpers.GenerateInverseLookupIndex(_Palette)
                If PaletteQuantizer Is Nothing Then
                    PaletteQuantizer = New PaletteQuantizer(_Palette)
                    PaletteQuantizer.CacheOnLookup = True
                End If
            Else
                PaletteIndex = Nothing
                If PaletteQuantizer IsNot Nothing Then
                    ' The quantizer's cached colour matches are cleared before the layer lets go
                    ' of it.
                    PaletteQuantizer.ClearFullColorCache()
                    PaletteQuantizer = Nothing
                End If

            End If
        End Set
        Get
            Return _Palette
        End Get
    End Property
    ''' <summary>
    ''' Maps colours to palette positions. Built by the Palette setter and cleared with it, so
    ''' assigning it directly lets it drift from Palette.
    ''' </summary>
    Public Property PaletteIndex As Dictionary(Of Integer, Integer)
    Public Property PaletteQuantizer As PaletteQuantizer
    Public Property Metadata As New Dictionary(Of String, String)

    ''' <summary>
    ''' Returns a Bitmap with Image data.
    ''' ImageData can not be set to Nothing
    ''' ImageData can be of Format Format8bppIndexed, Format24bppRgb, or Format32bppArgb provided the Layer's ColorMode is correct
    ''' </summary>
    Public Property ImageData() As Bitmap
        Get
            Return ImageDataFast.ImageData
        End Get
        Set(value As Bitmap)
            ' The new FastBitmap is built before the old one is disposed, so a constructor failure
            ' leaves the layer's current image in place.
            Dim old As FastBitmap = ImageDataFast
            ImageDataFast = New FastBitmap(value)
            If old IsNot Nothing Then old.Dispose()
        End Set
    End Property
    Public Property ImageDataFast As FastBitmap
    Public Property Mask As FastBitmap
    Public Property MaskEnabled As Boolean = True
    ''' <summary>
    ''' A mask counts only while MaskEnabled is also set, so turning MaskEnabled off keeps the mask
    ''' but ignores it.
    ''' </summary>
    Public Function UseMask() As Boolean
        Return Mask IsNot Nothing AndAlso MaskEnabled
    End Function
    Public ReadOnly Property ImageDataPixels As Byte()
        Get
            Return ImageDataFast.Pixels
        End Get
    End Property
    Public ReadOnly Property ImageDataStride As Integer
        Get
            Return ImageDataFast.Stride
        End Get
    End Property
    Public ReadOnly Property ImageDataPointer As IntPtr
        Get
            Return ImageDataFast.Pointer
        End Get
    End Property
    ''' <summary>
    ''' The getter runs first, so the copy is made from the current bitmap; the setter then replaces
    ''' and disposes the old FastBitmap, refreshing Pixels, Stride and Pointer.
    ''' </summary>
    Public Sub ResyncImageDataPointer()
        ImageData = New Bitmap(ImageData)
    End Sub
    Public Function GetNativeIndexedImage(Optional Force256 As Boolean = False) As Bitmap
        If ColorMode <> NPSLayerColorMode.Indexed Then Throw New ArgumentException("Layer is not indexed")
        Return mdlGraphics.ToNativeIndexed(ImageDataFast, Palette, Force256)
    End Function
    Private Sub NewLayerDefaults()
        Location = New Point(0, 0)
        Visible = True
        BlendingMode = NPSLayerBlendingMode.Normal
        Opacity = 255
        Name = ""
        UniqueID = GenerateUniqueID()
        AnimationFrameDelay = 100
    End Sub
    Private Function GenerateUniqueID() As String
        Return System.Guid.NewGuid().ToString()
    End Function
    Public ReadOnly Property Rectangle As Rectangle
        Get
            Return New Rectangle(Location, ImageData.Size)
        End Get
    End Property

    ''' <summary>
    ''' Hit test in document coordinates. The point must fall inside the layer's rectangle, and with
    ''' a mask in use it must also land on a mask pixel whose green channel is above zero.
    ''' </summary>
    Public Function ContainsPoint(p As Point) As Boolean
        If Rectangle.Contains(p) Then
            If UseMask() = False Then Return True
            Try
                ' The point is shifted into mask coordinates. Any failure in the lookup, such as a
                ' mask smaller than the layer, counts as a miss rather than throwing.
                If Mask.GetPixel(p.X - Location.X, p.Y - Location.Y).G > 0 Then Return True Else Return False
            Catch e As System.Exception
                Return False
            End Try

        Else
            Return False
        End If
    End Function

    Public Sub New()
        NewLayerDefaults()
    End Sub
    ''' <summary>
    ''' Deep copy: the image, mask, palette and metadata get new containers, and the copy gets a new
    ''' UniqueID, so editing one layer never touches the other.
    ''' </summary>
    Public Sub New(Source As NPSLayer)
        ImageData = New Bitmap(Source.ImageData)
        Location = Source.Location
        Visible = Source.Visible
        Locked = Source.Locked
        UnknownBlendingModeKey = Source.UnknownBlendingModeKey
        Outline = Source.Outline
        If Source.Mask IsNot Nothing Then Mask = New FastBitmap(Source.Mask.ImageData)
        MaskEnabled = Source.MaskEnabled
        BlendingMode = Source.BlendingMode
        Opacity = Source.Opacity
        ColorMode = Source.ColorMode
        ' Going through the Palette setter gives the copy its own PaletteIndex and
        ' PaletteQuantizer built from the copied colours.
        If Source.Palette IsNot Nothing Then Palette = New List(Of Color)(Source.Palette)
        TransparencyMode = Source.TransparencyMode
        Name = Source.Name
        UniqueID = GenerateUniqueID()
        AnimationFrameDelay = Source.AnimationFrameDelay
        AnimationFrameDisposal = Source.AnimationFrameDisposal
        Metadata = New Dictionary(Of String, String)(Source.Metadata)

    End Sub

    Public Sub New(Width As Integer, Height As Integer)
        NewLayerDefaults()
        ImageData = New Bitmap(Width, Height)
    End Sub

    ''' <summary>
    ''' Non-indexed bitmaps are copied as they are. Indexed ones are unpacked so that each pixel's
    ''' palette index fills the blue, green and red bytes, with alpha at 255, and the source palette
    ''' becomes Palette.
    ''' </summary>
    Public Sub New(ImageData As Bitmap)
        NewLayerDefaults()
        ' Every indexed format carries the Indexed flag, so it takes this branch and ends up as a
        ' 32-bit image holding palette indices.
        If (ImageData.PixelFormat And Imaging.PixelFormat.Indexed) Then
            ' The elapsed tick counts taken between steps are kept in locals only and do not
            ' affect the result.
            Dim sw As Stopwatch = New Stopwatch()
            sw.Start()
            Me.ImageData = New Bitmap(ImageData.Width, ImageData.Height)
            Dim a = sw.ElapsedTicks
            sw.Restart()
            TransparencyMode = NPSLayerTransparencyMode.TransparentColor
            ColorMode = NPSLayerColorMode.Indexed
            Palette = New List(Of Color)(ImageData.Palette.Entries)
            Dim b = sw.ElapsedTicks
            sw.Restart()
            Dim bmData As System.Drawing.Imaging.BitmapData = ImageData.LockBits(New Rectangle(0, 0, ImageData.Width, ImageData.Height), System.Drawing.Imaging.ImageLockMode.ReadWrite, ImageData.PixelFormat)
            Dim c = sw.ElapsedTicks
            sw.Restart()
            ' Stride is negative for bottom-up bitmaps, so the absolute value gives the byte count
            ' of all rows.
            Dim length = Math.Abs(bmData.Stride * bmData.Height)
            Dim data(length) As Byte
            Dim d = sw.ElapsedTicks
            sw.Restart()
            ' With a negative stride each row is copied by itself, stepping Scan0 back one stride
            ' at a time, so data ends up with rows top to bottom and a positive stride of w.
            If bmData.Stride < 0 Then
                Dim w As Integer = -bmData.Stride
                For y = 0 To bmData.Height - 1
                    System.Runtime.InteropServices.Marshal.Copy(IntPtr.Add(bmData.Scan0, y * bmData.Stride), data, y * w, w)
                Next
            Else
                System.Runtime.InteropServices.Marshal.Copy(bmData.Scan0, data, 0, length)
            End If
            Dim e = sw.ElapsedTicks
            sw.Restart()
            ' A 1- or 4-bit image (Mono locks it only in its own format) packs several indices into
            ' a byte, the leftmost pixel in the high bits.
            Dim bpp As Integer = System.Drawing.Image.GetPixelFormatSize(ImageData.PixelFormat)
            For y = 0 To bmData.Height - 1
                For x = 0 To bmData.Width - 1
                    ' Byte offset of pixel x in row y; at 4 bpp, pixel 3 lies at 12 \ 8 = byte 1
                    ' of the row.
                    Dim i As Integer = y * Math.Abs(bmData.Stride) + x * bpp \ 8
                    ' Shift and mask pick out the index bits. At 4 bpp, x = 2 shifts by 8 - 4 - 0
                    ' = 4 for the high nibble and x = 3 shifts by 8 - 4 - 4 = 0 for the low
                    ' nibble; at 8 bpp the shift is 0 and the mask is 255.
                    Dim idx As Integer = (data(i) >> (8 - bpp - x * bpp Mod 8)) And ((1 << bpp) - 1)
                    ' Target offset assumes rows of exactly Width * 4 bytes in the new 32-bit
                    ' image.
                    Dim p As Integer = (y * bmData.Width + x) * 4
                    Me.ImageDataPixels(p + 0) = idx
                    Me.ImageDataPixels(p + 1) = idx
                    Me.ImageDataPixels(p + 2) = idx
                    Me.ImageDataPixels(p + 3) = 255
                Next
            Next
            Dim f = sw.ElapsedTicks
            sw.Restart()
            ' The source is unlocked only after every index has been read from the copied buffer.
            ImageData.UnlockBits(bmData)
            Dim g = sw.ElapsedTicks
            sw.Restart()
        Else
            Me.ImageData = New Bitmap(ImageData)
        End If

    End Sub

    ''' <summary>
    ''' Restores saved fields without NewLayerDefaults, so ColorMode, TransparencyMode, Palette and
    ''' AnimationFrameDelay keep their type defaults. Metadata is copied into a new dictionary,
    ''' which throws when Metadata is Nothing.
    ''' </summary>
    Public Sub New(Location As Point, Visible As Boolean, Locked As Boolean, Name As String, UniqueID As String, BlendingMode As NPSLayerBlendingMode, UnknownBlendingModeKey As String, Opacity As Integer, Metadata As Dictionary(Of String, String), ImageData As Bitmap)
        Me.Location = Location
        Me.Visible = Visible
        Me.Locked = Locked
        Me.Name = Name
        Me.UniqueID = UniqueID
        Me.BlendingMode = BlendingMode
        Me.UnknownBlendingModeKey = UnknownBlendingModeKey
        Me.Opacity = Opacity
        Me.Metadata = New Dictionary(Of String, String)(Metadata)
        Me.ImageData = ImageData
    End Sub
    Public Property AnimationFrameDelay As Integer
        Get
            Return _AnimationFrameDelay
        End Get
        Set(value As Integer)
            ' Accepts 0 through 655350 inclusive; anything else throws and leaves the old delay in
            ' place.
            If value < 0 Then Throw New ArgumentException("Frame delay must be 0 or greater")
            If value > 655350 Then Throw New ArgumentException("Frame delay must be less than 655350")
            _AnimationFrameDelay = value
        End Set
    End Property
    ''' <summary>
    ''' Field order here must match Deserialize exactly. The writer leaves the stream open, and
    ''' strings are written length-prefixed in UTF-8.
    ''' </summary>
    Public Sub Serialize(ms As Stream)
        Using writer As BinaryWriter = New BinaryWriter(ms, System.Text.Encoding.UTF8, True)
            writer.Write(System.Text.Encoding.ASCII.GetBytes("LAYR"))
            writer.Write(Me.Location.X)
            writer.Write(Me.Location.Y)
            writer.Write(Me.Visible)
            writer.Write(Me.Locked)
            writer.Write(Me.Name)
            writer.Write(Me.UniqueID)
            writer.Write(Me.BlendingMode)
            writer.Write(Me.UnknownBlendingModeKey)
            writer.Write(Me.Opacity)
            SerializeDictionary(writer, Me.Metadata)
            ' FastBitmap.Serialize writes to the stream directly, so the writer's buffered bytes
            ' are flushed first to keep them ahead of the image data; the mask and palette writes
            ' are flushed first for the same reason.
            writer.Flush()
            ImageDataFast.Serialize(ms)
            writer.Write(Me.ColorMode)
            writer.Write(Me.MaskEnabled)
            If Me.Mask Is Nothing Then
                writer.Write(False)
            Else
                writer.Write(True)
                writer.Flush()
                Me.Mask.Serialize(ms)
            End If
            If Me.Palette Is Nothing Then
                writer.Write(False)
            Else
                writer.Write(True)
                writer.Flush()
                SerializeList(writer, Me.Palette)
            End If
            writer.Write(Me.AnimationFrameDelay)
            writer.Write(Me.AnimationFrameDisposal)
            writer.Write(Me.TransparencyMode)
            writer.Write(Me.Outline)
        End Using
    End Sub

    ''' <summary>
    ''' Reads fields back in the order Serialize wrote them, reading each enum as an Int32. A stream
    ''' that does not start with "LAYR" throws FormatException before anything is changed.
    ''' </summary>
    Public Sub Deserialize(ms As Stream)
        ' Disposing this reader leaves ms open, like the writer in Serialize.
        Using reader As BinaryReader = New BinaryReader(ms, System.Text.Encoding.UTF8, True)
            If System.Text.Encoding.ASCII.GetString(reader.ReadBytes(4)) <> "LAYR" Then Throw New FormatException("The stream does not contain a serialized NPSLayer")
            Me.Location = New Point(reader.ReadInt32(), reader.ReadInt32())
            Me.Visible = reader.ReadBoolean()
            Me.Locked = reader.ReadBoolean()
            Me.Name = reader.ReadString()
            Me.UniqueID = reader.ReadString()
            Me.BlendingMode = CType(reader.ReadInt32(), NPSLayerBlendingMode)
            Me.UnknownBlendingModeKey = reader.ReadString()
            Me.Opacity = reader.ReadInt32()
            Me.Metadata = DeserializeDictionary(reader)
            Me.ImageDataFast = New FastBitmap(ms)
            Me.ColorMode = CType(reader.ReadInt32(), NPSLayerColorMode)
            Me.MaskEnabled = reader.ReadBoolean()
            If reader.ReadBoolean() Then Me.Mask = New FastBitmap(ms)
            ' Palette is set through its setter, so PaletteIndex and PaletteQuantizer are rebuilt
            ' for the loaded colours; when the flag is false the earlier palette stays.
            If reader.ReadBoolean() Then Me.Palette = DeserializeList(Of Color)(reader)
            ' The property setter checks the stored delay, so an out-of-range value throws here
            ' after the earlier fields have already been replaced.
            AnimationFrameDelay = reader.ReadInt32()
            AnimationFrameDisposal = CType(reader.ReadInt32(), NPSLayerFrameDisposalMethod)
            Me.TransparencyMode = CType(reader.ReadInt32(), NPSLayerTransparencyMode)
            Me.Outline = reader.ReadBoolean()
        End Using
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' FastBitmap.Dispose disposes its bitmap too.
                If Me.ImageDataFast IsNot Nothing Then Me.ImageDataFast.Dispose()
                If Me.Mask IsNot Nothing Then Me.Mask.Dispose()
            End If

        End If
        ' Set on every call, so a later Dispose skips the cleanup above.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
