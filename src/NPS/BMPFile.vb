Imports System.Drawing.Imaging

''' <summary>
''' Holds one BMP file split into its parts: the file header, a DIB header object whose class
''' matches the header size, the palette, the raw pixel bytes and any bytes that follow them. An
''' instance is filled from a file, a stream or a 32bpp Bitmap. It can be written back with
''' WriteFile, switched to another header layout with ReplaceHeaderVersion, dumped as text, or drawn
''' into a GDI+ Bitmap.
''' </summary>
Public Class BMPFile
    ''' <summary>
    ''' Header sizes in bytes. ReadStream compares the first UInt32 of the DIB header against these
    ''' values to choose which header class to parse. ReplaceHeaderVersion and GetDIBHeaderName use
    ''' the same values.
    ''' </summary>
    Public Const DIB_HS_BITMAPCOREHEADER As Integer = 12
    Public Const DIB_HS_BITMAPCOREHEADER2 As Integer = 64
    Public Const DIB_HS_BITMAPINFOHEADER As Integer = 40
    Public Const DIB_HS_BITMAPV2INFOHEADER As Integer = 52
    Public Const DIB_HS_BITMAPV3INFOHEADER As Integer = 56
    Public Const DIB_HS_BITMAPV4HEADER As Integer = 108
    Public Const DIB_HS_BITMAPV5HEADER As Integer = 124

    ''' <summary>
    ''' Compression codes. BI_BITFIELDS and BI_HUFFMAN1D share 3, and BI_JPEG and BI_RLE24 share 4,
    ''' so a value alone cannot tell those pairs apart. The render methods never read Compression;
    ''' only LoadFromBitmap sets it, to BI_RGB.
    ''' </summary>
    Public Const BI_RGB = 0
    Public Const BI_RLE8 = 1
    Public Const BI_RLE4 = 2
    Public Const BI_BITFIELDS = 3
    Public Const BI_HUFFMAN1D = 3
    Public Const BI_JPEG = 4
    Public Const BI_RLE24 = 4
    Public Const BI_PNG = 5
    Public Const BI_ALPHABITFIELDS = 6

    Dim FileContents() As ArrayList

    Public FileHeader As BitmapFileHeader
    ''' <summary>
    ''' Declared as the base class but holds whichever subclass matches the header size. Code that
    ''' needs later fields checks TypeOf or HeaderSize before casting.
    ''' </summary>
    Public DIBHeader As BITMAPCOREHEADER
    ''' <summary>
    ''' One little-endian UInt32 per palette entry. Blue lands in the low byte, then green, then
    ''' red, with the fourth byte on top.
    ''' </summary>
    Public ColorTable() As UInteger
    Public Gap1() As Byte
    ''' <summary>
    ''' Pixel array exactly as stored in the file. Each row is padded to RowSize, and rows run
    ''' bottom-up unless ImageHeight is negative.
    ''' </summary>
    Public ImageData() As Byte
    Public Gap2() As Byte
    Public ICCProfile() As Byte
    ''' <summary>
    ''' Every byte from the end of the pixel array to the end of the stream. WriteFile writes it
    ''' back unchanged after ImageData.
    ''' </summary>
    Public UnknownData() As Byte

    ''' <summary>
    ''' Only ReadStream assigns this, so it stays 0 for instances built with the empty or Bitmap
    ''' constructors. GetRenderedImage indexes ImageData with it.
    ''' </summary>
    Private RowSize As Integer 'Row size, including padding.
    ''' <summary>
    ''' RowSize times the absolute image height. ReadStream uses it as the upper limit when reading
    ''' ImageData.
    ''' </summary>
    Private PixelArraySize As Integer

    ''' <summary>
    ''' The leading file header: 2 signature chars, a UInt32, two UInt16 and a UInt32, which is 14
    ''' bytes. That is the 14 added to the DIB header size when pixel offsets are computed.
    ''' </summary>
    Public Class BitmapFileHeader
        Public Signature() As Char
        Public FileSize As UInteger
        Public Reserved1 As UShort
        Public Reserved2 As UShort
        Public BitmapOffset As UInteger

        Public Sub New()
            ' ReDim with an upper bound of 1 gives two elements, room for the two signature chars
            ' read here or set by LoadFromBitmap.
            ReDim Signature(1)
        End Sub

        Public Sub FromBinaryStream(ByVal bs As System.IO.BinaryReader)
            ' Chars are decoded with the reader's encoding. ReadStream creates the reader without
            ' one, so it uses UTF-8, and an ASCII signature takes exactly two bytes.
            bs.Read(Signature, 0, 2)
            FileSize = bs.ReadUInt32
            Reserved1 = bs.ReadUInt16
            Reserved2 = bs.ReadUInt16
            BitmapOffset = bs.ReadUInt32
        End Sub

        Public Sub ToBinaryStream(ByRef bs As System.IO.BinaryWriter)
            ' Writes the chars in the writer's encoding, which is UTF-8 by default. Two ASCII
            ' chars therefore become two bytes and keep the header at 14 bytes.
            bs.Write(Signature)
            bs.Write(FileSize)
            bs.Write(Reserved1)
            bs.Write(Reserved2)
            bs.Write(BitmapOffset)
        End Sub
    End Class

    ''' <summary>
    ''' Base of the header chain; each subclass appends its fields after its parent's. SkipSize lets
    ''' ReadStream read the size field itself, pick the class, and then parse the rest without
    ''' reading the size twice.
    ''' </summary>
    Public Class BITMAPCOREHEADER
        Public HeaderSize As UInteger
        Public ImageWidth As Integer
        Public ImageHeight As Integer
        Public Planes As UShort 'Must be 1
        Public BitsPerPixel As UShort

        Public Overridable Sub FromBinaryStream(ByVal bs As System.IO.BinaryReader, Optional ByVal SkipSize As Boolean = False)
            If SkipSize = False Then HeaderSize = bs.ReadUInt32
            ' The 12-byte core header stores width and height as 16-bit unsigned fields. They
            ' arrive here as non-negative Integers, so core images are always treated as
            ' bottom-up.
            ImageWidth = bs.ReadUInt16
            ImageHeight = bs.ReadUInt16
            Planes = bs.ReadUInt16
            BitsPerPixel = bs.ReadUInt16
        End Sub

        Public Overridable Sub ToBinaryStream(ByRef bs As System.IO.BinaryWriter)
            bs.Write(HeaderSize)
            ' Convert.ToUInt16 throws OverflowException for a negative height or any value above
            ' 65535. A top-down size carried over by ReplaceHeaderVersion cannot be written in
            ' this layout.
            bs.Write(Convert.ToUInt16(ImageWidth))
            bs.Write(Convert.ToUInt16(ImageHeight))
            bs.Write(Planes)
            bs.Write(BitsPerPixel)
        End Sub
    End Class
    ''' <summary>
    ''' Parses the 40-byte info layout and then skips 24 more bytes, giving 64 in total. ReadStream
    ''' refuses this size, but ReplaceHeaderVersion can create it.
    ''' </summary>
    Public Class BITMAPCOREHEADER2 : Inherits BITMAPINFOHEADER
        Public Overrides Sub FromBinaryStream(ByVal bs As System.IO.BinaryReader, Optional ByVal SkipSize As Boolean = False)
            MyBase.FromBinaryStream(bs, SkipSize)
            bs.ReadBytes(24) 'The 64-byte header's last 24 bytes are not kept.
        End Sub
        Public Overrides Sub ToBinaryStream(ByRef bs As System.IO.BinaryWriter)
            MyBase.ToBinaryStream(bs)
            ' A zero-filled 24-byte array pads the written header to 64 bytes to match the read
            ' side.
            bs.Write(New Byte(23) {})
        End Sub
    End Class
    ''' <summary>
    ''' 40 bytes: the 4-byte size, 32-bit signed width and height, two UInt16 and six 32-bit fields.
    ''' A negative ImageHeight means rows are stored top-down, which both render methods check.
    ''' </summary>
    Public Class BITMAPINFOHEADER : Inherits BITMAPCOREHEADER
        Public Compression As UInteger
        Public ImageSize As UInteger
        Public XPixelsPerMeter As Integer
        Public YPixelsPerMeter As Integer
        Public ColorCount As UInteger
        Public ImportantColorCount As UInteger

        Public Overrides Sub FromBinaryStream(ByVal bs As System.IO.BinaryReader, Optional ByVal SkipSize As Boolean = False)
            ' Does not call MyBase, because width and height here are 32-bit signed rather than
            ' the core header's 16-bit fields.
            If SkipSize = False Then HeaderSize = bs.ReadUInt32
            ImageWidth = bs.ReadInt32
            ImageHeight = bs.ReadInt32
            Planes = bs.ReadUInt16
            BitsPerPixel = bs.ReadUInt16
            Compression = bs.ReadUInt32
            ImageSize = bs.ReadUInt32
            XPixelsPerMeter = bs.ReadInt32
            YPixelsPerMeter = bs.ReadInt32
            ColorCount = bs.ReadUInt32
            ImportantColorCount = bs.ReadUInt32
        End Sub

        Public Overrides Sub ToBinaryStream(ByRef bs As System.IO.BinaryWriter)
            bs.Write(HeaderSize)
            bs.Write(ImageWidth)
            bs.Write(ImageHeight)
            bs.Write(Planes)
            bs.Write(BitsPerPixel)
            bs.Write(Compression)
            bs.Write(ImageSize)
            bs.Write(XPixelsPerMeter)
            bs.Write(YPixelsPerMeter)
            bs.Write(ColorCount)
            bs.Write(ImportantColorCount)
        End Sub
    End Class
    ''' <summary>
    ''' Adds three UInt32 channel masks, taking the header to 52 bytes. The 16bpp branch of
    ''' GetRenderedImage decodes pixels with these masks in place of its 5-5-5 defaults.
    ''' </summary>
    Public Class BITMAPV2INFOHEADER : Inherits BITMAPINFOHEADER
        Public ChannelMaskRed As UInteger
        Public ChannelMaskGreen As UInteger
        Public ChannelMaskBlue As UInteger

        Public Overrides Sub FromBinaryStream(ByVal bs As System.IO.BinaryReader, Optional ByVal SkipSize As Boolean = False)
            MyBase.FromBinaryStream(bs, SkipSize)
            ChannelMaskRed = bs.ReadUInt32
            ChannelMaskGreen = bs.ReadUInt32
            ChannelMaskBlue = bs.ReadUInt32
        End Sub

        Public Overrides Sub ToBinaryStream(ByRef bs As System.IO.BinaryWriter)
            MyBase.ToBinaryStream(bs)
            bs.Write(ChannelMaskRed)
            bs.Write(ChannelMaskGreen)
            bs.Write(ChannelMaskBlue)
        End Sub
    End Class
    ''' <summary>
    ''' Adds the alpha mask, 56 bytes. In the 16bpp decoder a nonzero mask here turns on per-pixel
    ''' alpha.
    ''' </summary>
    Public Class BITMAPV3INFOHEADER : Inherits BITMAPV2INFOHEADER
        Public ChannelMaskAlpha As UInteger

        Public Overrides Sub FromBinaryStream(ByVal bs As System.IO.BinaryReader, Optional ByVal SkipSize As Boolean = False)
            MyBase.FromBinaryStream(bs, SkipSize)
            ChannelMaskAlpha = bs.ReadUInt32
        End Sub

        Public Overrides Sub ToBinaryStream(ByRef bs As System.IO.BinaryWriter)
            MyBase.ToBinaryStream(bs)
            bs.Write(ChannelMaskAlpha)
        End Sub
    End Class
    ''' <summary>
    ''' Adds the colour-space type, 36 endpoint bytes and three gamma values: 56 + 4 + 36 + 12 = 108
    ''' bytes.
    ''' </summary>
    Public Class BITMAPV4HEADER : Inherits BITMAPV3INFOHEADER
        Public ColorSpaceType As UInteger
        ''' <summary>
        ''' Starts as 36 bytes but is replaced by the array ReadBytes returns. Write emits the whole
        ''' array, so the header only stays 108 bytes while this array holds 36.
        ''' </summary>
        Public ColorSpaceEndpoints(35) As Byte
        Public GammaRed As UInteger
        Public GammaGreen As UInteger
        Public GammaBlue As UInteger

        Public Overrides Sub FromBinaryStream(ByVal bs As System.IO.BinaryReader, Optional ByVal SkipSize As Boolean = False)
            MyBase.FromBinaryStream(bs, SkipSize)
            ColorSpaceType = bs.ReadUInt32
            ColorSpaceEndpoints = bs.ReadBytes(36)
            GammaRed = bs.ReadUInt32
            GammaGreen = bs.ReadUInt32
            GammaBlue = bs.ReadUInt32
        End Sub

        Public Overrides Sub ToBinaryStream(ByRef bs As System.IO.BinaryWriter)
            MyBase.ToBinaryStream(bs)
            bs.Write(ColorSpaceType)
            bs.Write(ColorSpaceEndpoints)
            bs.Write(GammaRed)
            bs.Write(GammaGreen)
            bs.Write(GammaBlue)
        End Sub
    End Class
    ''' <summary>
    ''' Adds four UInt32 fields, 124 bytes. ICCProfileData and ICCProfileSize are only kept and
    ''' printed; the profile bytes themselves are not read separately.
    ''' </summary>
    Public Class BITMAPV5HEADER : Inherits BITMAPV4HEADER
        Public Intent As UInteger
        Public ICCProfileData As UInteger
        Public ICCProfileSize As UInteger
        Public Reserved As UInteger

        Public Overrides Sub FromBinaryStream(ByVal bs As System.IO.BinaryReader, Optional ByVal SkipSize As Boolean = False)
            MyBase.FromBinaryStream(bs, SkipSize)
            Intent = bs.ReadUInt32
            ICCProfileData = bs.ReadUInt32
            ICCProfileSize = bs.ReadUInt32
            Reserved = bs.ReadUInt32
        End Sub

        Public Overrides Sub ToBinaryStream(ByRef bs As System.IO.BinaryWriter)
            MyBase.ToBinaryStream(bs)
            bs.Write(Intent)
            bs.Write(ICCProfileData)
            bs.Write(ICCProfileSize)
            bs.Write(Reserved)
        End Sub
    End Class


    ''' <summary>
    ''' Empty Constructor
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Load .bmp File from path
    ''' </summary>
    ''' <param name="path">bmpファイルパス</param>
    Public Sub New(ByVal path As String)
        ' ReadStream closes this stream through its BinaryReader when it runs to the end.
        Dim fs As New System.IO.FileStream(path, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        ReadStream(fs)
    End Sub

    ''' <summary>
    ''' Load .bmp File from IO.Stream
    ''' </summary>
    ''' <param name="stream">Stream</param>
    Public Sub New(ByVal stream As System.IO.Stream)
        ' The stream must support Seek, Length and Position. ReadStream closes it when done, so
        ' the caller cannot reuse it afterwards.
        ReadStream(stream)
    End Sub

    ''' <summary>
    ''' Only 32bpp ARGB or premultiplied ARGB bitmaps are accepted; LoadFromBitmap throws for any
    ''' other pixel format.
    ''' </summary>
    Public Sub New(ByVal bm As Bitmap)
        LoadFromBitmap(bm)

    End Sub

    ''' <summary>
    ''' Builds an empty header of the requested size class and copies every field that the old and
    ''' new classes share. It then swaps it in and recomputes BitmapOffset. For example, 40 to 124
    ''' keeps the core and info fields and leaves the V2 to V5 fields 0. An 8bpp image with 256
    ''' palette entries then gets offset 14 + 124 + 1024 = 1162.
    ''' </summary>
    Public Sub ReplaceHeaderVersion(ByVal NewHeaderID As Integer)
        Dim Header As BITMAPCOREHEADER

        Select Case NewHeaderID
            Case DIB_HS_BITMAPCOREHEADER : Header = New BITMAPCOREHEADER
            Case DIB_HS_BITMAPCOREHEADER2 : Header = New BITMAPCOREHEADER2
            Case DIB_HS_BITMAPINFOHEADER : Header = New BITMAPINFOHEADER
            Case DIB_HS_BITMAPV2INFOHEADER : Header = New BITMAPV2INFOHEADER
            Case DIB_HS_BITMAPV3INFOHEADER : Header = New BITMAPV3INFOHEADER
            Case DIB_HS_BITMAPV4HEADER : Header = New BITMAPV4HEADER
            Case DIB_HS_BITMAPV5HEADER : Header = New BITMAPV5HEADER
            ' Unknown sizes fall back to the core class. The block below still stamps the
            ' requested number into HeaderSize if it is at least 12.
            Case Else : Header = New BITMAPCOREHEADER
        End Select


        ' Uses And, not AndAlso, so DIBHeader must already be set. An ID below 12 leaves
        ' HeaderSize 0 and copies no dimensions.
        If NewHeaderID >= DIB_HS_BITMAPCOREHEADER And DIBHeader.HeaderSize >= DIB_HS_BITMAPCOREHEADER Then
            Header.HeaderSize = NewHeaderID
            Header.ImageWidth = DIBHeader.ImageWidth
            Header.ImageHeight = DIBHeader.ImageHeight
            Header.Planes = DIBHeader.Planes
            Header.BitsPerPixel = DIBHeader.BitsPerPixel
        End If

        ' Every class inherits from the one before it, so each TypeOf check is true for all larger
        ' layouts. The two headers share exactly the levels that both checks pass.
        If TypeOf Header Is BITMAPINFOHEADER And TypeOf DIBHeader Is BITMAPINFOHEADER Then
            DirectCast(Header, BITMAPINFOHEADER).Compression = DirectCast(DIBHeader, BITMAPINFOHEADER).Compression
            DirectCast(Header, BITMAPINFOHEADER).ImageSize = DirectCast(DIBHeader, BITMAPINFOHEADER).ImageSize
            DirectCast(Header, BITMAPINFOHEADER).XPixelsPerMeter = DirectCast(DIBHeader, BITMAPINFOHEADER).XPixelsPerMeter
            DirectCast(Header, BITMAPINFOHEADER).YPixelsPerMeter = DirectCast(DIBHeader, BITMAPINFOHEADER).YPixelsPerMeter
            DirectCast(Header, BITMAPINFOHEADER).ColorCount = DirectCast(DIBHeader, BITMAPINFOHEADER).ColorCount
            DirectCast(Header, BITMAPINFOHEADER).ImportantColorCount = DirectCast(DIBHeader, BITMAPINFOHEADER).ImportantColorCount
        End If

        If TypeOf Header Is BITMAPV2INFOHEADER And TypeOf DIBHeader Is BITMAPV2INFOHEADER Then
            DirectCast(Header, BITMAPV2INFOHEADER).ChannelMaskRed = DirectCast(DIBHeader, BITMAPV2INFOHEADER).ChannelMaskRed
            DirectCast(Header, BITMAPV2INFOHEADER).ChannelMaskGreen = DirectCast(DIBHeader, BITMAPV2INFOHEADER).ChannelMaskGreen
            DirectCast(Header, BITMAPV2INFOHEADER).ChannelMaskBlue = DirectCast(DIBHeader, BITMAPV2INFOHEADER).ChannelMaskBlue
        End If

        If TypeOf Header Is BITMAPV3INFOHEADER And TypeOf DIBHeader Is BITMAPV3INFOHEADER Then
            DirectCast(Header, BITMAPV3INFOHEADER).ChannelMaskAlpha = DirectCast(DIBHeader, BITMAPV3INFOHEADER).ChannelMaskAlpha
        End If

        If TypeOf Header Is BITMAPV4HEADER And TypeOf DIBHeader Is BITMAPV4HEADER Then
            DirectCast(Header, BITMAPV4HEADER).ColorSpaceType = DirectCast(DIBHeader, BITMAPV4HEADER).ColorSpaceType
            ' Arrays are reference types, so this shares one endpoint array between the two
            ' headers. The old header is dropped right after.
            DirectCast(Header, BITMAPV4HEADER).ColorSpaceEndpoints = DirectCast(DIBHeader, BITMAPV4HEADER).ColorSpaceEndpoints
            DirectCast(Header, BITMAPV4HEADER).GammaRed = DirectCast(DIBHeader, BITMAPV4HEADER).GammaRed
            DirectCast(Header, BITMAPV4HEADER).GammaGreen = DirectCast(DIBHeader, BITMAPV4HEADER).GammaGreen
            DirectCast(Header, BITMAPV4HEADER).GammaBlue = DirectCast(DIBHeader, BITMAPV4HEADER).GammaBlue
        End If

        If TypeOf Header Is BITMAPV5HEADER And TypeOf DIBHeader Is BITMAPV5HEADER Then
            DirectCast(Header, BITMAPV5HEADER).Intent = DirectCast(DIBHeader, BITMAPV5HEADER).Intent
            DirectCast(Header, BITMAPV5HEADER).ICCProfileData = DirectCast(DIBHeader, BITMAPV5HEADER).ICCProfileData
            DirectCast(Header, BITMAPV5HEADER).ICCProfileSize = DirectCast(DIBHeader, BITMAPV5HEADER).ICCProfileSize
            DirectCast(Header, BITMAPV5HEADER).Reserved = DirectCast(DIBHeader, BITMAPV5HEADER).Reserved
        End If

        DIBHeader = Header
        ' The pixel offset is 14 file-header bytes plus the header size plus 4 bytes per palette
        ' entry. For example, 14 + 40 + 16 × 4 = 118 for a 16-entry palette. FileSize is not
        ' changed here, and WriteFile puts the pixels wherever this offset points.
        FileHeader.BitmapOffset = 14 + DIBHeader.HeaderSize + If(ColorTable Is Nothing, 0, ColorTable.Length * 4)
    End Sub

    ''' <summary>
    ''' Turns a 32bpp GDI+ bitmap into a 40-byte-header, uncompressed 32bpp BMP with no palette,
    ''' flipping the rows into bottom-up order.
    ''' </summary>
    Private Sub LoadFromBitmap(ByVal bm As Bitmap)
        If bm.PixelFormat <> Imaging.PixelFormat.Format32bppArgb And bm.PixelFormat <> Imaging.PixelFormat.Format32bppPArgb Then
            Throw New Exception("Bad pixel format. Must be 32bpp ARGB.")
        End If

        Me.FileHeader = New BitmapFileHeader
        Me.DIBHeader = New BITMAPINFOHEADER
        Me.UnknownData = Nothing

        Dim rect As New Rectangle(0, 0, bm.Width, bm.Height)
        ' Asking for Format32bppArgb gives both accepted input formats one byte layout. In memory
        ' each pixel is B, G, R, A, which is also the 32bpp BMP pixel order.
        Dim bmData As BitmapData = bm.LockBits(rect, ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb) 'Copy Bitmap to a byte array for processing.
        ' At 4 bytes per pixel the stride is already a multiple of 4, so the GDI+ rows match BMP
        ' rows with no padding.
        Dim length As Integer = bmData.Stride * bmData.Height

        ReDim Me.ImageData(length - 1)
        Dim rgbValues(length - 1) As Byte
        System.Runtime.InteropServices.Marshal.Copy(bmData.Scan0, rgbValues, 0, length)
        bm.UnlockBits(bmData)

        ' Destination row YPX takes source row Height−1−YPX. For example, with height 3 and stride
        ' 40, i = 0 reads from byte 80 (last source row), and i = 44 is pixel 1 of row 1, read
        ' from 4 + 40 = 44.
        For i As Integer = 0 To length - 4 Step 4
            Dim XPX As Integer = ((i Mod bmData.Stride) \ 4)
            Dim YPX As Integer = i \ bmData.Stride
            Dim BUFPX As Integer = (XPX * 4) + ((bm.Height - YPX - 1) * bmData.Stride)

            Me.ImageData(i + 0) = rgbValues(BUFPX + 0)
            Me.ImageData(i + 1) = rgbValues(BUFPX + 1)
            Me.ImageData(i + 2) = rgbValues(BUFPX + 2)
            Me.ImageData(i + 3) = rgbValues(BUFPX + 3)
        Next

        ' All header fields are set explicitly. Width and height come straight from the bitmap,
        ' with a positive height, so rows are stored bottom-up as built above.
        DirectCast(Me.DIBHeader, BITMAPINFOHEADER).HeaderSize = DIB_HS_BITMAPINFOHEADER
        DirectCast(Me.DIBHeader, BITMAPINFOHEADER).ImageWidth = bm.Width
        DirectCast(Me.DIBHeader, BITMAPINFOHEADER).ImageHeight = bm.Height
        DirectCast(Me.DIBHeader, BITMAPINFOHEADER).Planes = 1
        DirectCast(Me.DIBHeader, BITMAPINFOHEADER).BitsPerPixel = 32
        DirectCast(Me.DIBHeader, BITMAPINFOHEADER).Compression = BI_RGB
        DirectCast(Me.DIBHeader, BITMAPINFOHEADER).ImageSize = 0
        DirectCast(Me.DIBHeader, BITMAPINFOHEADER).XPixelsPerMeter = 0
        DirectCast(Me.DIBHeader, BITMAPINFOHEADER).YPixelsPerMeter = 0
        DirectCast(Me.DIBHeader, BITMAPINFOHEADER).ColorCount = 0
        DirectCast(Me.DIBHeader, BITMAPINFOHEADER).ImportantColorCount = 0

        Me.FileHeader.Signature(0) = "B"c
        Me.FileHeader.Signature(1) = "M"c
        ' There is no palette, so pixels start straight after the headers. A 2×2 image gives
        ' length 16, FileSize 14 + 40 + 16 = 70 and BitmapOffset 54.
        Me.FileHeader.FileSize = 14 + Me.DIBHeader.HeaderSize + (length)
        Me.FileHeader.BitmapOffset = 14 + Me.DIBHeader.HeaderSize

    End Sub

    ''' <summary>
    ''' Parses in file order: file header, DIB header, palette, a jump to BitmapOffset, the pixel
    ''' array, then whatever remains. At the end it closes the reader and, with it, the given
    ''' stream.
    ''' </summary>
    Private Sub ReadStream(ByVal ms As System.IO.Stream)
        ' Reads from byte 0 no matter where the caller left the stream, so the stream must be
        ' seekable.
        ms.Seek(0, System.IO.SeekOrigin.Begin)

        Dim br As New System.IO.BinaryReader(ms)
        Me.FileHeader = New BitmapFileHeader 'Read file header
        Me.FileHeader.FromBinaryStream(br)

        ' The size field is read here only to choose the class. FromBinaryStream is then called
        ' with SkipSize True so it starts at the width.
        Dim DIBHeaderSize As UInteger = br.ReadUInt32() 'Determine the version of DIB header bitmapinfoheader...
        Select Case DIBHeaderSize
            Case DIB_HS_BITMAPCOREHEADER : Me.DIBHeader = New BITMAPCOREHEADER
            ' Returns before br.Close with DIBHeader still Nothing and nothing past the file
            ' header read.
            Case DIB_HS_BITMAPCOREHEADER2 : MsgBox("BITMAPCOREHEADER2 64 bytes NOT SUPPORT") : Exit Sub
            Case DIB_HS_BITMAPINFOHEADER : Me.DIBHeader = New BITMAPINFOHEADER
            Case DIB_HS_BITMAPV2INFOHEADER : Me.DIBHeader = New BITMAPV2INFOHEADER
            Case DIB_HS_BITMAPV3INFOHEADER : Me.DIBHeader = New BITMAPV3INFOHEADER
            Case DIB_HS_BITMAPV4HEADER : Me.DIBHeader = New BITMAPV4HEADER
            Case DIB_HS_BITMAPV5HEADER : Me.DIBHeader = New BITMAPV5HEADER
            ' Sizes not listed are parsed with the 124-byte V5 layout. HeaderSize is then
            ' overwritten with the real value below, so the dump labels it UNKNOWN.
            Case Else
                MsgBox("Unknown Header " & DIBHeaderSize & " bytes")
                Me.DIBHeader = New BITMAPV5HEADER
        End Select

        Me.DIBHeader.FromBinaryStream(br, True)
        ' Restores the size field that the skipped read left at 0. Later code compares HeaderSize
        ' against the DIB_HS constants.
        Me.DIBHeader.HeaderSize = DIBHeaderSize

        ' colors stays 0 for more than 8 bits per pixel and for core headers, whose size is below
        ' 40. AndAlso keeps the cast from running on a core header.
        Dim colors As Integer
        If Me.DIBHeader.HeaderSize >= DIB_HS_BITMAPINFOHEADER AndAlso
            DirectCast(Me.DIBHeader, BITMAPINFOHEADER).BitsPerPixel <= 8 Then
            colors = DirectCast(Me.DIBHeader, BITMAPINFOHEADER).ColorCount
            ' ColorCount 0 means a full palette of 2^bpp entries: 2 for 1bpp, 16 for 4bpp, 256 for
            ' 8bpp. The Double result is narrowed to Integer.
            If colors = 0 Then colors = 2 ^ (DirectCast(Me.DIBHeader, BITMAPINFOHEADER).BitsPerPixel)
        End If

        ' Rejects a palette count larger than the remaining bytes divided by 4 before allocating.
        ' For example, ColorCount 1,000,000 with 2,000 bytes left throws EndOfStreamException.
        If colors > (br.BaseStream.Length - br.BaseStream.Position) \ 4 Then
            Throw New System.IO.EndOfStreamException()
        End If

        ' With colors 0 this is ReDim(-1), an empty array. After a full read ColorTable is
        ' therefore never Nothing, and the renderers can check .Length.
        ReDim Me.ColorTable(colors - 1)

        For i As Integer = 0 To colors - 1
            Me.ColorTable(i) = br.ReadUInt32
        Next

        ' Palette reading stops wherever the palette ends. Jumping to BitmapOffset skips any bytes
        ' between the palette and the pixels.
        br.BaseStream.Seek(Me.FileHeader.BitmapOffset, System.IO.SeekOrigin.Begin)

        ' Bytes per row, rounded up to whole 32-bit words. For example, 24bpp width 5 is 120 bits,
        ' which is 3.75 words, rounded up to 4, giving 16 bytes. 1bpp width 10 gives 4 bytes.
        RowSize = Math.Ceiling((Me.DIBHeader.BitsPerPixel * Me.DIBHeader.ImageWidth) / 32) * 4
        ' Abs because a negative height only marks top-down row order.
        PixelArraySize = RowSize * Math.Abs((Me.DIBHeader.ImageHeight))

        ' Takes the expected size or whatever is left, whichever is smaller. For example, 48 bytes
        ' expected with 30 remaining gives a 30-byte ImageData, which the renderers' bounds checks
        ' allow for.
        Me.ImageData = br.ReadBytes(CInt(Math.Min(CLng(PixelArraySize), br.BaseStream.Length - br.BaseStream.Position)))
        ' Keeps every byte after the pixel array whatever it holds, so WriteFile can reproduce the
        ' file's tail.
        Me.UnknownData = br.ReadBytes(br.BaseStream.Length - br.BaseStream.Position)

        ' Closing the BinaryReader also closes the underlying stream, including a stream the
        ' caller passed in.
        br.Close()
    End Sub

#Region "Write BMP Files"

    ''' <summary>
    ''' Write the binary stream to a file.
    ''' </summary>
    ''' <param name="path">Save path for bmp file.</param>
    Public Sub WriteFile(ByVal path As String)
        ' FileMode.Create replaces an existing file. Each header class writes its own layout, so
        ' the bytes written follow the object's class rather than HeaderSize.
        Dim fs As System.IO.BinaryWriter
        fs = New System.IO.BinaryWriter(New System.IO.FileStream(path, System.IO.FileMode.Create, System.IO.FileAccess.Write))

        FileHeader.ToBinaryStream(fs)
        DIBHeader.ToBinaryStream(fs)

        ' Recomputes the palette count with the same rule as ReadStream rather than using
        ' ColorTable.Length. ColorTable must hold at least that many entries, or the loop indexes
        ' past its end.
        Dim colors As Integer
        If Me.DIBHeader.HeaderSize >= DIB_HS_BITMAPINFOHEADER AndAlso DirectCast(Me.DIBHeader, BITMAPINFOHEADER).BitsPerPixel <= 8 Then
            colors = DirectCast(Me.DIBHeader, BITMAPINFOHEADER).ColorCount
            If colors = 0 Then colors = 2 ^ (DirectCast(Me.DIBHeader, BITMAPINFOHEADER).BitsPerPixel)
        End If
        For i As Integer = 0 To colors - 1
            fs.Write(Me.ColorTable(i))
        Next

        ' Pixel placement follows BitmapOffset, not the bytes written so far. An offset smaller
        ' than the headers plus palette makes the pixel data overwrite their tail.
        fs.BaseStream.Seek(Me.FileHeader.BitmapOffset, System.IO.SeekOrigin.Begin)
        fs.Write(Me.ImageData)
        If Not Me.UnknownData Is Nothing Then fs.Write(Me.UnknownData)

        ' Close flushes the writer and closes the FileStream it opened.
        fs.Close()
    End Sub
#End Region

#Region "Get data in the files out of the .bmp"
    ''' <summary>
    ''' `/` is floating-point division, and the result is narrowed to Integer on return. For
    ''' example, Input 31, OldMax 32, NewMax 256 gives 248, and Input 16 gives 128.
    ''' </summary>
    Public Function MatchBounds(ByVal Input As Integer, ByVal OldMax As Integer, ByVal NewMax As Integer) As Integer
        'Proportionally changes the bounds of a number so that it matches the maximum value for a given bit depth.
        'Without this, the end result is decimated on the screen.

        Return ((Input / OldMax) * NewMax)
    End Function

    ''' <summary>
    ''' Counts set bits by testing bit 0 and shifting right. Example: &amp;H7C00 gives 5 and &amp;H0
    ''' gives 0. The loop runs 33 times, and the last passes only add zeros.
    ''' </summary>
    Public Function CountBits(ByVal Input As UInteger) As Integer
        'Counts the number of 1 bits in a number to find the current bit depth of a channel in a 16bpp bmp file.
        Dim bitCount As Integer = 0
        Dim loopCount As Integer = 0

        Do
            bitCount += Input And 1
            Input = Input >> 1
            loopCount += 1
        Loop While loopCount <= 32

        Return bitCount
    End Function

    ''' <summary>
    ''' Counts trailing zero bits, which is the shift that moves a mask's lowest set bit to bit 0.
    ''' Example: &amp;H1F gives 0, &amp;H3E0 gives 5 and &amp;H7C00 gives 10.
    ''' </summary>
    Public Function RightAlignBitCount(ByVal input As UInteger) As Integer
        Dim bitCount As Integer = 0

        ' The bitCount limit is what ends the loop for a zero input, since a zero never shows a
        ' set bit. The 16bpp decoder masks its data with that same zero first, so the shift acts
        ' on zero.
        Do While (input And 1) = 0 And bitCount <= 32
            bitCount += 1
            input = input >> 1
        Loop

        If bitCount = 32 Then bitCount = 0

        Return bitCount
    End Function

    ''' <summary>
    ''' Builds INI-style text with bracketed section names and one key=value line per field. Later
    ''' blocks are added only when the header size or class carries those fields. With no As clause
    ''' the function is typed Object and returns a String.
    ''' </summary>
    Public Function DumpToString()
        Dim msg As String = ""

        msg &= "[BitmapFileHeader]" & vbCrLf
        msg &= "Signature=" & New String(FileHeader.Signature, 0, 2) & vbCrLf
        msg &= "FileSize=" & FileHeader.FileSize & vbCrLf
        msg &= "Reserved1=" & FileHeader.Reserved1 & vbCrLf
        msg &= "Reserved2=" & FileHeader.Reserved2 & vbCrLf
        msg &= "BitmapOffset=0x" & mdlStrings.PadZeros(Hex(FileHeader.BitmapOffset), 8) & vbCrLf
        msg &= vbCrLf

        msg &= "[" & GetDIBHeaderName(DIBHeader.HeaderSize) & "]" & vbCrLf
        msg &= "HeaderSize=" & DIBHeader.HeaderSize & vbCrLf
        msg &= "ImageWidth=" & DIBHeader.ImageWidth & vbCrLf
        msg &= "ImageHeight=" & DIBHeader.ImageHeight & vbCrLf

        ' The cast relies on HeaderSize matching the object's class. ReadStream gives every size
        ' of 40 or more a class at least as large as BITMAPINFOHEADER.
        If DIBHeader.HeaderSize >= DIB_HS_BITMAPINFOHEADER Then
            msg &= "Planes=" & DirectCast(DIBHeader, BITMAPINFOHEADER).Planes & vbCrLf
            msg &= "BitsPerPixel=" & DirectCast(DIBHeader, BITMAPINFOHEADER).BitsPerPixel & vbCrLf
            msg &= "Compression=" & DirectCast(DIBHeader, BITMAPINFOHEADER).Compression & vbCrLf
            msg &= "ImageSize=" & DirectCast(DIBHeader, BITMAPINFOHEADER).ImageSize & vbCrLf
            msg &= "XPixelsPerMeter=" & DirectCast(DIBHeader, BITMAPINFOHEADER).XPixelsPerMeter & vbCrLf
            msg &= "YPixelsPerMeter=" & DirectCast(DIBHeader, BITMAPINFOHEADER).YPixelsPerMeter & vbCrLf
            msg &= "ColorCount=" & DirectCast(DIBHeader, BITMAPINFOHEADER).ColorCount & vbCrLf
            msg &= "ImportantColorCount=" & DirectCast(DIBHeader, BITMAPINFOHEADER).ImportantColorCount & vbCrLf
        End If

        ' TypeOf is true for V2 through V5, so every larger header prints its masks too.
        If TypeOf DIBHeader Is BITMAPV2INFOHEADER Then
            msg &= "ChannelMaskRed=0x" & mdlStrings.PadZeros(Hex(DirectCast(DIBHeader, BITMAPV2INFOHEADER).ChannelMaskRed), 8) & vbCrLf
            msg &= "ChannelMaskGreen=0x" & mdlStrings.PadZeros(Hex(DirectCast(DIBHeader, BITMAPV2INFOHEADER).ChannelMaskGreen), 8) & vbCrLf
            msg &= "ChannelMaskBlue=0x" & mdlStrings.PadZeros(Hex(DirectCast(DIBHeader, BITMAPV2INFOHEADER).ChannelMaskBlue), 8) & vbCrLf
        End If

        If TypeOf DIBHeader Is BITMAPV3INFOHEADER Then
            msg &= "ChannelMaskAlpha=0x" & mdlStrings.PadZeros(Hex(DirectCast(DIBHeader, BITMAPV3INFOHEADER).ChannelMaskAlpha), 8) & vbCrLf
        End If

        If DIBHeader.HeaderSize >= DIB_HS_BITMAPV4HEADER Then
            msg &= "ColorSpaceType=" & DirectCast(DIBHeader, BITMAPV4HEADER).ColorSpaceType & vbCrLf
            msg &= "ColorSpaceEndpoints=" & vbCrLf & mdlStrings.HexDump(DirectCast(DIBHeader, BITMAPV4HEADER).ColorSpaceEndpoints, 12) & vbCrLf
            msg &= "GammaRed=" & DirectCast(DIBHeader, BITMAPV4HEADER).GammaRed & vbCrLf
            msg &= "GammaGreen=" & DirectCast(DIBHeader, BITMAPV4HEADER).GammaGreen & vbCrLf
            msg &= "GammaBlue=" & DirectCast(DIBHeader, BITMAPV4HEADER).GammaBlue & vbCrLf
        End If

        msg &= vbCrLf

        If DIBHeader.HeaderSize >= DIB_HS_BITMAPV5HEADER Then
            msg &= "Intent=0x" & mdlStrings.PadZeros(Hex(DirectCast(DIBHeader, BITMAPV5HEADER).Intent), 8) & vbCrLf
            msg &= "ICCProfileData=0x" & mdlStrings.PadZeros(Hex(DirectCast(DIBHeader, BITMAPV5HEADER).ICCProfileData), 8) & vbCrLf
            msg &= "ICCProfileSize=" & DirectCast(DIBHeader, BITMAPV5HEADER).ICCProfileSize & vbCrLf
            msg &= "Reserved=" & DirectCast(DIBHeader, BITMAPV5HEADER).Reserved & vbCrLf
        End If

        ' Each palette entry becomes 4 bytes from the high byte down: fourth byte, red, green,
        ' blue. For example, &H00FF8000 dumps as 00 FF 80 00.
        If ColorTable IsNot Nothing AndAlso ColorTable.Length > 0 Then
            msg &= "[Color Table]" & vbCrLf

            Dim colorData(ColorTable.Length * 4 - 1) As Byte
            For i As Integer = 0 To ColorTable.Length - 1
                colorData((i * 4) + 0) = CByte((ColorTable(i) And &HFF000000UI) >> 24) 'a
                colorData((i * 4) + 1) = CByte((ColorTable(i) And &HFF0000) >> 16) 'r
                colorData((i * 4) + 2) = CByte((ColorTable(i) And &HFF00) >> 8) 'g
                colorData((i * 4) + 3) = CByte(ColorTable(i) And &HFF) 'b
            Next
            msg &= mdlStrings.HexDump(colorData, 4) & vbCrLf
        End If

        msg &= "End of data."

        Return msg
    End Function

    ''' <summary>
    ''' Returns a bitmap from this bmp data. TRANSPARENT ONLY WORKS WITH 32BIT!
    ''' </summary>
    Public Function GetRenderedImage32() As System.Drawing.Bitmap
        ' Fast 32bpp path: copies ImageData into a 32bpp ARGB bitmap through one locked buffer
        ' instead of per-pixel SetPixel. The fourth byte of each pixel passes through, so alpha is
        ' kept.
        If DIBHeader.BitsPerPixel <> 32 Then Throw New Exception("Optimized rendered image must be 32 bits per pixel. Use GetRenderedImage instead.")
        Dim rwidth As Integer = If(DIBHeader.ImageWidth Mod 4 = 0, DIBHeader.ImageWidth, DIBHeader.ImageWidth + (4 - (DIBHeader.ImageWidth Mod 4)))
        Dim img As New System.Drawing.Bitmap(DIBHeader.ImageWidth, Math.Abs(DIBHeader.ImageHeight), System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        Dim rect As New Rectangle(0, 0, img.Width, img.Height)
        Dim bmData As BitmapData = img.LockBits(rect, ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
        Dim length As Integer = bmData.Stride * bmData.Height

        Dim rgbValues(length - 1) As Byte

        ' The reverse of LoadFromBitmap's row mapping. For positive height, row YPX reads stored
        ' row Height−1−YPX; for negative height, rows are read in order. With width 1 and height
        ' 2, i = 0 reads bytes 4–7. The stride is width×4, which equals a 32bpp BMP row.
        For i As Integer = 0 To length - 4 Step 4
            Dim XPX As Integer = ((i Mod bmData.Stride) \ 4)
            Dim YPX As Integer = i \ bmData.Stride
            Dim BUFPX As Integer = (XPX * 4) + (If(DIBHeader.ImageHeight < 0, YPX, img.Height - YPX - 1) * bmData.Stride)

            ' Pixels missing from a short ImageData keep their zeroed bytes and come out as fully
            ' transparent black.
            If BUFPX >= 0 AndAlso BUFPX + 3 < Me.ImageData.Length Then
                rgbValues(i + 0) = Me.ImageData(BUFPX + 0)
                rgbValues(i + 1) = Me.ImageData(BUFPX + 1)
                rgbValues(i + 2) = Me.ImageData(BUFPX + 2)
                rgbValues(i + 3) = Me.ImageData(BUFPX + 3)
            End If
        Next

        System.Runtime.InteropServices.Marshal.Copy(rgbValues, 0, bmData.Scan0, length)

        img.UnlockBits(bmData)

        Return img
    End Function

    ''' <summary>
    ''' Returns a bitmap from this bmp data.
    ''' </summary>
    ''' <returns>Bitmap bitmap from file</returns>
    Public Function GetRenderedImage() As System.Drawing.Bitmap
        ' General decoder for 1, 4, 8, 16, 24 and 32 bits per pixel, one SetPixel per pixel. It
        ' indexes rows with RowSize, so it needs an instance filled by ReadStream.
        Dim BM As New System.Drawing.Bitmap(DIBHeader.ImageWidth, Math.Abs(DIBHeader.ImageHeight), System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        Dim ErrorText As String = ""

        Dim rwidth As Integer = If(DIBHeader.ImageWidth Mod 4 = 0, DIBHeader.ImageWidth, DIBHeader.ImageWidth + (4 - (DIBHeader.ImageWidth Mod 4)))


        ' iimg counts rows in stored order, and ipx counts pixels within a row. The SetPixel call
        ' at the end maps iimg to a bitmap row.
        For iimg As Integer = 0 To Math.Abs(DIBHeader.ImageHeight) - 1
            For ipx As Integer = 0 To DIBHeader.ImageWidth - 1

                Dim ByteP As Integer                'Byte number in buffer.
                ' px has no initializer, so in VB it keeps the previous iteration's value. A pixel
                ' whose bounds check fails takes the colour last computed.
                Dim px As System.Drawing.Color     'Calculated point.
                Select Case DIBHeader.BitsPerPixel 'Bits per pixel: 1,4,8,16,24,32bpp =========

                    Case 1 'Monochrome
                        'Pixels per byte: P=Floor(8b/bpp)=8
                        ByteP = ((iimg) * RowSize * 8) + (ipx)
                        If ByteP < Me.ImageData.Length Then

                            Dim PaletteIndex As Integer = 0
                            Select Case ByteP Mod 8
                                Case 0 'uses color table
                                    PaletteIndex = (Me.ImageData(ByteP \ 8) And &H80UI) >> 7
                                Case 1
                                    PaletteIndex = (Me.ImageData(ByteP \ 8) And &H40UI) >> 6
                                Case 2
                                    PaletteIndex = (Me.ImageData(ByteP \ 8) And &H20UI) >> 5
                                Case 3
                                    PaletteIndex = (Me.ImageData(ByteP \ 8) And &H10UI) >> 4
                                Case 4
                                    PaletteIndex = (Me.ImageData(ByteP \ 8) And &H8UI) >> 3
                                Case 5
                                    PaletteIndex = (Me.ImageData(ByteP \ 8) And &H4UI) >> 2
                                Case 6
                                    PaletteIndex = (Me.ImageData(ByteP \ 8) And &H2UI) >> 1
                                Case 7
                                    PaletteIndex = (Me.ImageData(ByteP \ 8) And &H1UI) >> 0
                            End Select
                            If PaletteIndex < Me.ColorTable.Length Then
                                ' ORing with Not &HFFFFFF forces the top byte to FF, so palette
                                ' colours are opaque whatever the palette's fourth byte holds.
                                px = System.Drawing.Color.FromArgb(Me.ColorTable(PaletteIndex) Or (Not &HFFFFFF))
                            Else
                                px = System.Drawing.Color.Transparent
                            End If
                        End If
                    Case 2
                        ByteP = ((iimg) * RowSize * 4) + (ipx)

                        If ByteP < Me.ImageData.Length Then
                            Dim PaletteIndex As Integer
                            Select Case ByteP Mod 4
                                Case 0 'uses color table
                                    PaletteIndex = (Me.ImageData(ByteP \ 8) And &H80UI) >> 3
                                Case 1
                                    PaletteIndex = (Me.ImageData(ByteP \ 8) And &H40UI) >> 2
                                Case 2
                                    PaletteIndex = (Me.ImageData(ByteP \ 8) And &H20UI) >> 1
                                Case 3
                                    PaletteIndex = (Me.ImageData(ByteP \ 8) And &H10UI) >> 0
                            End Select
                            If PaletteIndex < Me.ColorTable.Length Then
                                px = System.Drawing.Color.FromArgb(Me.ColorTable(PaletteIndex) Or (Not &HFFFFFF))
                            Else
                                px = System.Drawing.Color.Transparent
                            End If
                        End If

                    Case 4 '1/4 (16) =============================================================
                        ' Here ByteP counts 4-bit nibbles, RowSize×2 per row. An even nibble reads
                        ' the high half of its byte and an odd one the low half. For example, row
                        ' 0, pixel 3 is the low nibble of byte 1.
                        ByteP = ((iimg) * RowSize * 2) + (ipx)
                        If ByteP < Me.ImageData.Length Then
                            Dim PaletteIndex As Integer
                            If (ByteP Mod 2) = 0 Then
                                PaletteIndex = (Me.ImageData(ByteP \ 2) And &HF0UI) >> 4
                            Else
                                PaletteIndex = Me.ImageData(ByteP \ 2) And &HFUI
                            End If
                            If PaletteIndex < Me.ColorTable.Length Then
                                px = System.Drawing.Color.FromArgb(Me.ColorTable(PaletteIndex) Or (Not &HFFFFFF))
                            Else
                                px = System.Drawing.Color.Transparent
                            End If
                        End If

                    Case 8 '8b (256)
                        ' One byte per pixel, and the byte itself is the palette index.
                        ' Out-of-range indexes and short data both give Transparent.
                        ByteP = ((iimg) * RowSize) + (ipx)
                        If ByteP < Me.ImageData.Length AndAlso Me.ImageData(ByteP) < Me.ColorTable.Length Then
                            px = System.Drawing.Color.FromArgb(Me.ColorTable(Me.ImageData(ByteP)) Or (Not &HFFFFFF))
                        Else
                            px = System.Drawing.Color.Transparent
                        End If

                    Case 16 'High/true color 1555 format
                        ' Here ByteP counts 16-bit words, RowSize\2 per row. The bounds check
                        ' compares against the word count of ImageData.
                        ByteP = ((iimg) * (RowSize \ 2)) + (ipx)

                        If (ByteP) < Me.ImageData.Length \ 2 Then
                            ' Little-endian word: bytes 1F 7C give &H7C1F.
                            Dim Index As Integer = ((0 Or Me.ImageData(ByteP * 2 + 1)) << 8) Or (Me.ImageData(ByteP * 2 + 0))
                            Dim DecodeR As UInteger = &H7C00UI 'data in these variables determines the
                            Dim DecodeG As UInteger = &H3E0UI '  number of bits to right-shift a
                            Dim DecodeB As UInteger = &H1FUI 'filter in order to isolate a single
                            Dim DecodeA As UInteger = &H0UI 'channel inside the color word.

                            ' V2 and later headers replace the default 5-5-5 masks with their own.
                            ' Other headers keep the defaults.
                            If TypeOf DIBHeader Is BITMAPV2INFOHEADER Then
                                DecodeR = DirectCast(Me.DIBHeader, BITMAPV2INFOHEADER).ChannelMaskRed
                                DecodeG = DirectCast(Me.DIBHeader, BITMAPV2INFOHEADER).ChannelMaskGreen
                                DecodeB = DirectCast(Me.DIBHeader, BITMAPV2INFOHEADER).ChannelMaskBlue
                            End If

                            If TypeOf DIBHeader Is BITMAPV3INFOHEADER Then
                                DecodeA = DirectCast(Me.DIBHeader, BITMAPV3INFOHEADER).ChannelMaskAlpha
                            End If

                            ' Masks out each channel and shifts it down to bit 0. With the default
                            ' masks, &H7C1F gives R = &H7C00 >> 10 = 31, G = 0 and B = 31.
                            Dim R As UInteger = (Index And DecodeR) >> RightAlignBitCount(DecodeR)
                            Dim G As UInteger = (Index And DecodeG) >> RightAlignBitCount(DecodeG)
                            Dim B As UInteger = (Index And DecodeB) >> RightAlignBitCount(DecodeB)
                            Dim A As UInteger = (Index And DecodeA) >> RightAlignBitCount(DecodeA)

                            ' Scales each channel from its mask width up to 0–255. A 5-bit channel
                            ' uses 2^5 = 32, so 31 becomes (31/32)×256 = 248.
                            R = MatchBounds(R, 2 ^ CountBits(DecodeR), &H100)
                            G = MatchBounds(G, 2 ^ CountBits(DecodeG), &H100)
                            B = MatchBounds(B, 2 ^ CountBits(DecodeB), &H100)
                            A = MatchBounds(A, 2 ^ CountBits(DecodeA), &H100)

                            ' With no alpha mask the scaled alpha is 0, so it is forced to fully
                            ' opaque.
                            If DecodeA = 0 Then A = &HFF

                            px = System.Drawing.Color.FromArgb(A, R, G, B)
                        End If

                    Case 24
                        ' 3 bytes per pixel stored as B, G, R, so bytes 2, 1, 0 are passed as red,
                        ' green, blue. The three-argument FromArgb makes the pixel opaque.
                        ByteP = ((iimg) * RowSize) + ((ipx) * 3)
                        If ByteP + 2 < Me.ImageData.Length Then
                            px = System.Drawing.Color.FromArgb(Me.ImageData(ByteP + 2), Me.ImageData(ByteP + 1), Me.ImageData(ByteP + 0))
                        End If

                    Case 32 '8b/ch
                        ' RowSize/4 is the row length in 4-byte pixels. Bytes B, G, R, A map to
                        ' FromArgb(A, R, G, B); for example, 10 20 30 FF gives alpha FF, red 30,
                        ' green 20, blue 10.
                        ByteP = ((iimg) * (RowSize / 4)) + (ipx)
                        If ByteP < Me.ImageData.Length \ 4 Then
                            px = System.Drawing.Color.FromArgb(Me.ImageData((ByteP * 4) + 3), Me.ImageData((ByteP * 4) + 2), Me.ImageData((ByteP * 4) + 1), Me.ImageData((ByteP * 4) + 0))

                        End If
                End Select
                ' Positive height means bottom-up storage, so stored row iimg goes to bitmap row
                ' ImageHeight−1−iimg; with height 3, row 0 lands on row 2. Negative height keeps
                ' the order.
                BM.SetPixel(ipx, If(DIBHeader.ImageHeight < 0, iimg, DIBHeader.ImageHeight - iimg - 1), px)
            Next

        Next

        If Len(ErrorText) > 0 Then
            MsgBox(ErrorText)
        End If

        Return BM
    End Function

    ''' <summary>
    ''' -1 means use the current header's size; DumpToString passes the size explicitly. Sizes not
    ''' among the constants return "UNKNOWN".
    ''' </summary>
    Public Function GetDIBHeaderName(Optional ByVal HeaderSize As Integer = -1) As String
        If HeaderSize = -1 Then HeaderSize = DIBHeader.HeaderSize
        Select Case HeaderSize
            Case DIB_HS_BITMAPCOREHEADER : Return "BITMAPCOREHEADER"
            Case DIB_HS_BITMAPCOREHEADER2 : Return "BITMAPCOREHEADER2"
            Case DIB_HS_BITMAPINFOHEADER : Return "BITMAPINFOHEADER"
            Case DIB_HS_BITMAPV2INFOHEADER : Return "BITMAPV2INFOHEADER"
            Case DIB_HS_BITMAPV3INFOHEADER : Return "BITMAPV3INFOHEADER"
            Case DIB_HS_BITMAPV4HEADER : Return "BITMAPV4HEADER"
            Case DIB_HS_BITMAPV5HEADER : Return "BITMAPV5HEADER"
            Case Else : Return "UNKNOWN"
        End Select
    End Function
#End Region

End Class
