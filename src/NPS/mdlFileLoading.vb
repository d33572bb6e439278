' Loads images from files, resource and object-store keys, data URLs, the clipboard and HTTP or
' file URLs, and saves them in several formats. LoadFromFile turns every source into an in-memory
' stream and hands it to LoadFromStream. LoadFromStream detects the format from the leading bytes
' with GetFormatFromStream, picks a decoder, and records the format, decoder and color mode in an
' NPSImageInfo. SaveImageToFile branches on NPSImageInfo.Format, and FixPNG re-encodes PNG output
' without its gamma chunk. The remaining functions map between format enums, extension strings,
' GDI+ ImageFormat objects and dialog filter strings.
Imports System.IO
Imports System.IO.Path
Imports System.Net
Imports System.Web
Imports Microsoft
Imports Microsoft.Web


Public Module mdlFileLoading

    ''' <summary>
    ''' Format codes. GetFormatFromStream stores each code in the first byte of a signature row with
    ''' CByte, so every value must fit in a byte. Unknown means detection found no match, while
    ''' Invalid is what ImageFormatFromString returns for text it does not recognise.
    ''' </summary>
    Public Enum NPSImageFormat As Integer
        Unknown = 0
        BMP = 1
        JPG = 2
        GIF = 3
        PNG = 4
        TIF = 5
        ICO = 6
        ObsidianBrush = 7
        BitmapRaw = 8
        NPSDocument = 9
        ObsidianBitmapRaw = &H81
        Invalid = &HFF
    End Enum

    ''' <summary>
    ''' Records which decoder produced a loaded bitmap; LoadFromStream sets it in
    ''' NPSImageInfo.Loader alongside the detected format.
    ''' </summary>
    Public Enum NPSImageLoader As Integer
        None = 0
        ''' <summary>
        ''' Loaded with Image.FromStream
        ''' </summary>
        NETFramework = 1
        BMPLoader = 2
        ObsidianBrushLoader = 3
        NPSDocumentLoader = 4
        ''' <summary>
        ''' Loaded with NPSRawBitmapLoader
        ''' </summary>
        NPSRawBitmapLoader = 5
        ''' <summary>
        ''' Loaded with System.Windows.Media.Imaging.GifBitmapDecoder (PresentationCore.dll)
        ''' </summary>
        GifBitmapDecoder = 6
        ''' <summary>
        ''' Loaded with NPSPNGLoader
        ''' </summary>
        NPSPNGLoader = 7
        IconLoader = 8
    End Enum


    ''' <summary>
    ''' True for the formats that can hold more than one frame or layer: GIF, TIF, ICO, brushes and
    ''' NPS documents.
    ''' </summary>
    Public Function FormatSupportsMultiLayer(ByVal Format As NPSImageFormat) As Boolean
        Select Case Format
            Case NPSImageFormat.GIF, NPSImageFormat.TIF, NPSImageFormat.ICO,
                 NPSImageFormat.ObsidianBrush, NPSImageFormat.NPSDocument
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Every format other than JPG and GIF counts as supporting alpha, and that includes Unknown
    ''' and Invalid.
    ''' </summary>
    Public Function FormatSupportsAlphaChannel(ByVal Format As NPSImageFormat) As Boolean
        Select Case Format
            Case NPSImageFormat.JPG, NPSImageFormat.GIF
                Return False
            Case Else
                Return True
        End Select
    End Function

    ''' <summary>
    ''' Unlike FormatSupportsAlphaChannel, GIF counts here, so GIF is treated as having on/off
    ''' transparency without graded alpha.
    ''' </summary>
    Public Function FormatSupportsTransparency(ByVal Format As NPSImageFormat) As Boolean
        Select Case Format
            Case NPSImageFormat.JPG
                Return False
            Case Else
                Return True
        End Select
    End Function

    Public Function FormatSupportsNativeGrayscale(ByVal Format As NPSImageFormat) As Boolean
        Select Case Format
            Case NPSImageFormat.PNG, NPSImageFormat.TIF
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' GIF is the only format that is stored with a palette.
    ''' </summary>
    Public Function FormatRequiresIndexedColor(ByVal Format As NPSImageFormat) As Boolean
        Select Case Format
            Case NPSImageFormat.GIF
                Return True
            Case Else
                Return False
        End Select
    End Function


    ''' <summary>
    ''' Returns True if the specified palette contains multiple transparent colors
    ''' </summary>
    Public Function PaletteContainsMultipleTransparentColors(ByVal Palette As List(Of Color)) As Boolean
        ' Counts palette entries whose alpha is below 255 and returns as soon as a second one is
        ' found. For example, alphas {255, 0, 128} return True at the third entry, and an empty
        ' palette returns False.
        Dim NumTransparent As Integer = 0
        For Each c As Color In Palette
            If c.A < 255 Then
                NumTransparent += 1
            End If
            If NumTransparent > 1 Then
                Return True
            End If
        Next

        Return False

    End Function

    Public Function DocumentContainsPaletteWithMultipleTransparentColors(ByVal doc As NPSDocument) As Boolean

        ' In global color mode only layer 0's palette is checked, so at least one layer must
        ' exist. Otherwise every indexed layer is checked, and the first layer with two or more
        ' transparent entries ends the scan.
        If doc.GlobalColorMode Then
            If doc.Layers(0).ColorMode = NPSLayerColorMode.Indexed Then
                Return PaletteContainsMultipleTransparentColors(doc.Layers(0).Palette)
            Else
                Return False
            End If
        Else
            For Each l As NPSLayer In doc.Layers
                If l.ColorMode = NPSLayerColorMode.Indexed Then
                    If PaletteContainsMultipleTransparentColors(l.Palette) Then
                        Return True
                    End If
                End If
            Next
            Return False
        End If

    End Function

    ''' <summary>
    ''' Each entry is "description|pattern" in the form a file dialog filter expects. The NPSD entry
    ''' appears only while the Layers/Enabled setting is true, which is also its default.
    ''' </summary>
    Public Function NPSImageFormatDescriptions() As String()

        Dim ls As New List(Of String)
        ls.Add("Bitmap (*.bmp)|*.bmp")
        ls.Add("Joint Photo Experts Group format (*.jpg;*.jpeg)|*.jpg;*.jpeg")
        ls.Add("Graphics Interchange Format (*.gif)|*.gif")
        ls.Add("Portable Network Graphics (*.png)|*.png")
        ls.Add("Tagged Image File Format (*.tif;*.tiff)|*.tif;*.tiff")
        ls.Add("Windows icon (*.ico)|*.ico")
        ls.Add("NPS Brush (*.bru)|*.bru")
        ls.Add("Raw Bitmap Object (*.bitmap)|*.bitmap")

        If NPSSettings.ReadSettingBool("Layers", "Enabled", True) Then
            ls.Add("NPS Image Editor Document (multi layer) (*.npsd)|*.npsd")
        End If

        Return ls.ToArray()
    End Function

    Public Function GetSupportedFormatString() As String
        Return "NPSD, BRU, BITMAP, BMP, JPG, GIF, PNG, TIFF, or ICO"
    End Function

    Public Function LoadFromFile(ByVal filename As String) As Bitmap
        Dim imginfo = New NPSImageInfo
        Return LoadFromFile(filename, imginfo)
    End Function

    ''' <summary>
    ''' Checks filename for one of these source schemes in order and reads the matching source fully
    ''' into a stream, then decodes it through LoadFromStream. OpenReadOnly is set per source: local
    ''' files follow their read-only attribute, object-store images are writable, and every other
    ''' source is read-only. ImageInfo is replaced with a new instance even when the caller passes
    ''' one in.
    ''' </summary>
    Public Function LoadFromFile(ByVal filename As String,
                                 ByRef ImageInfo As NPSImageInfo,
                                 Optional ByRef OpenReadOnly As Boolean = False,
                                 Optional ByRef OpenAsNew As Boolean = True) As Bitmap

        ImageInfo = New NPSImageInfo
        Dim ms As Stream = Nothing

        ' The prefix is nine characters, and the rest is the resource name. The resource bitmap is
        ' re-encoded as PNG, so format detection later reports PNG.
        If filename.Length >= 9 AndAlso filename.Substring(0, 9).ToLower = "npsres://" Then
            Dim resID = filename.Substring(9)
            ms = New MemoryStream()
            CType(My.Resources.ResourceManager.GetObject(resID), Bitmap).Save(ms, Imaging.ImageFormat.Png)
            ms.Seek(0, SeekOrigin.Begin)
            OpenReadOnly = True
        ElseIf filename.Length >= 9 AndAlso filename.Substring(0, 9).ToLower = "npsobj://" Then
            Dim ObjectID = filename.Substring(9)
            ' An unknown object-store key is reported as FileNotFoundException, so callers can
            ' treat it like a missing file.
            If Not mdlObjectStore.ObjectStore.ContainsKey(ObjectID) Then
                Throw New FileNotFoundException("The key """ & ObjectID & """ was not found in the object store")
            End If
            ms = New MemoryStream()
            CType(mdlObjectStore.ObjectStore(ObjectID), Bitmap).Save(ms, Imaging.ImageFormat.Png)
            ms.Seek(0, SeekOrigin.Begin)
            OpenReadOnly = False
        ElseIf filename.Length >= 5 AndAlso filename.Substring(0, 5).ToLower = "data:" Then
            ' Read as Base64 encoded data instead
            Dim StartIndex = filename.IndexOf(",") + 1
            ' Everything after the first comma is decoded as Base64. For
            ' "data:image/png;base64,iVBO..." that is the text after "base64,". With no comma,
            ' IndexOf returns -1, StartIndex is 0, and the whole string is decoded.
            ms = New MemoryStream(Convert.FromBase64String(filename.Substring(StartIndex)))
            OpenReadOnly = True
        ElseIf filename.ToLower = "clipboard" Then
            ' The clipboard image is re-encoded as PNG before detection.
            Dim bmp = NPSClipboard.GetImage()
            ms = New MemoryStream()
            bmp.Save(ms, Imaging.ImageFormat.Png)
            ms.Seek(0, SeekOrigin.Begin)
            OpenReadOnly = True
        ElseIf (filename.Length >= 5 AndAlso filename.Substring(0, 5).ToLower = "http:") Or
               (filename.Length >= 6 AndAlso filename.Substring(0, 6).ToLower = "https:") Then
            ' The response is copied in chunks into a MemoryStream until Read returns 0. This way
            ' the network stream can be closed before decoding, and the buffered data can be
            ' seeked.
            Using wc As New WebClient
            Using client_stream = wc.OpenRead(filename)
            Dim b(1024) As Byte
            Dim nb As Integer

            ms = New MemoryStream

            Do
                nb = client_stream.Read(b, 0, b.Length)
                ms.Write(b, 0, nb)
            Loop Until nb = 0
            End Using
            End Using

            ms.Seek(0, SeekOrigin.Begin)
            OpenReadOnly = True

        ElseIf filename.Length >= 5 AndAlso filename.Substring(0, 5).ToLower = "file:" Then
            Dim Path As String = filename.Substring(7)
            Path = HttpUtility.UrlDecode(Path)
            If Path.StartsWith("/") Then Path = Path.Substring(1)
            ms = New MemoryStream(File.ReadAllBytes(Path))
            OpenReadOnly = True
        Else
            ' Any other text is taken as a local path. The bytes are read into memory, so the file
            ' is not held open while the bitmap is in use.
            Dim fi As New FileInfo(filename)
            ms = New MemoryStream(File.ReadAllBytes(filename))
            OpenReadOnly = fi.IsReadOnly
        End If

        Return LoadFromStream(ms, ImageInfo)

    End Function

    Public Function LoadFromStream(
        ByVal ms As MemoryStream,
        ByRef ImageInfo As NPSImageInfo) As Bitmap

        Dim bm As Bitmap
        ' Detection reads up to nine bytes from the current position, so the stream is rewound
        ' right after it. The decoders below all expect to start at offset 0.
        ImageInfo.Format = GetFormatFromStream(ms)


        ms.Seek(0, SeekOrigin.Begin)

        Select Case ImageInfo.Format
            Case NPSImageFormat.BMP
                ' BMP is dispatched by bits per pixel. 32-bit files go through BMPFile so their
                ' alpha channel is rendered, and 16-bit files are tagged HighColor. All other
                ' depths use GDI+.
                Dim ColorDepth As Integer = GetBMPColorDepth(ms)

                If ColorDepth = 32 Then
                    Dim bmpfile As New BMPFile(ms)
                    bm = bmpfile.GetRenderedImage32
                    ImageInfo.Loader = NPSImageLoader.BMPLoader

                ElseIf ColorDepth = 16 Then
                    bm = CType(Image.FromStream(ms), Bitmap)
                    ImageInfo.ColorMode = ImageColorMode.HighColor
                    ImageInfo.Loader = NPSImageLoader.NETFramework

                Else

                    bm = CType(Image.FromStream(ms), Bitmap)
                    ImageInfo.Loader = NPSImageLoader.NETFramework
                End If


            Case NPSImageFormat.BitmapRaw
                Dim fb As New FastBitmap(ms)
                bm = fb.ImageData
                ImageInfo.Loader = NPSImageLoader.NPSRawBitmapLoader
            Case NPSImageFormat.NPSDocument
                ' NPSD documents must be opened through a separate loading path, so this one
                ' refuses them.
                Throw New NPSImageFormatException("Wrong method of loading NPSD")
            Case NPSImageFormat.ObsidianBitmapRaw
                Throw New NPSImageFormatException(
                    "This version of NPS does not support loading Obsidian raw bitmap. Use NPS 3.x to open this file and save it in a portable format like PNG or NPSD.")
            Case NPSImageFormat.PNG

                ' While FileFormat.PNG.LoadAlphaPalette is on (its default), the per-entry palette
                ' alpha in the tRNS chunk is read here and returned in ImageInfo.OverridePalette,
                ' instead of leaving it to GDI+.
                If NPSExtensionsConfig.GetBoolean("FileFormat.PNG.LoadAlphaPalette", True) Then

                    ' PNG chunks begin after the 8-byte signature. Each chunk is a 4-byte
                    ' big-endian length, a 4-byte type, the data, and a 4-byte CRC, so the next
                    ' chunk starts 12 + len bytes later.
                    ms.Position = 8

                    ' Support for transparent indexed pixels in image file formats

                    ' Scan for the tRNS chunk in the palette
                    Dim pos As Integer = 8
                    Dim bits = New Byte(3) {}
                    Dim len As Integer = 0, chk As String = ""

                    Dim validPalette(255) As Byte
                    Dim validPaletteEntries As Integer = 0

                    Do Until pos >= ms.Length - 12
                        ms.Seek(pos, SeekOrigin.Begin)
                        ms.Read(bits, 0, 4)
                        ' The length is big-endian, so its bytes are reversed on little-endian
                        ' machines before BitConverter reads them. For example, bytes 00 00 00 0D
                        ' become 13.
                        If BitConverter.IsLittleEndian Then
                            Array.Reverse(bits)
                        End If
                        len = BitConverter.ToInt32(bits, 0)
                        ' A negative length, or one running past the end of the stream, stops the
                        ' scan instead of seeking out of range.
                        If len < 0 OrElse len > ms.Length - 12 - pos Then
                            Exit Do
                        End If
                        ms.Seek(pos + 4, SeekOrigin.Begin)
                        Dim bits_chk(3) As Byte
                        ms.Read(bits_chk, 0, 4)
                        chk = System.Text.Encoding.ASCII.GetString(bits_chk, 0, 4)

                        If chk = "tRNS" Then
                            ' At most 256 alpha values are kept, one per palette index, because
                            ' validPalette has 256 slots.
                            validPaletteEntries = Math.Min(256, len)
                            For n = 0 To validPaletteEntries - 1
                                ms.Seek(pos + 8 + n, SeekOrigin.Begin)
                                validPalette(n) = CByte(ms.ReadByte)
                            Next

                            ' Hide the PNG palette transparency info from the .NET framework
                            ms.Seek(pos + 4, SeekOrigin.Begin)
                            ' The chunk type is overwritten in place with an unrecognised name.
                            ' GDI+ then skips the chunk as unknown, and the alpha values are
                            ' applied only through OverridePalette.
                            WriteBytes(ms, System.Text.Encoding.ASCII.GetBytes("AAAA"))

                        End If

                        pos += 12 + len
                    Loop
                    ' The stream is rewound so that GDI+ decodes from the signature, which now
                    ' carries the renamed chunk.
                    ms.Position = 0

                    bm = CType(Image.FromStream(ms), Bitmap)
                    ImageInfo.Loader = NPSImageLoader.NPSPNGLoader


                    If bm Is Nothing Then
                        Throw New NPSImageFormatException(
                                    "The specified file cannot be loaded. Either it is in an" _
                                    & " unsupported format, or it is corrupt.")
                    End If

                    ' Palette entries below validPaletteEntries get their tRNS alpha with the
                    ' decoded RGB kept, and the rest are copied unchanged. For example, with 2
                    ' alpha bytes {0, 128} and a 4-color palette, entries 0 and 1 get alpha 0 and
                    ' 128, and entries 2 and 3 keep their own alpha.
                    If validPaletteEntries > 0 AndAlso bm.Palette IsNot Nothing Then
                        ImageInfo.OverridePalette = New List(Of Color)(bm.Palette.Entries.Length)

                        For i = 0 To bm.Palette.Entries.Length - 1
                            Try
                                If i < validPaletteEntries Then
                                    ' Replace the palette transparency info with the values from the
                                    ' tRNS chunk
                                    ImageInfo.OverridePalette.Add(
                                        Color.FromArgb(
                                            validPalette(i), bm.Palette.Entries(i)))
                                Else
                                    ' Just use the current unmodified pallete entry
                                    ImageInfo.OverridePalette.Add(bm.Palette.Entries(i))
                                End If
                            Catch ex As Exception
                                Debugger.Break()
                            End Try
                        Next
                    End If

                Else

                    bm = CType(Image.FromStream(ms), Bitmap)
                    ImageInfo.Loader = NPSImageLoader.NETFramework

                    If bm Is Nothing Then
                        Throw New NPSImageFormatException(
                            "The specified file cannot be loaded. Either it is in an" _
                            & " unsupported format, or it is corrupt.")
                    End If

                End If
            ' Unknown is the result when no signature matched, and it is rejected here. GIF, JPG,
            ' TIF and ICO fall through to Case Else.
            Case NPSImageFormat.Unknown
                Throw New NPSImageFormatException("NPS does not support opening files in this format.")
            Case Else

                bm = CType(Image.FromStream(ms), Bitmap)
                ImageInfo.Loader = NPSImageLoader.NETFramework

                If bm Is Nothing Then
                    Throw New NPSImageFormatException(
                        "The specified file cannot be loaded. Either it is in an" _
                        & " unsupported format, or it is corrupt.")
                End If

        End Select

        ' Any decoded bitmap is checked for an embedded brush header, whatever its detected
        ' format. A match overrides the format and loader with the brush values. Every other load
        ' keeps an empty BrushInfoHeader.
        ImageInfo.BrushInfoHeader = New BrushInfoHeader
        If IsObsidianBrush(bm) Then
            ImageInfo.Format = NPSImageFormat.ObsidianBrush
            ImageInfo.Loader = NPSImageLoader.ObsidianBrushLoader
            ImageInfo.BrushInfoHeader = ReadBrushHeader(bm)

            ' 20250108 - Slim down obsidian brushes
            If ImageInfo.BrushInfoHeader.AnimationMode = NPSBrushAnimationMode.None Then
                ' Brushes that are not animated have their bitmap replaced by
                ' GetObsidianBrushImage's result.
                bm = GetObsidianBrushImage(bm, -1)
            End If

            If ImageInfo.BrushInfoHeader.ColorMode = NPSBrushColorMode.Monochrome Then
                ImageInfo.ColorMode = ImageColorMode.Grayscale
            End If

        End If


        ' Any indexed pixel format sets the color mode to Indexed, overriding a Grayscale set for
        ' a monochrome brush just above.
        If (bm.PixelFormat And Imaging.PixelFormat.Indexed) <> 0 Then
            ImageInfo.ColorMode = ImageColorMode.Indexed
        End If

        Return bm

    End Function

    ''' <summary>
    ''' Convenience overload that builds an NPSImageInfo for the format (its other fields take the
    ''' constructor defaults) and carries NoGamma.
    ''' </summary>
    Public Sub SaveImageToFile(
        ByVal img As Bitmap,
        ByVal filename As String,
        ByVal Format As NPSImageFormat,
        Optional ByVal NoGamma As Boolean = False)
        Dim imginfo = New NPSImageInfo(Format)
        imginfo.NoGamma = NoGamma
        SaveImageToFile(img, filename, imginfo)
    End Sub

    ''' <summary>
    ''' Writes img to filename in ImageInfo.Format. ForceContainsTransparency only affects BMP,
    ''' where it selects the alpha-preserving writer without scanning the pixels.
    ''' </summary>
    Public Sub SaveImageToFile(
        ByVal img As Bitmap,
        ByVal filename As String,
        ByVal ImageInfo As NPSImageInfo,
        Optional ByVal ForceContainsTransparency As Boolean = False)

        Dim Format = ImageInfo.Format
        ' A layer's buffer is premultiplied on Mono (FastBitmap) and libgdiplus's encoders write its
        ' bytes as straight ones: they get a straight copy. The raw format keeps the buffer's bytes.
        If Format <> NPSImageFormat.BitmapRaw AndAlso img.PixelFormat = Imaging.PixelFormat.Format32bppPArgb Then img = New Bitmap(img)

        Select Case Format
            Case NPSImageFormat.NPSDocument
                Throw New NotImplementedException("Not yet implement NPSD format")
            Case NPSImageFormat.BitmapRaw

                ' The raw format is written with FastBitmap's own serializer, and
                ' GetFormatFromStream recognises it by its signature row.
                Using fs As New FileStream(filename, FileMode.Create)
                    Using fb As New FastBitmap(img)
                        fb.Serialize(fs)
                    End Using
                End Using
            Case NPSImageFormat.ObsidianBrush
                ' The brush header is written into the image first. The result is then saved as
                ' PNG through FixPNG, so brush files carry no gamma chunk.
                img = CType(WriteBrushHeader(img, ImageInfo.BrushInfoHeader), Bitmap)
                Dim ms = FixPNG(img)
                Using fs As New FileStream(filename, FileMode.Create, FileAccess.Write)
                    ms.Position = 0
                    ms.CopyTo(fs)
                    fs.Flush()
                End Using
            Case NPSImageFormat.BMP
                ' Images with transparency go to BMPFile so their alpha is kept. Opaque images use
                ' GDI+'s BMP encoder.
                If ForceContainsTransparency OrElse ContainsTransparency(img) Then
                    Dim bmpfile As New BMPFile(img)
                    bmpfile.WriteFile(filename)
                Else
                    SaveDotNetImage(img, filename, ImageInfo.Format)
                End If

            Case NPSImageFormat.PNG

                ' FileFormat.PNG.SaveGama defaults to False, so PNGs normally go through FixPNG.
                ' GDI+ writes the file directly only when that setting is on and NoGamma is off.
                If NPSExtensionsConfig.GetBoolean("FileFormat.PNG.SaveGama", False) = False OrElse
                   ImageInfo.NoGamma Then

                    Dim ms = FixPNG(img)

                    Using fs As New FileStream(filename, FileMode.Create, FileAccess.Write)
                        ms.Position = 0
                        ms.CopyTo(fs)
                        fs.Flush()
                    End Using

                Else
                    SaveDotNetImage(img, filename, ImageInfo.Format)
                End If


            Case NPSImageFormat.GIF
                ' An image that is already indexed keeps its own palette and is written as a
                ' single GIF frame, without quantization.
                If (img.PixelFormat And Imaging.PixelFormat.Indexed) <> 0 Then
                    ' Native palette handling: one frame with the image's own palette through the
                    ' GIF encoder the animated save uses (Mono's own GIF writer drops the
                    ' transparent palette entry).
                    Using fs As New FileStream(filename, FileMode.Create, FileAccess.Write)
                        Dim g As New KGySoft.Drawing.Imaging.GifEncoder(fs, img.Size)
                        g.AddImage(ExternalFileWrappers.GetReadableBitmapData(img))
                    End Using
                    Return
                End If

                ' When AttemptTruecolorGif is set, ExternalFileWrappers handles the whole save.
                If ImageInfo.AttemptTruecolorGif Then
                    ExternalFileWrappers.SaveTrueColorGIF(img, filename)
                    Return
                End If

                ' Attempt to cram thousands of different colors into the
                ' web-safe palette. Only emergency exceptions.
                Dim palette = PaletteUtils.GenerateFixedPaletteWebSafe()
                Dim quantizer As New PaletteQuantizer(palette)
                Dim iLookup = GenerateInverseLookupIndex(palette)
                Dim idx_img = ToIndexedInternal(New FastBitmap(img), quantizer, iLookup, False, False)

                img = ToNativeIndexed(idx_img, palette, False)
                SaveDotNetImage(img, filename, ImageInfo.Format)

            Case Else
                SaveDotNetImage(img, filename, ImageInfo.Format)
        End Select

    End Sub

    ''' <summary>
    ''' Relies on ToNETImageFormat, which returns Nothing for ICO and for every NPS-specific format,
    ''' so it is only meaningful for BMP, JPG, GIF, PNG and TIF.
    ''' </summary>
    Public Sub SaveDotNetImage(ByVal img As Bitmap, ByVal filename As String, ByVal format As NPSImageFormat)
        img.Save(filename, mdlFileLoading.ToNETImageFormat(format))

    End Sub

    ''' <summary>
    ''' Image.FromStream needs its stream for as long as the bitmap lives, so the whole file is read
    ''' into a MemoryStream and no file handle stays open.
    ''' </summary>
    Public Function BitmapFromFile(ByVal FileName As String) As Bitmap

        Dim fi As New FileInfo(FileName)
        Dim ms = New MemoryStream(File.ReadAllBytes(FileName))
        Return CType(Image.FromStream(ms), Bitmap)
    End Function


    ''' <summary>
    ''' Any failure to open or read the file is reported as Unknown. The stream is closed in Finally
    ''' on both the success and the failure path.
    ''' </summary>
    Public Function GetFormatFromFile(ByVal filename As String) As NPSImageFormat
        Dim fs As FileStream = Nothing
        Try
            fs = New FileStream(filename, FileMode.Open, FileAccess.Read)
            Return GetFormatFromStream(fs)
        Catch ex As Exception
            Return NPSImageFormat.Unknown
        Finally
            If fs IsNot Nothing Then fs.Close()
        End Try
    End Function


    ''' <summary>
    ''' Compares the first bytes of the stream against each signature row. In each row, byte 0 is
    ''' the format code and the rest is the signature. Rows are not exited on a match, so when
    ''' several rows match, the last one wins, and no match leaves Unknown. The stream's Position is
    ''' used as the index into rs, so the caller must pass a stream positioned at its start.
    ''' </summary>
    Public Function GetFormatFromStream(ByVal bs As Stream) As NPSImageFormat
        Dim HeaderLen As Integer = 9 ' Must be greater than or equal to the longest header
        Dim formats()() As Byte = { _
            New Byte() {CByte(NPSImageFormat.BMP), 66, 77},
            New Byte() {CByte(NPSImageFormat.JPG), &HFF, &HD8},
            New Byte() {CByte(NPSImageFormat.GIF), 71, 73, 70, 56, 55, 97},
            New Byte() {CByte(NPSImageFormat.GIF), 71, 73, 70, 56, 57, 97},
            New Byte() {CByte(NPSImageFormat.PNG), &H89, 80, 78, 71, &HD, &HA, &H1A, &HA},
            New Byte() {CByte(NPSImageFormat.TIF), 73, 73, 42},
            New Byte() {CByte(NPSImageFormat.TIF), 77, 77, 42},
            New Byte() {CByte(NPSImageFormat.BitmapRaw), 78, 80, 83, 82, 65, 87, 32, 48, 50},
            New Byte() {CByte(NPSImageFormat.ObsidianBitmapRaw), 0, 1, 0, 0, 0, 255, 255, 255},
            New Byte() {CByte(NPSImageFormat.NPSDocument), &H50, &H4B, 3, 4},
            New Byte() {CByte(NPSImageFormat.ICO), 0, 0, 1, 0}
        }
        Dim matched As NPSImageFormat = NPSImageFormat.Unknown
        Dim rs(HeaderLen) As Byte, matchlen As Integer

        ' Reads at most HeaderLen bytes and stops early on short streams. Unread slots of rs stay
        ' 0, so a 2-byte file can only match rows whose remaining bytes are 0.
        Do While bs.Position < HeaderLen AndAlso bs.Position < bs.Length
            rs(bs.Position) = CByte(bs.ReadByte())
        Loop

        For i As Integer = 0 To formats.GetLength(0) - 1
            For k As Integer = 1 To formats(i).Length - 1
                ' Signature byte k is compared with stream byte k - 1, because slot 0 of each row
                ' holds the format code.
                If formats(i)(k) <> rs(k - 1) Then GoTo NextFormat
            Next
            matched = CType(formats(i)(0), NPSImageFormat)
NextFormat:
        Next

        DebMsg("Detected file format is " & matched, NPSDebugMessageType.PlainText)

        Return matched
    End Function

    ''' <summary>
    ''' Returns the BMP bits-per-pixel value, such as 1, 4, 8, 16, 24 or 32. The BinaryReader is
    ''' never disposed, because disposing it would close the stream that LoadFromStream still
    ''' decodes afterwards.
    ''' </summary>
    Public Function GetBMPColorDepth(ByVal bs As Stream) As Integer
        Dim br As New BinaryReader(bs)
        bs.Seek(0, SeekOrigin.Begin)
        If bs.ReadByte <> 66 AndAlso bs.ReadByte <> 77 Then Throw New Exception("This is not a valid BMP file")

        ' BMP stores the bits-per-pixel field as a little-endian UInt16 at offset 28, after the
        ' 14-byte file header and 14 bytes of the info header; in the 12-byte core header it sits
        ' at offset 24. BinaryReader reads little-endian.
        bs.Seek(14, SeekOrigin.Begin)
        bs.Seek(If(br.ReadUInt32 = BMPFile.DIB_HS_BITMAPCOREHEADER, 24, 28), SeekOrigin.Begin)
        Return br.ReadUInt16

    End Function

    ''' <summary>
    ''' Gets a formatted ImageFormatFilterString for use with the dialog boxes. You must append 
    ''' .ext to the end of this for save dialogs. (i.e. &amp;".png")
    ''' </summary>
    ''' <param name="IncludeAll">Whether to include "All Supported files" and "All Files"</param>
    Public Function GetImageFormatFilterString(Optional ByVal IncludeAll As Boolean = False) As String
        ' If building the filter throws, the function returns whatever flt held last, which starts
        ' as a plain "All Files (*.*)" label.
        Dim flt As String = "All Files (*.*)"
        Try

            flt = Microsoft.VisualBasic.Strings.Join(NPSImageFormatDescriptions(), "|")
            If IncludeAll Then
                Dim num As Integer = 0
                Dim bname As String
                Dim short_exts As String = ""
                Dim all_exts As String = ""
                For i As Integer = 0 To NPSImageFormatDescriptions().Length - 1
                    ' Each description's pattern part, taken with LastFromEnd on "|", is added to
                    ' the full extension list. Only the first five go into the short list shown in
                    ' the label, which gets ";..." when there are more. With layers enabled there
                    ' are nine descriptions, so the label lists five patterns followed by "...".
                    bname = LastFromEnd(NPSImageFormatDescriptions()(i), "|")
                    If num < 5 Then
                        short_exts &= bname & ";"
                    End If
                    num += 1
                    all_exts &= bname & ";"
                Next

                ' Mid drops the trailing ";" left by the loop. With no descriptions the length
                ' would be 0 and Mid would fail, leaving the Catch to return the plain list.
                short_exts = Mid(short_exts, 1, short_exts.Length - 1)
                If num > 5 Then short_exts &= ";..."
                all_exts = Mid(all_exts, 1, all_exts.Length - 1)
                flt = "All Supported Files (" & short_exts & ")|" & all_exts & "|" & flt
                flt &= "|All Files (*.*)|*.*"
            End If
        Catch ex As Exception

        End Try

        Return flt
    End Function

    Public Function ImageFormatFromString(ByVal Text As String) As NPSImageFormat


        ' Matching ignores case, and several aliases map to the same format (jpg/jpeg, tif/tiff,
        ' bitmap/bitmapraw, bru/obsidianbrush). Anything else returns Invalid, not Unknown.
        Select Case LCase(Text)
            Case "bmp"
                Return NPSImageFormat.BMP
            Case "jpg", "jpeg"
                Return NPSImageFormat.JPG
            Case "gif"
                Return NPSImageFormat.GIF
            Case "png"
                Return NPSImageFormat.PNG
            Case "tif", "tiff"
                Return NPSImageFormat.TIF
            Case "bitmap", "bitmapraw"
                Return NPSImageFormat.BitmapRaw
            Case "npsd"
                Return NPSImageFormat.NPSDocument
            Case "bru", "obsidianbrush"
                Return NPSImageFormat.ObsidianBrush
            Case "ico"
                Return NPSImageFormat.ICO

            Case Else
                Return NPSImageFormat.Invalid
        End Select

    End Function


    ''' <summary>
    ''' The listed formats get their file extensions. All others use the lowercased enum name, so
    ''' JPG gives "jpg", TIF gives "tif" and Unknown gives "unknown". Every string returned for BMP,
    ''' JPG, GIF, PNG, TIF, ICO, BitmapRaw, NPSDocument and ObsidianBrush maps back through
    ''' ImageFormatFromString.
    ''' </summary>
    Public Function ImageFormatToString(ByVal format As NPSImageFormat) As String
        Select Case format

            Case NPSImageFormat.NPSDocument
                Return "npsd"
            Case NPSImageFormat.BitmapRaw
                Return "bitmap"
            Case NPSImageFormat.ObsidianBrush
                Return "bru"
            Case NPSImageFormat.ICO
                Return "ico"
            Case Else
                Return format.ToString().ToLower()
        End Select
    End Function

    Public Function ToNETImageFormat(ByVal NPSFmt As NPSImageFormat) As Imaging.ImageFormat
        Select Case NPSFmt
            Case NPSImageFormat.BMP
                Return Imaging.ImageFormat.Bmp
            Case NPSImageFormat.JPG
                Return Imaging.ImageFormat.Jpeg
            Case NPSImageFormat.GIF
                Return Imaging.ImageFormat.Gif
            Case NPSImageFormat.PNG
                Return Imaging.ImageFormat.Png
            Case NPSImageFormat.TIF
                Return Imaging.ImageFormat.Tiff

            ' ICO has no counterpart here, and neither do brush, raw, document or unknown formats,
            ' so callers get Nothing for all of them.
            Case NPSImageFormat.ICO
                Return Nothing

            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Returns supported NPSImageFormat from .NET System.Drawing.Imaging.ImageFormat
    ''' Only works with supported file formats.
    ''' </summary>
    Public Function ToNPSImageFormat(ByVal ImgFormat As Imaging.ImageFormat) As NPSImageFormat
        ' A format matching none of the branches reaches the end of the function and returns the
        ' enum default, 0, which is Unknown.
        If ImgFormat.Equals(Imaging.ImageFormat.Bmp) Then
            Return NPSImageFormat.BMP
        ElseIf ImgFormat.Equals(Imaging.ImageFormat.Jpeg) Then
            Return NPSImageFormat.JPG
        ElseIf ImgFormat.Equals(Imaging.ImageFormat.Gif) Then
            Return NPSImageFormat.GIF
        ElseIf ImgFormat.Equals(Imaging.ImageFormat.Png) Then
            Return NPSImageFormat.PNG
        ElseIf ImgFormat.Equals(Imaging.ImageFormat.Tiff) Then
            Return NPSImageFormat.TIF

        ElseIf ImgFormat.Equals(Imaging.ImageFormat.Icon) Then
            Return NPSImageFormat.ICO
        End If
    End Function

    ''' <summary>
    ''' The checks are independent, so at most one can match. An unmatched format gives an empty
    ''' string.
    ''' </summary>
    Public Function StringFromNETImageFormat(ByVal ImgFormat As Imaging.ImageFormat) As String
        Dim Fmt As String = ""
        If ImgFormat.Equals(Imaging.ImageFormat.Bmp) Then
            Fmt = "BMP"
        End If

        If ImgFormat.Equals(Imaging.ImageFormat.Jpeg) Then
            Fmt = "JPG"
        End If

        If ImgFormat.Equals(Imaging.ImageFormat.Gif) Then
            Fmt = "GIF"
        End If

        If ImgFormat.Equals(Imaging.ImageFormat.Png) Then
            Fmt = "PNG"
        End If

        If ImgFormat.Equals(Imaging.ImageFormat.Tiff) Then
            Fmt = "TIF"
        End If

        If ImgFormat.Equals(Imaging.ImageFormat.Icon) Then
            Fmt = "ICO"
        End If

        Return Fmt
    End Function

    Public Function IndexFromImageFormat(ByVal ImgFormat As NPSImageFormat) As Integer
        On Error GoTo Finished

        ' The index is the enum's numeric value, so PNG gives 4 and ObsidianBitmapRaw gives 129.
        Return CInt(ImgFormat)

Finished:
        Err.Raise(vbObjectError + 2551, , "Cannot resolve index from image format")
    End Function

    ''' <summary>
    ''' Encodes bm as PNG and copies it chunk by chunk, dropping the first gAMA chunk found before
    ''' the first PLTE or IDAT chunk. The PNG standard places gAMA before both of those chunks,
    ''' which is why the walk can stop at them. The returned stream is left positioned at its end,
    ''' so callers set Position to 0 before copying.
    ''' </summary>
    Public Function FixPNG(ByVal bm As Bitmap) As MemoryStream

        ' Solves .NET issues with incompatible PNG gamma
        Dim ms As New MemoryStream
        bm.Save(ms, Imaging.ImageFormat.Png)

        Dim ba() As Byte = ms.ToArray()

        ms = New MemoryStream
        ' The 8-byte PNG signature is copied as-is, and chunk walking starts right after it.
        ms.Write(ba, 0, 8)

        Dim pos As Integer = 8, bits(3) As Byte, len As Integer = 0, chk As String = ""

        Do Until pos >= ba.Length - 12
            bits(0) = ba(pos)
            bits(1) = ba(pos + 1)
            bits(2) = ba(pos + 2)
            bits(3) = ba(pos + 3)
            If BitConverter.IsLittleEndian Then Array.Reverse(bits)
            len = BitConverter.ToInt32(bits, 0)
            chk = System.Text.Encoding.ASCII.GetString(ba, pos + 4, 4)

            ' On gAMA, the chunk and its 12 bytes of framing are skipped, and all bytes after it
            ' are copied in one write.
            If chk = "gAMA" Then
                pos += 12 + len
                ms.Write(ba, pos, ba.Length - pos)
                Exit Do
            Else
                ' Reaching PLTE or IDAT means no gamma chunk came first, so the rest of the file
                ' is copied unchanged.
                If chk = "IDAT" Or chk = "PLTE" Then
                    ms.Write(ba, pos, ba.Length - pos)
                    Exit Do
                Else
                    ms.Write(ba, pos, 12 + len)
                    pos += 12 + len
                End If
            End If

        Loop

        Return ms

    End Function

    ''' <summary>
    ''' Per-image load and save metadata. LoadFromStream fills Format, Loader, ColorMode,
    ''' OverridePalette and BrushInfoHeader, and SaveImageToFile reads Format, BrushInfoHeader,
    ''' NoGamma and AttemptTruecolorGif.
    ''' </summary>
    Public Class NPSImageInfo
        Public Format As NPSImageFormat
        Public Loader As NPSImageLoader
        Public ColorMode As ImageColorMode
        Public TransparencyKey As Color
        ''' <summary>
        ''' Palette with alpha taken from a PNG tRNS chunk; it is Nothing unless LoadFromStream
        ''' found that chunk in an image that has a palette.
        ''' </summary>
        Public OverridePalette As List(Of Color)
        Public BrushInfoHeader As BrushInfoHeader
        Public ProgressNotifier As ProgressNotifier
        Public AttemptTruecolorGif As Boolean
        Public LoadWithCompatibilityMode As Boolean
        Public NoGamma As Boolean
        ''' <summary>
        ''' Any orientation that ImageMetaInfo provides, which can be auto-corrected.
        ''' </summary>
        Public Orientation As RotateFlipType

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies format, loader, color mode, transparency key, palette and brush header only.
        ''' ProgressNotifier, AttemptTruecolorGif, LoadWithCompatibilityMode, NoGamma and
        ''' Orientation keep their defaults. The palette is copied into a new list, so changing one
        ''' object's list does not change the other's.
        ''' </summary>
        Public Sub New(ByVal Source As NPSImageInfo)
            Me.Format = Source.Format
            Me.Loader = Source.Loader
            Me.ColorMode = Source.ColorMode
            Me.TransparencyKey = Source.TransparencyKey
            If Source.OverridePalette IsNot Nothing Then
                Me.OverridePalette = New List(Of Color)(Source.OverridePalette)
            End If
            Me.BrushInfoHeader = Source.BrushInfoHeader

        End Sub

        ''' <summary>
        ''' Loader and ColorMode default to NETFramework and TrueColor. A supplied palette is copied
        ''' into a new list, and a Nothing palette stays Nothing.
        ''' </summary>
        Public Sub New(
            ByVal Format As NPSImageFormat,
            Optional ByVal Loader As NPSImageLoader = NPSImageLoader.NETFramework,
            Optional ByVal ColorMode As ImageColorMode = mdlGraphics.ImageColorMode.TrueColor,
            Optional ByVal TransparencyKey As Color = Nothing,
            Optional ByVal OverridePalette As List(Of Color) = Nothing,
            Optional ByVal BrushInfoHeader As BrushInfoHeader = Nothing)

            Me.Format = Format
            Me.Loader = Loader
            Me.ColorMode = ColorMode
            Me.TransparencyKey = TransparencyKey
            If OverridePalette IsNot Nothing Then
                Me.OverridePalette = New List(Of Color)(OverridePalette)
            End If
            Me.BrushInfoHeader = BrushInfoHeader
        End Sub

    End Class

End Module
