' Stand-in for KGySoft.Drawing (not served by the package registry): the extension methods NPS.exe
' calls (mdlOpenSave.vb ExternalFileWrappers): high colour GIF, multi-page TIFF and icon
' reading/writing. They write and read the real file formats.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports KGySoft.Drawing.Imaging
Imports StubsCommon

Namespace KGySoft.Drawing

    Public Module BitmapExtensions
        <Extension>
        Public Function GetReadableBitmapData(bitmap As Bitmap) As IReadableBitmapData
            ' Returns a wrapper that reads and writes pixels one at a time through Bitmap.GetPixel
            ' and SetPixel and locks nothing on the bitmap, unlike KGySoft, where the returned
            ' bitmap data holds a lock on the bitmap's bits until it is disposed.
            Return New BitmapDataAccessor(bitmap)
        End Function

        <Extension>
        Public Function GetWritableBitmapData(bitmap As Bitmap) As IWritableBitmapData
            ' The same lock-free wrapper as for reading is returned, so writes go straight to the
            ' bitmap through SetPixel; in KGySoft the writable data holds the bitmap locked until
            ' it is disposed.
            Return New BitmapDataAccessor(bitmap)
        End Function
    End Module

    Public Module ImageExtensions
        <Extension>
        Public Function GetBitsPerPixel(image As Image) As Integer
            Return Image.GetPixelFormatSize(image.PixelFormat)
        End Function

        ''' <summary>Saves a GIF of more than 256 colours: every frame adds up to 255 more colours over the earlier ones, with no delay.</summary>
        <Extension>
        Public Sub SaveAsHighColorGif(image As Image, fileName As String, Optional allowClippedFrames As Boolean = True)
            Dim bmp As Bitmap = TryCast(image, Bitmap)
            If bmp Is Nothing Then bmp = New Bitmap(image)
            Dim w As Integer = bmp.Width, h As Integer = bmp.Height
            Dim argb As Integer() = IndexedFrame.ReadArgb(bmp)
            Dim done(argb.Length - 1) As Boolean
            Dim remaining As Integer = 0
            For i As Integer = 0 To argb.Length - 1
                If ((argb(i) >> 24) And 255) < 128 Then done(i) = True Else remaining += 1
            Next
            Dim g As New GifFileData With {.ScreenWidth = w, .ScreenHeight = h}
            Dim first As Boolean = True
            While remaining > 0 OrElse first
                Dim colors As New List(Of Color)
                Dim map As New Dictionary(Of Integer, Integer)
                Dim minX As Integer = w, minY As Integer = h, maxX As Integer = -1, maxY As Integer = -1
                For i As Integer = 0 To argb.Length - 1
                    If done(i) Then Continue For
                    Dim key As Integer = argb(i) Or &HFF000000
                    If Not map.ContainsKey(key) Then
                        If colors.Count >= 255 Then Continue For
                        map(key) = colors.Count
                        colors.Add(Color.FromArgb(key))
                    End If
                    Dim x As Integer = i Mod w, y As Integer = i \ w
                    minX = Math.Min(minX, x) : maxX = Math.Max(maxX, x)
                    minY = Math.Min(minY, y) : maxY = Math.Max(maxY, y)
                Next
                If first OrElse Not allowClippedFrames OrElse maxX < 0 Then
                    minX = 0 : minY = 0 : maxX = w - 1 : maxY = h - 1
                End If
                Dim transparent As Integer = colors.Count
                colors.Add(Color.Black)
                Dim f As New GifFrameData With {.Left = minX, .Top = minY, .Width = maxX - minX + 1, .Height = maxY - minY + 1,
                    .TransparentIndex = transparent, .HasControlExtension = True, .LocalPalette = colors.ToArray()}
                f.Pixels = New Byte(f.Width * f.Height - 1) {}
                For y As Integer = 0 To f.Height - 1
                    For x As Integer = 0 To f.Width - 1
                        Dim i As Integer = (y + minY) * w + x + minX
                        Dim ix As Integer = transparent
                        If Not done(i) AndAlso map.TryGetValue(argb(i) Or &HFF000000, ix) Then
                            done(i) = True
                            remaining -= 1
                        Else
                            ix = transparent
                        End If
                        f.Pixels(y * f.Width + x) = CByte(ix)
                    Next
                Next
                g.Frames.Add(f)
                first = False
            End While
            Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                GifCodec.Write(fs, g)
            End Using
        End Sub

        ''' <summary>Saves the images as the pages of one uncompressed 32-bit RGBA TIFF file.</summary>
        <Extension>
        Public Sub SaveAsMultipageTiff(images As IEnumerable(Of Image), fileName As String)
            Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                SaveAsMultipageTiff(images, fs)
            End Using
        End Sub

        <Extension>
        Public Sub SaveAsMultipageTiff(images As IEnumerable(Of Image), stream As Stream)
            Dim list As New List(Of Image)(images)
            Dim w As New BinaryWriter(stream)
            w.Write(New Byte() {73, 73, 42, 0})
            Dim nextIfdPointer As Long = stream.Position
            w.Write(0UI)
            For p As Integer = 0 To list.Count - 1
                Dim bmp As Bitmap = TryCast(list(p), Bitmap)
                If bmp Is Nothing Then bmp = New Bitmap(list(p))
                Dim argb As Integer() = IndexedFrame.ReadArgb(bmp)
                Dim dataOffset As Long = stream.Position
                For Each px As Integer In argb
                    w.Write(New Byte() {CByte((px >> 16) And 255), CByte((px >> 8) And 255), CByte(px And 255), CByte((px >> 24) And 255)})
                Next
                Dim bpsOffset As Long = stream.Position
                w.Write(New UShort() {8, 8, 8, 8}.SelectMany(Function(v) BitConverter.GetBytes(v)).ToArray())
                Dim resOffset As Long = stream.Position
                w.Write(72UI) : w.Write(1UI)
                If stream.Position Mod 2 = 1 Then w.Write(CByte(0))
                Dim ifdOffset As Long = stream.Position
                stream.Position = nextIfdPointer
                w.Write(CUInt(ifdOffset))
                stream.Position = ifdOffset
                Dim entries As New List(Of UInteger())
                ' tag, type (3 short, 4 long, 5 rational), count, value
                entries.Add({254, 4, 1, If(list.Count > 1, 2UI, 0UI)})
                entries.Add({256, 4, 1, CUInt(bmp.Width)})
                entries.Add({257, 4, 1, CUInt(bmp.Height)})
                entries.Add({258, 3, 4, CUInt(bpsOffset)})
                entries.Add({259, 3, 1, 1})
                entries.Add({262, 3, 1, 2})
                entries.Add({273, 4, 1, CUInt(dataOffset)})
                entries.Add({277, 3, 1, 4})
                entries.Add({278, 4, 1, CUInt(bmp.Height)})
                entries.Add({279, 4, 1, CUInt(argb.Length * 4)})
                entries.Add({282, 5, 1, CUInt(resOffset)})
                entries.Add({283, 5, 1, CUInt(resOffset)})
                entries.Add({284, 3, 1, 1})
                entries.Add({296, 3, 1, 2})
                entries.Add({297, 3, 2, CUInt(p Or (list.Count << 16))})
                entries.Add({338, 3, 1, 2})
                w.Write(CUShort(entries.Count))
                For Each e In entries
                    w.Write(CUShort(e(0)))
                    w.Write(CUShort(e(1)))
                    w.Write(e(2))
                    If e(1) = 3 AndAlso e(2) = 1 Then
                        w.Write(CUShort(e(3))) : w.Write(CUShort(0))
                    Else
                        w.Write(e(3))
                    End If
                Next
                nextIfdPointer = stream.Position
                w.Write(0UI)
                stream.Position = stream.Length
            Next
            w.Flush()
        End Sub

        ''' <summary>An icon holding the image (at most 256 pixels a side).</summary>
        <Extension>
        Public Function ToIcon(image As Image) As Icon
            Return IconFile.ToIcon(New List(Of Byte()) From {IconFile.EncodeEntry(CType(image, Bitmap))})
        End Function
    End Module

    Public Module IconExtensions
        ''' <summary>The images of the icon; keepOriginalFormat keeps indexed images indexed, else all are 32-bit ARGB.</summary>
        <Extension>
        Public Function ExtractBitmaps(icon As Icon, keepOriginalFormat As Boolean) As Bitmap()
            Dim result As New List(Of Bitmap)
            For Each e As Byte() In IconFile.Entries(icon)
                result.Add(IconFile.DecodeEntry(e, keepOriginalFormat))
            Next
            Return result.ToArray()
        End Function

        <Extension>
        Public Function Combine(icon As Icon, ParamArray images As Bitmap()) As Icon
            Dim entries As List(Of Byte()) = IconFile.Entries(icon)
            For Each b As Bitmap In images
                entries.Add(IconFile.EncodeEntry(b))
            Next
            Return IconFile.ToIcon(entries)
        End Function

        <Extension>
        Public Sub SaveAsIcon(icon As Icon, stream As Stream, Optional forceBmpFormat As Boolean = False)
            Dim entries As List(Of Byte()) = IconFile.Entries(icon)
            If Not forceBmpFormat Then
                For i As Integer = 0 To entries.Count - 1
                    Dim b As Bitmap = IconFile.DecodeEntry(entries(i), False)
                    If b.Width >= 256 Then
                        Using ms As New MemoryStream
                            b.Save(ms, ImageFormat.Png)
                            entries(i) = ms.ToArray()
                        End Using
                    End If
                Next
            End If
            Dim bytes As Byte() = IconFile.Build(entries)
            stream.Write(bytes, 0, bytes.Length)
        End Sub
    End Module

    ''' <summary>ICO file entries: each a PNG stream or a DIB (header, palette, colour bits, AND mask).</summary>
    Friend Module IconFile
        Private ReadOnly Known As New ConditionalWeakTable(Of Icon, Byte())

        Public Function ToIcon(entries As List(Of Byte())) As Icon
            Dim bytes As Byte() = Build(entries)
            Dim ico As New Icon(New MemoryStream(bytes))
            Known.Add(ico, bytes)
            Return ico
        End Function

        Public Function Entries(icon As Icon) As List(Of Byte())
            Dim bytes As Byte() = Nothing
            If Not Known.TryGetValue(icon, bytes) Then
                Using ms As New MemoryStream
                    icon.Save(ms)
                    bytes = ms.ToArray()
                End Using
            End If
            Dim count As Integer = BitConverter.ToUInt16(bytes, 4)
            Dim list As New List(Of Byte())
            For i As Integer = 0 To count - 1
                Dim dir As Integer = 6 + 16 * i
                Dim size As Integer = BitConverter.ToInt32(bytes, dir + 8)
                Dim offset As Integer = BitConverter.ToInt32(bytes, dir + 12)
                Dim e(size - 1) As Byte
                Array.Copy(bytes, offset, e, 0, size)
                list.Add(e)
            Next
            Return list
        End Function

        Public Function Build(entries As List(Of Byte())) As Byte()
            Using ms As New MemoryStream
                Dim w As New BinaryWriter(ms)
                w.Write(0US) : w.Write(1US) : w.Write(CUShort(entries.Count))
                Dim offset As Integer = 6 + 16 * entries.Count
                For Each e As Byte() In entries
                    Dim width As Integer, height As Integer, bpp As Integer, colors As Integer
                    If IsPng(e) Then
                        width = (CInt(e(16)) << 24) Or (CInt(e(17)) << 16) Or (CInt(e(18)) << 8) Or e(19)
                        height = (CInt(e(20)) << 24) Or (CInt(e(21)) << 16) Or (CInt(e(22)) << 8) Or e(23)
                        bpp = 32
                    Else
                        width = BitConverter.ToInt32(e, 4)
                        height = BitConverter.ToInt32(e, 8) \ 2
                        bpp = BitConverter.ToUInt16(e, 14)
                        If bpp <= 8 Then colors = 1 << bpp
                    End If
                    w.Write(CByte(width And 255)) : w.Write(CByte(height And 255))
                    w.Write(CByte(If(colors >= 256, 0, colors))) : w.Write(CByte(0))
                    w.Write(1US) : w.Write(CUShort(bpp))
                    w.Write(e.Length) : w.Write(offset)
                    offset += e.Length
                Next
                For Each e As Byte() In entries
                    w.Write(e)
                Next
                w.Flush()
                Return ms.ToArray()
            End Using
        End Function

        Private Function IsPng(e As Byte()) As Boolean
            Return e.Length > 24 AndAlso e(0) = &H89 AndAlso e(1) = &H50 AndAlso e(2) = &H4E AndAlso e(3) = &H47
        End Function

        Public Function DecodeEntry(e As Byte(), keepOriginalFormat As Boolean) As Bitmap
            If IsPng(e) Then
                Dim png As New Bitmap(New MemoryStream(e))
                If keepOriginalFormat OrElse png.PixelFormat = PixelFormat.Format32bppArgb Then Return png
                Dim c As New Bitmap(png.Width, png.Height, PixelFormat.Format32bppArgb)
                Using g As Graphics = Graphics.FromImage(c)
                    g.DrawImage(png, New Rectangle(0, 0, png.Width, png.Height))
                End Using
                Return c
            End If
            Dim hdr As Integer = BitConverter.ToInt32(e, 0)
            Dim w As Integer = BitConverter.ToInt32(e, 4)
            Dim h As Integer = BitConverter.ToInt32(e, 8) \ 2
            Dim bpp As Integer = BitConverter.ToUInt16(e, 14)
            Dim used As Integer = BitConverter.ToInt32(e, 32)
            Dim palCount As Integer = If(bpp <= 8, If(used > 0, used, 1 << bpp), 0)
            Dim pal(palCount - 1) As Color
            For i As Integer = 0 To palCount - 1
                Dim p As Integer = hdr + 4 * i
                pal(i) = Color.FromArgb(255, e(p + 2), e(p + 1), e(p))
            Next
            Dim xorOffset As Integer = hdr + 4 * palCount
            Dim stride As Integer = ((w * bpp + 31) \ 32) * 4
            Dim andOffset As Integer = xorOffset + stride * h
            Dim andStride As Integer = ((w + 31) \ 32) * 4
            Dim hasAnd As Boolean = andOffset + andStride * h <= e.Length
            Dim argb(w * h - 1) As Integer
            Dim idx(w * h - 1) As Byte
            Dim anyAlpha As Boolean = False
            For y As Integer = 0 To h - 1
                Dim row As Integer = xorOffset + (h - 1 - y) * stride
                For x As Integer = 0 To w - 1
                    Dim c As Integer
                    Select Case bpp
                        Case 32
                            c = BitConverter.ToInt32(e, row + x * 4)
                            If ((c >> 24) And 255) <> 0 Then anyAlpha = True
                        Case 24
                            c = &HFF000000 Or (CInt(e(row + x * 3 + 2)) << 16) Or (CInt(e(row + x * 3 + 1)) << 8) Or e(row + x * 3)
                        Case 8, 4, 1
                            Dim ix As Integer
                            If bpp = 8 Then
                                ix = e(row + x)
                            ElseIf bpp = 4 Then
                                ix = (e(row + x \ 2) >> If(x Mod 2 = 0, 4, 0)) And 15
                            Else
                                ix = (e(row + x \ 8) >> (7 - x Mod 8)) And 1
                            End If
                            idx(y * w + x) = CByte(ix)
                            c = If(ix < palCount, pal(ix).ToArgb(), &HFF000000)
                        Case Else
                            Throw New NotSupportedException("Icon images of " & bpp & " bits per pixel are not supported.")
                    End Select
                    argb(y * w + x) = c
                Next
            Next
            If bpp = 32 AndAlso Not anyAlpha Then
                For i As Integer = 0 To argb.Length - 1
                    argb(i) = argb(i) Or &HFF000000
                Next
            End If
            If hasAnd AndAlso Not (bpp = 32 AndAlso anyAlpha) Then
                For y As Integer = 0 To h - 1
                    Dim row As Integer = andOffset + (h - 1 - y) * andStride
                    For x As Integer = 0 To w - 1
                        If ((e(row + x \ 8) >> (7 - x Mod 8)) And 1) = 1 Then argb(y * w + x) = argb(y * w + x) And &HFFFFFF
                    Next
                Next
            End If
            If keepOriginalFormat AndAlso bpp <= 8 Then
                Dim fmt As PixelFormat = If(bpp = 8, PixelFormat.Format8bppIndexed, If(bpp = 4, PixelFormat.Format4bppIndexed, PixelFormat.Format1bppIndexed))
                Dim ib As New Bitmap(w, h, fmt)
                Dim cp As ColorPalette = ib.Palette
                For i As Integer = 0 To Math.Min(palCount, cp.Entries.Length) - 1
                    cp.Entries(i) = pal(i)
                Next
                ib.Palette = cp
                WriteIndices(ib, idx, bpp)
                Return ib
            End If
            Dim bmp As New Bitmap(w, h, If(keepOriginalFormat AndAlso bpp = 24, PixelFormat.Format24bppRgb, PixelFormat.Format32bppArgb))
            Dim lockFmt As PixelFormat = PixelFormat.Format32bppArgb
            Dim tmp As Bitmap = If(bmp.PixelFormat = lockFmt, bmp, New Bitmap(w, h, lockFmt))
            Dim bd As BitmapData = tmp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, lockFmt)
            For y As Integer = 0 To h - 1
                Marshal.Copy(argb, y * w, IntPtr.Add(bd.Scan0, y * bd.Stride), w)
            Next
            tmp.UnlockBits(bd)
            If tmp IsNot bmp Then
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.DrawImageUnscaled(tmp, 0, 0)
                End Using
            End If
            Return bmp
        End Function

        Private Sub WriteIndices(bmp As Bitmap, idx As Byte(), bpp As Integer)
            Dim w As Integer = bmp.Width, h As Integer = bmp.Height
            Dim bd As BitmapData = bmp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, bmp.PixelFormat)
            Dim row(Math.Abs(bd.Stride) - 1) As Byte
            For y As Integer = 0 To h - 1
                Array.Clear(row, 0, row.Length)
                For x As Integer = 0 To w - 1
                    Dim ix As Integer = idx(y * w + x)
                    Select Case bpp
                        Case 8 : row(x) = CByte(ix)
                        Case 4 : row(x \ 2) = CByte(row(x \ 2) Or (ix << If(x Mod 2 = 0, 4, 0)))
                        Case Else : row(x \ 8) = CByte(row(x \ 8) Or ((ix And 1) << (7 - x Mod 8)))
                    End Select
                Next
                Marshal.Copy(row, 0, IntPtr.Add(bd.Scan0, y * bd.Stride), row.Length)
            Next
            bmp.UnlockBits(bd)
        End Sub

        ''' <summary>A DIB entry: indexed bitmaps keep their bit depth and palette (alpha below 128 goes to the AND mask), others are 32-bit ARGB.</summary>
        Public Function EncodeEntry(bmp As Bitmap) As Byte()
            Dim w As Integer = Math.Min(256, bmp.Width), h As Integer = Math.Min(256, bmp.Height)
            Dim indexed As Boolean = (bmp.PixelFormat And PixelFormat.Indexed) <> 0
            Dim bpp As Integer = If(indexed, Image.GetPixelFormatSize(bmp.PixelFormat), 32)
            Dim pal As Color() = If(indexed, bmp.Palette.Entries, New Color() {})
            Dim idx As Byte() = If(indexed, IndexedFrame.ReadIndices(bmp), Nothing)
            Dim argb As Integer() = If(indexed, Nothing, IndexedFrame.ReadArgb(bmp))
            Dim srcW As Integer = bmp.Width
            Dim stride As Integer = ((w * bpp + 31) \ 32) * 4
            Dim andStride As Integer = ((w + 31) \ 32) * 4
            Using ms As New MemoryStream
                Dim wr As New BinaryWriter(ms)
                wr.Write(40) : wr.Write(w) : wr.Write(h * 2) : wr.Write(1US) : wr.Write(CUShort(bpp))
                wr.Write(0) : wr.Write(stride * h + andStride * h) : wr.Write(0) : wr.Write(0)
                wr.Write(If(indexed, pal.Length, 0)) : wr.Write(0)
                For Each c As Color In pal
                    wr.Write(New Byte() {c.B, c.G, c.R, 0})
                Next
                Dim mask(andStride * h - 1) As Byte
                For y As Integer = h - 1 To 0 Step -1
                    Dim row(stride - 1) As Byte
                    For x As Integer = 0 To w - 1
                        Dim transparent As Boolean
                        If indexed Then
                            Dim ix As Integer = idx(y * srcW + x)
                            transparent = ix < pal.Length AndAlso pal(ix).A < 128
                            Select Case bpp
                                Case 8 : row(x) = CByte(ix)
                                Case 4 : row(x \ 2) = CByte(row(x \ 2) Or (ix << If(x Mod 2 = 0, 4, 0)))
                                Case Else : row(x \ 8) = CByte(row(x \ 8) Or ((ix And 1) << (7 - x Mod 8)))
                            End Select
                        Else
                            Dim c As Integer = argb(y * srcW + x)
                            transparent = ((c >> 24) And 255) < 128
                            Array.Copy(BitConverter.GetBytes(c), 0, row, x * 4, 4)
                        End If
                        If transparent Then
                            Dim mrow As Integer = (h - 1 - y) * andStride
                            mask(mrow + x \ 8) = CByte(mask(mrow + x \ 8) Or (1 << (7 - x Mod 8)))
                        End If
                    Next
                    wr.Write(row)
                Next
                wr.Write(mask)
                wr.Flush()
                Return ms.ToArray()
            End Using
        End Function
    End Module
End Namespace
