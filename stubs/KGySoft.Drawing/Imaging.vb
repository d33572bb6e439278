' Stand-in for KGySoft.Drawing (not served by the package registry): KGySoft.Drawing.Imaging's
' GifEncoder, Palette, GifGraphicDisposalMethod and bitmap data interfaces. Only the members NPS.exe
' calls (NPSDocument.vb animated GIF save, mdlOpenSave.vb); the encoder really writes GIF files.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports StubsCommon

Namespace KGySoft.Drawing.Imaging

    Public Enum GifGraphicDisposalMethod
        NotSpecified = 0
        DoNotDispose = 1
        RestoreToBackground = 2
        RestoreToPrevious = 3
    End Enum

    Public Interface IBitmapData
        Inherits IDisposable
        ReadOnly Property Width As Integer
        ReadOnly Property Height As Integer
        ReadOnly Property PixelFormat As PixelFormat
    End Interface

    Public Interface IReadableBitmapData
        Inherits IBitmapData
        Function GetPixel(x As Integer, y As Integer) As Color
    End Interface

    Public Interface IWritableBitmapData
        Inherits IBitmapData
        Sub SetPixel(x As Integer, y As Integer, c As Color)
    End Interface

    Friend Class BitmapDataAccessor
        Implements IReadableBitmapData, IWritableBitmapData
        Friend ReadOnly Bitmap As Bitmap
        Friend Sub New(bmp As Bitmap)
            Bitmap = bmp
        End Sub
        Public ReadOnly Property Width As Integer Implements IBitmapData.Width
            Get
                Return Bitmap.Width
            End Get
        End Property
        Public ReadOnly Property Height As Integer Implements IBitmapData.Height
            Get
                Return Bitmap.Height
            End Get
        End Property
        Public ReadOnly Property PixelFormat As PixelFormat Implements IBitmapData.PixelFormat
            Get
                Return Bitmap.PixelFormat
            End Get
        End Property
        Public Function GetPixel(x As Integer, y As Integer) As Color Implements IReadableBitmapData.GetPixel
            Return Bitmap.GetPixel(x, y)
        End Function
        Public Sub SetPixel(x As Integer, y As Integer, c As Color) Implements IWritableBitmapData.SetPixel
            Bitmap.SetPixel(x, y, c)
        End Sub
        ''' <summary>
        ''' Dispose does nothing in this stub, since no lock was taken; in KGySoft, disposing bitmap
        ''' data releases the lock on the bitmap.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public NotInheritable Class Palette
        Friend ReadOnly Entries As Color()
        Public ReadOnly Property BackColor As Color
        Public ReadOnly Property AlphaThreshold As Byte
        Public ReadOnly Property Count As Integer
            Get
                Return Entries.Length
            End Get
        End Property
        Public Sub New(entries As IEnumerable(Of Color), Optional backColor As Color = Nothing, Optional alphaThreshold As Byte = 128,
                       Optional customGetNearestColorIndex As Func(Of Color, Integer) = Nothing)
            ' customGetNearestColorIndex is ignored in this stub, unlike KGySoft, where the
            ' delegate replaces the palette's own nearest-colour lookup.
            Me.Entries = New List(Of Color)(entries).ToArray()
            _BackColor = backColor
            _AlphaThreshold = alphaThreshold
        End Sub
    End Class

    ''' <summary>Writes GIF frames as they are added. The file is kept complete (trailer written) after each frame.</summary>
    Public NotInheritable Class GifEncoder
        Private ReadOnly stream As Stream
        Private ReadOnly size As Size
        Private ReadOnly writer As BinaryWriter
        Private headerWritten As Boolean
        Private file As New GifFileData

        Public Property GlobalPalette As Palette
        ''' <summary>Number of repeats; 0 loops forever; Nothing writes no looping extension.</summary>
        Public Property RepeatCount As Integer?

        Public Sub New(stream As Stream, logicalScreenSize As Size)
            Me.stream = stream
            Me.size = logicalScreenSize
            writer = New BinaryWriter(stream)
        End Sub

        Public Sub AddImage(imageData As IReadableBitmapData, Optional location As Point = Nothing, Optional delay As Integer = 0,
                            Optional disposalMethod As GifGraphicDisposalMethod = GifGraphicDisposalMethod.NotSpecified)
            ' Only bitmap data made by this stub's GetReadableBitmapData is accepted; any other
            ' IReadableBitmapData fails this cast with an InvalidCastException, unlike KGySoft,
            ' whose encoder takes any implementation of the interface.
            Dim bmp As Bitmap = CType(imageData, BitmapDataAccessor).Bitmap
            If location.X < 0 OrElse location.Y < 0 OrElse location.X + bmp.Width > size.Width OrElse location.Y + bmp.Height > size.Height Then
                Throw New ArgumentOutOfRangeException(NameOf(location), "The image does not fit in the logical screen.")
            End If
            If Not headerWritten Then
                file.ScreenWidth = size.Width
                file.ScreenHeight = size.Height
                If GlobalPalette IsNot Nothing Then file.GlobalPalette = Opaque(GlobalPalette.Entries)
                If RepeatCount.HasValue Then
                    file.ApplicationId = System.Text.Encoding.ASCII.GetBytes("NETSCAPE2.0")
                    Dim n As Integer = RepeatCount.Value
                    file.ApplicationData = New Byte() {1, CByte(n And 255), CByte((n >> 8) And 255)}
                End If
                GifCodec.Write(stream, file, False)
                headerWritten = True
            ElseIf stream.CanSeek Then
                stream.Seek(-1, SeekOrigin.Current)
            End If
            Dim f As GifFrameData = IndexedFrame.FromBitmap(bmp, GlobalPalette)
            f.Left = location.X
            f.Top = location.Y
            f.Delay = delay
            f.Disposal = CInt(disposalMethod)
            f.HasControlExtension = True
            If f.LocalPalette Is Nothing AndAlso file.GlobalPalette Is Nothing Then f.LocalPalette = New Color() {Color.Black, Color.White}
            GifCodec.WriteFrame(writer, file, f)
            writer.Write(CByte(&H3B))
            writer.Flush()
        End Sub

        Friend Shared Function Opaque(pal As Color()) As Color()
            Dim r(pal.Length - 1) As Color
            For i As Integer = 0 To pal.Length - 1
                r(i) = Color.FromArgb(255, pal(i))
            Next
            If r.Length = 0 Then Return New Color() {Color.Black}
            Return r
        End Function
    End Class

    ''' <summary>Turns a bitmap into GIF frame indices: indexed bitmaps keep theirs, others get a palette of their colours.</summary>
    Friend NotInheritable Class IndexedFrame
        Public Shared Function FromBitmap(bmp As Bitmap, globalPalette As Palette) As GifFrameData
            Dim f As New GifFrameData With {.Width = bmp.Width, .Height = bmp.Height}
            Dim w As Integer = bmp.Width, h As Integer = bmp.Height
            f.Pixels = New Byte(w * h - 1) {}
            If (bmp.PixelFormat And PixelFormat.Indexed) <> 0 Then
                Dim pal As Color() = bmp.Palette.Entries
                Dim idx As Byte() = ReadIndices(bmp)
                Array.Copy(idx, f.Pixels, idx.Length)
                For i As Integer = 0 To pal.Length - 1
                    If pal(i).A < 128 Then
                        f.TransparentIndex = i
                        Exit For
                    End If
                Next
                If globalPalette Is Nothing OrElse Not SamePalette(pal, globalPalette.Entries) Then f.LocalPalette = GifEncoder.Opaque(pal)
                Return f
            End If
            Dim argb As Integer() = ReadArgb(bmp)
            Dim map As New Dictionary(Of Integer, Integer)
            Dim colors As New List(Of Color)
            If globalPalette IsNot Nothing Then
                For Each c In globalPalette.Entries
                    colors.Add(c)
                Next
            End If
            For i As Integer = 0 To argb.Length - 1
                Dim c As Color = Color.FromArgb(argb(i))
                If c.A < 128 Then
                    If f.TransparentIndex < 0 Then
                        f.TransparentIndex = IndexOfTransparent(colors)
                    End If
                    f.Pixels(i) = CByte(f.TransparentIndex)
                    Continue For
                End If
                Dim key As Integer = c.ToArgb() Or &HFF000000
                Dim ix As Integer
                If Not map.TryGetValue(key, ix) Then
                    ix = colors.FindIndex(Function(p) p.A >= 128 AndAlso p.ToArgb() = key)
                    If ix < 0 Then
                        If colors.Count < 256 Then
                            colors.Add(Color.FromArgb(key))
                            ix = colors.Count - 1
                        Else
                            ix = Nearest(colors, c)
                        End If
                    End If
                    map(key) = ix
                End If
                f.Pixels(i) = CByte(ix)
            Next
            If globalPalette Is Nothing OrElse colors.Count <> globalPalette.Entries.Length Then f.LocalPalette = GifEncoder.Opaque(colors.ToArray())
            Return f
        End Function

        Private Shared Function IndexOfTransparent(colors As List(Of Color)) As Integer
            For i As Integer = 0 To colors.Count - 1
                If colors(i).A < 128 Then Return i
            Next
            If colors.Count < 256 Then
                colors.Add(Color.Transparent)
                Return colors.Count - 1
            End If
            Return 0
        End Function

        Private Shared Function SamePalette(a As Color(), b As Color()) As Boolean
            If a.Length <> b.Length Then Return False
            For i As Integer = 0 To a.Length - 1
                If (a(i).ToArgb() Or &HFF000000) <> (b(i).ToArgb() Or &HFF000000) Then Return False
            Next
            Return True
        End Function

        Friend Shared Function Nearest(colors As IList(Of Color), c As Color) As Integer
            Dim best As Integer = 0, bestD As Integer = Integer.MaxValue
            For i As Integer = 0 To colors.Count - 1
                Dim p As Color = colors(i)
                If p.A < 128 Then Continue For
                Dim d As Integer = (CInt(p.R) - c.R) ^ 2 + (CInt(p.G) - c.G) ^ 2 + (CInt(p.B) - c.B) ^ 2
                If d < bestD Then
                    bestD = d
                    best = i
                End If
            Next
            Return best
        End Function

        Friend Shared Function ReadArgb(bmp As Bitmap) As Integer()
            Dim w As Integer = bmp.Width, h As Integer = bmp.Height
            Dim result(w * h - 1) As Integer
            Dim src As Bitmap = bmp
            If bmp.PixelFormat <> PixelFormat.Format32bppArgb Then
                src = New Bitmap(w, h, PixelFormat.Format32bppArgb)
                Using g As Graphics = Graphics.FromImage(src)
                    g.DrawImage(bmp, New Rectangle(0, 0, w, h), 0, 0, w, h, GraphicsUnit.Pixel)
                End Using
            End If
            Dim bd As BitmapData = src.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            For y As Integer = 0 To h - 1
                Runtime.InteropServices.Marshal.Copy(IntPtr.Add(bd.Scan0, y * bd.Stride), result, y * w, w)
            Next
            src.UnlockBits(bd)
            If src IsNot bmp Then src.Dispose()
            Return result
        End Function

        ''' <summary>One byte per pixel from a 1, 4 or 8 bpp indexed bitmap.</summary>
        Friend Shared Function ReadIndices(bmp As Bitmap) As Byte()
            Dim w As Integer = bmp.Width, h As Integer = bmp.Height
            Dim bpp As Integer = Image.GetPixelFormatSize(bmp.PixelFormat)
            Dim bd As BitmapData = bmp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, bmp.PixelFormat)
            Dim row(Math.Abs(bd.Stride) - 1) As Byte
            Dim result(w * h - 1) As Byte
            For y As Integer = 0 To h - 1
                Runtime.InteropServices.Marshal.Copy(IntPtr.Add(bd.Scan0, y * bd.Stride), row, 0, row.Length)
                For x As Integer = 0 To w - 1
                    Select Case bpp
                        Case 8 : result(y * w + x) = row(x)
                        Case 4 : result(y * w + x) = CByte((row(x \ 2) >> If(x Mod 2 = 0, 4, 0)) And 15)
                        Case Else : result(y * w + x) = CByte((row(x \ 8) >> (7 - x Mod 8)) And 1)
                    End Select
                Next
            Next
            bmp.UnlockBits(bd)
            Return result
        End Function
    End Class
End Namespace
