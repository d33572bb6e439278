' Shared by the stand-ins for WPF's GifBitmapDecoder/GifBitmapEncoder (stubs/PresentationCore) and
' KGySoft.Drawing's GifEncoder (stubs/KGySoft.Drawing): reads and writes GIF files (LZW, frames,
' graphic control and application extensions). Linked into both projects; Friend only.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.IO

Namespace StubsCommon

    Friend Class GifFrameData
        Public Left As Integer
        Public Top As Integer
        Public Width As Integer
        Public Height As Integer
        ''' <summary>One palette index per pixel, row by row, no padding.</summary>
        Public Pixels As Byte()
        ''' <summary>The frame's own colour table, or Nothing when it uses the global one.</summary>
        Public LocalPalette As Color()
        Public TransparentIndex As Integer = -1
        ''' <summary>Delay in hundredths of a second.</summary>
        Public Delay As Integer
        Public Disposal As Integer
        Public HasControlExtension As Boolean
    End Class

    Friend Class GifFileData
        Public ScreenWidth As Integer
        Public ScreenHeight As Integer
        Public GlobalPalette As Color()
        Public BackgroundIndex As Integer
        Public ApplicationId As Byte()
        Public ApplicationData As Byte()
        Public Frames As New List(Of GifFrameData)

        ''' <summary>The colours a frame's indices refer to, with the transparent index at alpha 0.</summary>
        Public Function FramePalette(f As GifFrameData) As Color()
            Dim src As Color() = If(f.LocalPalette, GlobalPalette)
            If src Is Nothing Then src = New Color() {Color.Black, Color.White}
            Dim pal As Color() = CType(src.Clone(), Color())
            If f.TransparentIndex >= 0 AndAlso f.TransparentIndex < pal.Length Then
                Dim c As Color = pal(f.TransparentIndex)
                pal(f.TransparentIndex) = Color.FromArgb(0, c.R, c.G, c.B)
            End If
            Return pal
        End Function
    End Class

    Friend NotInheritable Class GifCodec

        Public Shared Function Read(s As Stream) As GifFileData
            Dim r As New BinaryReader(s)
            Dim sig As String = System.Text.Encoding.ASCII.GetString(r.ReadBytes(6))
            If Not sig.StartsWith("GIF") Then Throw New InvalidDataException("Not a GIF file.")
            Dim g As New GifFileData
            g.ScreenWidth = r.ReadUInt16()
            g.ScreenHeight = r.ReadUInt16()
            Dim packed As Integer = r.ReadByte()
            g.BackgroundIndex = r.ReadByte()
            r.ReadByte()
            If (packed And &H80) <> 0 Then g.GlobalPalette = ReadTable(r, 2 << (packed And 7))
            Dim pending As New GifFrameData
            Do
                Dim b As Integer = s.ReadByte()
                If b = -1 OrElse b = &H3B Then Exit Do
                If b = &H21 Then
                    Dim label As Integer = r.ReadByte()
                    If label = &HF9 Then
                        Dim size As Integer = r.ReadByte()
                        Dim blk As Byte() = r.ReadBytes(size)
                        pending.HasControlExtension = True
                        pending.Disposal = (blk(0) >> 2) And 7
                        pending.Delay = blk(1) Or (CInt(blk(2)) << 8)
                        If (blk(0) And 1) <> 0 Then pending.TransparentIndex = blk(3)
                        ReadSubBlocks(r)
                    ElseIf label = &HFF Then
                        Dim size As Integer = r.ReadByte()
                        g.ApplicationId = r.ReadBytes(size)
                        g.ApplicationData = ReadSubBlocks(r)
                    Else
                        ReadSubBlocks(r)
                    End If
                ElseIf b = &H2C Then
                    Dim f As GifFrameData = pending
                    pending = New GifFrameData
                    f.Left = r.ReadUInt16()
                    f.Top = r.ReadUInt16()
                    f.Width = r.ReadUInt16()
                    f.Height = r.ReadUInt16()
                    Dim ip As Integer = r.ReadByte()
                    If (ip And &H80) <> 0 Then f.LocalPalette = ReadTable(r, 2 << (ip And 7))
                    Dim minCode As Integer = r.ReadByte()
                    Dim data As Byte() = ReadSubBlocks(r)
                    f.Pixels = LzwDecode(data, minCode, f.Width * f.Height)
                    If (ip And &H40) <> 0 Then f.Pixels = Deinterlace(f.Pixels, f.Width, f.Height)
                    g.Frames.Add(f)
                Else
                    Exit Do
                End If
            Loop
            Return g
        End Function

        Public Shared Sub Write(s As Stream, g As GifFileData, Optional writeTrailer As Boolean = True)
            Dim w As New BinaryWriter(s)
            w.Write(System.Text.Encoding.ASCII.GetBytes("GIF89a"))
            w.Write(CUShort(g.ScreenWidth))
            w.Write(CUShort(g.ScreenHeight))
            If g.GlobalPalette IsNot Nothing Then
                Dim bits As Integer = TableBits(g.GlobalPalette.Length)
                w.Write(CByte(&H80 Or ((bits - 1) << 4) Or (bits - 1)))
            Else
                w.Write(CByte(0))
            End If
            w.Write(CByte(g.BackgroundIndex))
            w.Write(CByte(0))
            If g.GlobalPalette IsNot Nothing Then WriteTable(w, g.GlobalPalette)
            If g.ApplicationId IsNot Nothing Then
                w.Write(New Byte() {&H21, &HFF, CByte(g.ApplicationId.Length)})
                w.Write(g.ApplicationId)
                WriteSubBlocks(w, g.ApplicationData)
            End If
            For Each f As GifFrameData In g.Frames
                WriteFrame(w, g, f)
            Next
            If writeTrailer Then w.Write(CByte(&H3B))
            w.Flush()
        End Sub

        Public Shared Sub WriteFrame(w As BinaryWriter, g As GifFileData, f As GifFrameData)
            If f.HasControlExtension OrElse f.TransparentIndex >= 0 OrElse f.Delay <> 0 OrElse f.Disposal <> 0 Then
                w.Write(New Byte() {&H21, &HF9, 4})
                w.Write(CByte(((f.Disposal And 7) << 2) Or If(f.TransparentIndex >= 0, 1, 0)))
                w.Write(CUShort(f.Delay))
                w.Write(CByte(Math.Max(0, f.TransparentIndex)))
                w.Write(CByte(0))
            End If
            w.Write(CByte(&H2C))
            w.Write(CUShort(f.Left))
            w.Write(CUShort(f.Top))
            w.Write(CUShort(f.Width))
            w.Write(CUShort(f.Height))
            Dim pal As Color() = If(f.LocalPalette, g.GlobalPalette)
            Dim bits As Integer = TableBits(pal.Length)
            If f.LocalPalette IsNot Nothing Then
                w.Write(CByte(&H80 Or (bits - 1)))
                WriteTable(w, f.LocalPalette)
            Else
                w.Write(CByte(0))
            End If
            Dim minCode As Integer = Math.Max(2, bits)
            w.Write(CByte(minCode))
            WriteSubBlocks(w, LzwEncode(f.Pixels, minCode))
        End Sub

        ''' <summary>Bits of a colour table that holds count entries (1 to 8).</summary>
        Public Shared Function TableBits(count As Integer) As Integer
            Dim bits As Integer = 1
            While (1 << bits) < count AndAlso bits < 8
                bits += 1
            End While
            Return bits
        End Function

        Private Shared Function ReadTable(r As BinaryReader, count As Integer) As Color()
            Dim t(count - 1) As Color
            For i As Integer = 0 To count - 1
                Dim rgb As Byte() = r.ReadBytes(3)
                t(i) = Color.FromArgb(255, rgb(0), rgb(1), rgb(2))
            Next
            Return t
        End Function

        Private Shared Sub WriteTable(w As BinaryWriter, pal As Color())
            Dim n As Integer = 1 << TableBits(pal.Length)
            For i As Integer = 0 To n - 1
                If i < pal.Length Then
                    w.Write(New Byte() {pal(i).R, pal(i).G, pal(i).B})
                Else
                    w.Write(New Byte() {0, 0, 0})
                End If
            Next
        End Sub

        Private Shared Function ReadSubBlocks(r As BinaryReader) As Byte()
            Dim ms As New MemoryStream
            Do
                Dim n As Integer = r.BaseStream.ReadByte()
                If n <= 0 Then Exit Do
                ms.Write(r.ReadBytes(n), 0, n)
            Loop
            Return ms.ToArray()
        End Function

        Private Shared Sub WriteSubBlocks(w As BinaryWriter, data As Byte())
            Dim pos As Integer = 0
            While data IsNot Nothing AndAlso pos < data.Length
                Dim n As Integer = Math.Min(255, data.Length - pos)
                w.Write(CByte(n))
                w.Write(data, pos, n)
                pos += n
            End While
            w.Write(CByte(0))
        End Sub

        Private Shared Function Deinterlace(px As Byte(), width As Integer, height As Integer) As Byte()
            Dim result(px.Length - 1) As Byte
            Dim starts As Integer() = {0, 4, 2, 1}
            Dim steps As Integer() = {8, 8, 4, 2}
            Dim src As Integer = 0
            For pass As Integer = 0 To 3
                Dim y As Integer = starts(pass)
                While y < height
                    Array.Copy(px, src * width, result, y * width, width)
                    src += 1
                    y += steps(pass)
                End While
            Next
            Return result
        End Function

        Public Shared Function LzwDecode(data As Byte(), minCode As Integer, pixelCount As Integer) As Byte()
            Dim output(pixelCount - 1) As Byte
            Dim clear As Integer = 1 << minCode
            Dim eoi As Integer = clear + 1
            Dim prefix(4095) As Integer
            Dim suffix(4095) As Byte
            Dim stack(4096) As Byte
            For i As Integer = 0 To clear - 1
                suffix(i) = CByte(i And 255)
            Next
            Dim codeSize As Integer = minCode + 1
            Dim mask As Integer = (1 << codeSize) - 1
            Dim available As Integer = clear + 2
            Dim oldCode As Integer = -1
            Dim first As Integer = 0
            Dim datum As Integer = 0
            Dim bits As Integer = 0
            Dim outPos As Integer = 0
            For Each b As Byte In data
                datum = datum Or (CInt(b) << bits)
                bits += 8
                While bits >= codeSize
                    Dim code As Integer = datum And mask
                    datum >>= codeSize
                    bits -= codeSize
                    If code = clear Then
                        codeSize = minCode + 1
                        mask = (1 << codeSize) - 1
                        available = clear + 2
                        oldCode = -1
                        Continue While
                    End If
                    If code = eoi Then Return output
                    If oldCode = -1 Then
                        If outPos < pixelCount Then output(outPos) = suffix(code)
                        outPos += 1
                        oldCode = code
                        first = code
                        Continue While
                    End If
                    Dim inCode As Integer = code
                    Dim top As Integer = 0
                    If code >= available Then
                        stack(top) = CByte(first)
                        top += 1
                        code = oldCode
                    End If
                    While code >= clear
                        stack(top) = suffix(code)
                        top += 1
                        code = prefix(code)
                    End While
                    first = suffix(code)
                    stack(top) = CByte(first)
                    top += 1
                    If available < 4096 Then
                        prefix(available) = oldCode
                        suffix(available) = CByte(first)
                        available += 1
                        If (available And mask) = 0 AndAlso available < 4096 Then
                            codeSize += 1
                            mask = (1 << codeSize) - 1
                        End If
                    End If
                    oldCode = inCode
                    While top > 0
                        top -= 1
                        If outPos < pixelCount Then output(outPos) = stack(top)
                        outPos += 1
                    End While
                    If outPos >= pixelCount Then Return output
                End While
            Next
            Return output
        End Function

        Public Shared Function LzwEncode(px As Byte(), minCode As Integer) As Byte()
            Dim ms As New MemoryStream
            Dim clear As Integer = 1 << minCode
            Dim eoi As Integer = clear + 1
            Dim codeSize As Integer = minCode + 1
            Dim nextCode As Integer = clear + 2
            Dim dict As New Dictionary(Of Integer, Integer)
            Dim acc As Integer = 0
            Dim accBits As Integer = 0
            Dim emit As Action(Of Integer) =
                Sub(code As Integer)
                    acc = acc Or (code << accBits)
                    accBits += codeSize
                    While accBits >= 8
                        ms.WriteByte(CByte(acc And 255))
                        acc >>= 8
                        accBits -= 8
                    End While
                End Sub
            emit(clear)
            If px.Length > 0 Then
                Dim cur As Integer = px(0) And (clear - 1)
                For i As Integer = 1 To px.Length - 1
                    Dim k As Integer = px(i) And (clear - 1)
                    Dim key As Integer = (cur << 8) Or k
                    Dim found As Integer
                    If dict.TryGetValue(key, found) Then
                        cur = found
                    Else
                        emit(cur)
                        If nextCode < 4096 Then
                            dict(key) = nextCode
                            nextCode += 1
                            If nextCode > (1 << codeSize) AndAlso codeSize < 12 Then codeSize += 1
                        Else
                            emit(clear)
                            dict.Clear()
                            codeSize = minCode + 1
                            nextCode = clear + 2
                        End If
                        cur = k
                    End If
                Next
                emit(cur)
            End If
            emit(eoi)
            If accBits > 0 Then ms.WriteByte(CByte(acc And 255))
            Return ms.ToArray()
        End Function
    End Class
End Namespace
