Imports System.IO
Imports System.Runtime.InteropServices

Public Class NPSClipboard
    ''' <summary>
    ''' Puts the same image under both the serializable and the bitmap formats. Passing True to
    ''' SetDataObject keeps the data on the clipboard after the application exits.
    ''' </summary>
    Public Shared Sub SetImage(image As Image)

        Dim dataObj As DataObject = New DataObject()
        dataObj.SetData(DataFormats.Serializable, image)
        dataObj.SetData(DataFormats.Bitmap, image)

        Clipboard.SetDataObject(dataObj, True)
    End Sub

    ''' <summary>
    ''' Stores the selection object whole under a custom format name, so this application can read
    ''' it back. Beside it goes the Bitmap that ComposeMask builds from img and mask, in the two
    ''' standard formats other programs read.
    ''' </summary>
    Public Shared Sub SetImage(data As NPSClipboardSelection)
        Dim dataObj As DataObject = New DataObject()
        dataObj.SetData("NPSClipboardSelection", data)
        Dim compImg As Bitmap = ComposeMask(data.img, data.mask)
        dataObj.SetData(DataFormats.Serializable, compImg)
        dataObj.SetData(DataFormats.Bitmap, compImg)
        Clipboard.SetDataObject(dataObj, True)
    End Sub

    ''' <summary>
    ''' Wrapper over the two-argument overload with conversion and DIB reading left on. It returns
    ''' Nothing instead of throwing, and also returns Nothing when the result is an Image that is
    ''' not a Bitmap.
    ''' </summary>
    Public Shared Function GetImage() As Bitmap
        Try
            Dim obj = GetImage(False, False)
            If TypeOf obj Is Bitmap Then
                Return obj
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks formats in a fixed order: the custom selection, then the serializable format, then a
    ''' DIB (Format17 before DeviceIndependentBitmap) unless NoTransparentDIB is set, then plain
    ''' Bitmap. With NoConvert True, a stored selection comes back as the NPSClipboardSelection
    ''' object itself. Throws when no image format is present or every read gives Nothing.
    ''' </summary>
    Public Shared Function GetImage(NoConvert As Boolean, Optional NoTransparentDIB As Boolean = False) As Object
        If ContainsImage() Then
            Dim Result As Object = Nothing
            'fix for GetData Exception
            If NPSSettings.ReadSetting("Snipper.DisableFormat17", False) = True Then NoTransparentDIB = True
            Try
                If Clipboard.ContainsData("NPSClipboardSelection") Then
                    DebMsg("Retrieving clipboard data: NPSClipboardSelection", NPSDebugMessageType.Information)
                    Result = Clipboard.GetData("NPSClipboardSelection")
                    ' Prefers the composed image written next to the selection, and falls back to
                    ' the selection's own img only when that format is absent.
                    If NoConvert = False Then
                        If Clipboard.ContainsData(DataFormats.Serializable) Then
                            Result = CType(Clipboard.GetData(DataFormats.Serializable), Image)
                        Else
                            Result = CType(Result, NPSClipboardSelection).img
                        End If
                    End If
                ElseIf Clipboard.ContainsData(DataFormats.Serializable) Then
                    DebMsg("Retrieving clipboard data: NPSClipboardSelection", NPSDebugMessageType.Information)
                    Result = CType(Clipboard.GetData(DataFormats.Serializable), Image)
                ElseIf Not NoTransparentDIB AndAlso (Clipboard.ContainsData("Format17") Or Clipboard.ContainsData("DeviceIndependentBitmap")) Then
                    If Clipboard.ContainsData("Format17") Then
                        DebMsg("Retrieving clipboard data: Format17", NPSDebugMessageType.Information)
                        Result = GetTransparentDIB(Clipboard.GetData("Format17"))
                    ElseIf Clipboard.ContainsData("DeviceIndependentBitmap") Then
                        DebMsg("Retrieving clipboard data: DeviceIndependentBitmap", NPSDebugMessageType.Information)
                        Result = GetTransparentDIB(Clipboard.GetData("DeviceIndependentBitmap"))
                    End If


                    ' GetTransparentDIB gives Nothing for non-32bpp or malformed data, so the
                    ' plain bitmap format is tried instead.
                    If Result Is Nothing Then
                        Result = Clipboard.GetData(DataFormats.Bitmap)
                    End If
                Else
                    DebMsg("Retrieving clipboard data: DataFormats.Bitmap", NPSDebugMessageType.Information)
                    Result = Clipboard.GetData(DataFormats.Bitmap)
                End If
            Catch ex As Exception
                ' After the warning, the plain bitmap format is tried once more. An exception from
                ' that retry is not caught here and reaches the caller.
                MsgBoxEx("", "Error reading from clipboard", "The image data may not have loaded correctly." & vbCrLf & vbCrLf & ex.Message, "Paste from Clipboard", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
                DebMsg("Retrieving clipboard data: Bitmap (fallback)", NPSDebugMessageType.Information)
                Result = Clipboard.GetData(DataFormats.Bitmap)
            End Try

            If Result Is Nothing Then
                Throw New Exception("The clipboard does not contain an image.")
            End If

            Return Result
        Else
            Throw New Exception("The clipboard does not contain an image.")
        End If
    End Function

    ''' <summary>
    ''' True when any of the five formats that GetImage reads is present. Any exception while
    ''' querying counts as no image.
    ''' </summary>
    Public Shared Function ContainsImage() As Boolean
        Try
            If Clipboard.ContainsData("NPSClipboardSelection") Then Return True
            If Clipboard.ContainsData(DataFormats.Serializable) Then Return True
            If Clipboard.ContainsData(DataFormats.Bitmap) Then Return True
            If Clipboard.ContainsData("Format17") Then Return True
            If Clipboard.ContainsData("DeviceIndependentBitmap") Then Return True
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads a packed 32-bit DIB stream as Format32bppArgb, so the fourth byte of each pixel is
    ''' kept as alpha. Returns Nothing for other depths, non-positive sizes, rows out of range or
    ''' any exception, including input that is not a MemoryStream.
    ''' </summary>
    Public Shared Function GetTransparentDIB(data As Stream) As Bitmap
        Try
            'Can only handle DIBs with 32bpp correctly
            'https://github.com/paintdotnet/paintdotnet/blob/main/src/PaintDotNet.Core/Imaging/BitmapExtensions.cs#L115

            Dim stream = TryCast(data, MemoryStream)
            Dim bytes As Byte() = stream.ToArray()
            ' Offset 14 is biBitCount in the BITMAPINFOHEADER layout that DIB headers begin with.
            Dim bpp = BitConverter.ToInt16(bytes, 14)
            If bpp = 32 AndAlso bytes.Length >= Marshal.SizeOf(GetType(BITMAPV5HEADER)) Then
                ' Pinned so the address given to the Bitmap constructor stays valid until the
                ' pixels are copied.
                Dim bmpHandle = GCHandle.Alloc(bytes, GCHandleType.Pinned)
                Dim bmp As Bitmap = Nothing
                Try
                    Dim v5Header = CType(Marshal.PtrToStructure(
                            bmpHandle.AddrOfPinnedObject(),
                            GetType(BITMAPV5HEADER)), BITMAPV5HEADER)
                    Dim w = v5Header.bV5Width
                    Dim h = v5Header.bV5Height
                    If w <= 0 OrElse h <= 0 Then
                        Return Nothing
                    End If
                    Dim sizeImg = v5Header.bV5SizeImage
                    ' A zero image size is allowed for uncompressed data, so tightly packed 4-byte
                    ' pixels are assumed. For example, 100x50 gives 20000 bytes.
                    If sizeImg = 0 Then
                        sizeImg = w * h * 4
                    End If

                    Dim compression = CType(v5Header.bV5Compression, BITMAPCOMPRESSION)
                    ' With BI_BITFIELDS, three 4-byte colour masks follow the header, so the
                    ' pixels start 12 bytes later.
                    Dim colorTableOffset = 12

                    ' Worked example: sizeImg 20000 and h 50 give 400-byte rows. A 124-byte header
                    ' without masks puts the last row at 124 + 49*400 = 19724.
                    Dim rowBytes As Long = CInt(sizeImg \ h)
                    Dim strideBytes As Long = GetStride(CInt(sizeImg \ h))
                    Dim lastRowOffset As Long = CLng(v5Header.bV5Size) +
                            CLng(h - 1) * rowBytes +
                            If(compression = BITMAPCOMPRESSION.BI_BITFIELDS, colorTableOffset, 0)
                    ' Rejects data whose last row would run past the buffer or whose first row
                    ' would fall before it, so GDI+ never reads outside the pinned array.
                    If lastRowOffset + CLng(w) * 4 > bytes.Length OrElse
                            lastRowOffset - CLng(h - 1) * strideBytes < 0 Then
                        Return Nothing
                    End If
                    ' DIB rows are stored bottom-up. The scan therefore starts at the last stored
                    ' row, and the negative stride walks upward through memory, which yields a
                    ' top-down image.
                    Dim pixPtr = New IntPtr(
                            bmpHandle.AddrOfPinnedObject().ToInt64() +
                            v5Header.bV5Size +
                            (v5Header.bV5Height - 1) * CInt(sizeImg \ v5Header.bV5Height) +
                            If(compression = BITMAPCOMPRESSION.BI_BITFIELDS, colorTableOffset, 0)
                        )

                    bmp = New Bitmap(
                            w,
                            h,
                            -GetStride(CInt(sizeImg \ h)),
                            Imaging.PixelFormat.Format32bppArgb,
                            pixPtr)
                    ' The copy owns its pixels, while bmp still points into the pinned bytes. That
                    ' is why bmp is disposed and the handle freed only after this copy.
                    Return New Bitmap(bmp)
                Finally
                    bmpHandle.Free()
                    bmp?.Dispose()
                End Try
            End If
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Takes the first alt attribute from the clipboard's HTML Format text and HTML-decodes it; for
    ''' example, alt="A &amp;amp; B" gives "A &amp; B". Returns an empty string when there is no
    ''' match or reading the HTML fails.
    ''' </summary>
    Public Shared Function GetImageTitle() As String
        Dim Result As String = ""
        'Using RegEx to get the alt text out of the html
        Try
            Dim cdoObj As DataObject = Clipboard.GetDataObject
            If Not cdoObj Is Nothing Then
                Dim html As String = cdoObj.GetData("HTML Format", False).ToString
                Dim titleReg As New System.Text.RegularExpressions.Regex(
                    "alt\s*=\s*""([^""]*)""", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                Dim match As System.Text.RegularExpressions.Match =
                    titleReg.Match(html)
                If match.Success Then
                    Return Net.WebUtility.HtmlDecode(match.Groups(1).Value)
                Else
                    Return ""
                End If
            End If
        Catch ex As Exception
            Return ""
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Rounds a byte count up to the next multiple of 4, as DIB rows are padded: 10 becomes 12, and
    ''' 12 stays 12.
    ''' </summary>
    Private Shared Function GetStride(width As Integer) As Integer
        Return If(width Mod 4 = 0, width, width + 4 - width Mod 4)
    End Function

    ''' <summary>
    ''' Values of the DIB compression field. Only BI_BITFIELDS changes where the pixel data is found
    ''' here.
    ''' </summary>
    Private Enum BITMAPCOMPRESSION
        BI_RGB = 0
        BI_RLE8 = 1
        BI_RLE4 = 2
        BI_BITFIELDS = 3
        BI_JPEG = 4
        BI_PNG = 5
        BI_ALPHABITFIELDS = 6
        BI_CMYK = 11
        BI_CMYKRLE8 = 12
        BI_CMYKRLE4 = 13
    End Enum

    ''' <summary>
    ''' Sequential with Pack 1, so its 40 bytes map field for field onto a BITMAPINFOHEADER.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Private Structure BitmapInfoHeader
        Public biSize As Integer
        Public biWidth As Integer
        Public biHeight As Integer
        Public biPlanes As Short
        Public biBitCount As Short
        Public biCompression As Integer
        Public biSizeImage As Integer
        Public biXPelsPerMeter As Integer
        Public biYPelsPerMeter As Integer
        Public biClrUsed As Integer
        Public biClrImportant As Integer
    End Structure

    ''' <summary>
    ''' Marshalled straight from the pinned DIB bytes. The code reads only Size, Width, Height,
    ''' Compression and SizeImage, which sit at the same offsets as in BitmapInfoHeader. Its
    ''' marshalled size is the smallest buffer length accepted.
    ''' </summary>
    Private Structure BITMAPV5HEADER
        Public bV5Size As UInt32
        Public bV5Width As Integer
        Public bV5Height As Integer
        Public bV5Planes As UShort
        Public bV5BitCount As UShort
        Public bV5Compression As UInt32
        Public bV5SizeImage As UInt32
        Public bV5XPelsPerMeter As Integer
        Public bV5YPelsPerMeter As Integer
        Public bV5ClrUsed As UShort
        Public bV5ClrImportant As UShort
        Public bV5RedMask As UShort
        Public bV5GreenMask As UShort
        Public bV5BlueMask As UShort
        Public bV5AlphaMask As UShort
        Public bV5CSType As UShort
        Public bV5Endpoints As IntPtr
        Public bV5GammaRed As UShort
        Public bV5GammaGreen As UShort
        Public bV5GammaBlue As UShort
        Public bV5Intent As UShort
        Public bV5ProfileData As UShort
        Public bV5ProfileSize As UShort
        Public bV5Reserved As UShort
    End Structure

    ''' <summary>
    ''' Like GetTransparentDIB, but it takes a byte array, throws ArgumentException on bad input,
    ''' ignores bitfield masks and uses the unpadded row size. Example: a 3x2 image with a 124-byte
    ''' header and zero SizeImage has 12-byte rows and its last row at 136, so it needs at least 148
    ''' bytes.
    ''' </summary>
    Public Shared Function DIBV5ToBitmap(data As Byte()) As Bitmap
        If data Is Nothing OrElse data.Length < Marshal.SizeOf(GetType(BITMAPV5HEADER)) Then
            Throw New ArgumentException("Invalid bitmap data.", NameOf(data))
        End If

        Dim handle As GCHandle = GCHandle.Alloc(data, GCHandleType.Pinned)

        Dim dibV5 As BITMAPV5HEADER =
            CType(Marshal.PtrToStructure(handle.AddrOfPinnedObject(), GetType(BITMAPV5HEADER)), BITMAPV5HEADER)

        If dibV5.bV5Width <= 0 OrElse dibV5.bV5Height <= 0 Then
            handle.Free()
            Throw New ArgumentException("Invalid bitmap data.", NameOf(data))
        End If
        Dim rowBytes As Long = If(dibV5.bV5SizeImage = 0, CLng(dibV5.bV5Width) * 4, CLng(dibV5.bV5SizeImage \ dibV5.bV5Height))
        Dim lastRowOffset As Long = CLng(dibV5.bV5Size) + CLng(dibV5.bV5Height - 1) * rowBytes
        If lastRowOffset + CLng(dibV5.bV5Width) * 4 > data.Length Then
            handle.Free()
            Throw New ArgumentException("Invalid bitmap data.", NameOf(data))
        End If

        Dim bitmap As Bitmap = New Bitmap(
            dibV5.bV5Width, dibV5.bV5Height, -CInt(rowBytes),
             Imaging.PixelFormat.Format32bppArgb, New IntPtr(handle.AddrOfPinnedObject().ToInt64() + lastRowOffset)
            )

        ' Clone copies the pixels into a bitmap that does not depend on the pinned array, so the
        ' source bitmap and the pin can then be released.
        Dim result As Bitmap = bitmap.Clone(New Rectangle(0, 0, dibV5.bV5Width, dibV5.bV5Height), Imaging.PixelFormat.Format32bppArgb)
        bitmap.Dispose()
        handle.Free()

        Return result
    End Function

    ''' <summary>
    ''' Empties the whole clipboard, including formats that other programs placed there.
    ''' </summary>
    Public Shared Sub Clear()
        Clipboard.Clear()
    End Sub

End Class
