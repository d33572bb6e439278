' Stand-in for WPF's PresentationCore (System.Windows.Media.Imaging GIF decoder/encoder, Color,
' PixelFormats) and WindowsBase's Freezable, which Mono lacks. Only the members NPS.exe calls
' (NPSDocument.vb, WPFWrappers.vb); they really decode and encode GIF files (stubs/Common/GifCodec.vb).
' Bitmap sources hold 8-bit palette indices (the only pixel format NPS hands them).
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports StubsCommon

Namespace System.Windows
    Public MustInherit Class Freezable
        Public ReadOnly Property IsFrozen As Boolean
        ''' <summary>
        ''' Only sets the flag, unlike WPF, where Freeze throws if the object can't be frozen and a
        ''' frozen object refuses changes; nothing here checks or enforces IsFrozen.
        ''' </summary>
        Public Sub Freeze()
            _IsFrozen = True
        End Sub
    End Class
End Namespace

Namespace System.Windows.Media
    Public Structure Color
        Public Property A As Byte
        Public Property R As Byte
        Public Property G As Byte
        Public Property B As Byte
        Public Shared Function FromArgb(a As Byte, r As Byte, g As Byte, b As Byte) As Color
            Return New Color With {.A = a, .R = r, .G = g, .B = b}
        End Function
    End Structure

    Public Structure PixelFormat
        Public ReadOnly Property BitsPerPixel As Integer
        Friend Sub New(bpp As Integer)
            _BitsPerPixel = bpp
        End Sub
    End Structure

    Public NotInheritable Class PixelFormats
        Public Shared ReadOnly Property Indexed8 As New PixelFormat(8)
    End Class
End Namespace

Namespace System.Windows.Media.Imaging
    <Flags>
    Public Enum BitmapCreateOptions
        None = 0
        PreservePixelFormat = 1
        DelayCreation = 2
        IgnoreColorProfile = 4
        IgnoreImageCache = 8
    End Enum

    Public Enum BitmapCacheOption
        [Default] = 0
        OnDemand = 0
        OnLoad = 1
        None = 2
    End Enum

    Public Class BitmapPalette
        Public ReadOnly Property Colors As IList(Of Color)
        Public Sub New(colors As IList(Of Color))
            _Colors = New List(Of Color)(colors).AsReadOnly()
        End Sub
    End Class

    Public MustInherit Class ImageMetadata
        Inherits Freezable
    End Class

    ''' <summary>GIF metadata as WPF's query paths name it (/grctlext/Delay, /imgdesc/Left, /appext/Data ...).</summary>
    Public Class BitmapMetadata
        Inherits ImageMetadata
        Friend ReadOnly Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Public Function GetQuery(query As String) As Object
            Dim v As Object = Nothing
            Values.TryGetValue(query, v)
            Return v
        End Function
        Public Sub SetQuery(query As String, value As Object)
            Values(query) = value
        End Sub
    End Class

    Public NotInheritable Class InPlaceBitmapMetadataWriter
        Inherits BitmapMetadata
    End Class

    Public Class BitmapSource
        Inherits Freezable
        Friend Pixels As Byte()
        Friend PaletteColors As List(Of Color)
        Friend _Metadata As BitmapMetadata
        Public ReadOnly Property PixelWidth As Integer
        Public ReadOnly Property PixelHeight As Integer
        Public ReadOnly Property DpiX As Double = 96
        Public ReadOnly Property DpiY As Double = 96
        Public ReadOnly Property Format As PixelFormat = PixelFormats.Indexed8
        Public ReadOnly Property Palette As BitmapPalette
            Get
                Return New BitmapPalette(PaletteColors)
            End Get
        End Property
        Public Overridable ReadOnly Property Metadata As ImageMetadata
            Get
                Return _Metadata
            End Get
        End Property

        Friend Sub New(width As Integer, height As Integer, pixels As Byte(), palette As List(Of Color))
            _PixelWidth = width
            _PixelHeight = height
            Me.Pixels = pixels
            Me.PaletteColors = palette
        End Sub

        Public Shared Function Create(pixelWidth As Integer, pixelHeight As Integer, dpiX As Double, dpiY As Double,
                                      pixelFormat As PixelFormat, palette As BitmapPalette, buffer As IntPtr,
                                      bufferSize As Integer, stride As Integer) As BitmapSource
            ' Any format other than 8 bits per pixel throws here, while WPF's BitmapSource.Create
            ' accepts its other pixel formats. Unlike WPF, bufferSize is never checked against
            ' stride and height.
            If pixelFormat.BitsPerPixel <> 8 Then Throw New NotSupportedException("Only Indexed8 is supported.")
            Dim px(pixelWidth * pixelHeight - 1) As Byte
            For y As Integer = 0 To pixelHeight - 1
                Marshal.Copy(IntPtr.Add(buffer, y * stride), px, y * pixelWidth, pixelWidth)
            Next
            Dim bs As New BitmapSource(pixelWidth, pixelHeight, px, New List(Of Color)(palette.Colors))
            bs._DpiX = dpiX
            bs._DpiY = dpiY
            Return bs
        End Function
    End Class

    Public NotInheritable Class BitmapFrame
        Inherits BitmapSource
        Friend Sub New(width As Integer, height As Integer, pixels As Byte(), palette As List(Of Color), md As BitmapMetadata)
            MyBase.New(width, height, pixels, palette)
            _Metadata = If(md, New BitmapMetadata)
        End Sub
        Public Shared Function Create(source As BitmapSource) As BitmapFrame
            Dim md As New InPlaceBitmapMetadataWriter
            If source._Metadata IsNot Nothing Then
                For Each kv In source._Metadata.Values
                    md.Values(kv.Key) = kv.Value
                Next
            End If
            Return New BitmapFrame(source.PixelWidth, source.PixelHeight, source.Pixels, source.PaletteColors, md)
        End Function
        Public Function CreateInPlaceBitmapMetadataWriter() As InPlaceBitmapMetadataWriter
            Return TryCast(_Metadata, InPlaceBitmapMetadataWriter)
        End Function
    End Class

    Public MustInherit Class BitmapDecoder
        Public ReadOnly Property Frames As ReadOnlyCollection(Of BitmapFrame)
        Public ReadOnly Property Metadata As BitmapMetadata
        Friend Sub New(frames As IList(Of BitmapFrame), md As BitmapMetadata)
            _Frames = New ReadOnlyCollection(Of BitmapFrame)(frames)
            _Metadata = md
        End Sub
    End Class

    Public NotInheritable Class GifBitmapDecoder
        Inherits BitmapDecoder
        ''' <summary>
        ''' Both options are ignored, unlike WPF. The whole stream is read and decoded here, during
        ''' construction, whatever the cache option.
        ''' </summary>
        Public Sub New(bitmapStream As Stream, createOptions As BitmapCreateOptions, cacheOption As BitmapCacheOption)
            MyClass.New(GifCodec.Read(bitmapStream))
        End Sub
        Private Sub New(g As GifFileData)
            MyBase.New(ToFrames(g), FileMetadata(g))
        End Sub
        Private Shared Function FileMetadata(g As GifFileData) As BitmapMetadata
            Dim md As New BitmapMetadata
            md.Values("/logscrdesc/GlobalColorTableFlag") = g.GlobalPalette IsNot Nothing
            md.Values("/logscrdesc/Width") = CUShort(g.ScreenWidth)
            md.Values("/logscrdesc/Height") = CUShort(g.ScreenHeight)
            If g.ApplicationId IsNot Nothing Then
                md.Values("/appext/Application") = g.ApplicationId
                md.Values("/appext/Data") = g.ApplicationData
            End If
            Return md
        End Function
        Private Shared Function ToFrames(g As GifFileData) As List(Of BitmapFrame)
            Dim frames As New List(Of BitmapFrame)
            For Each f As GifFrameData In g.Frames
                Dim pal As New List(Of Color)
                For Each c As Drawing.Color In g.FramePalette(f)
                    pal.Add(Color.FromArgb(c.A, c.R, c.G, c.B))
                Next
                Dim md As New BitmapMetadata
                If f.HasControlExtension Then
                    md.Values("/grctlext/Delay") = CUShort(f.Delay)
                    md.Values("/grctlext/Disposal") = CByte(f.Disposal)
                    md.Values("/grctlext/TransparencyFlag") = f.TransparentIndex >= 0
                End If
                md.Values("/imgdesc/Left") = CUShort(f.Left)
                md.Values("/imgdesc/Top") = CUShort(f.Top)
                md.Values("/imgdesc/Width") = CUShort(f.Width)
                md.Values("/imgdesc/Height") = CUShort(f.Height)
                frames.Add(New BitmapFrame(f.Width, f.Height, f.Pixels, pal, md))
            Next
            Return frames
        End Function
    End Class

    Public MustInherit Class BitmapEncoder
        Public ReadOnly Property Frames As IList(Of BitmapFrame) = New List(Of BitmapFrame)
        Public MustOverride Sub Save(stream As Stream)
    End Class

    ''' <summary>Writes every frame with its own colour table; palette entries with alpha 0 become the transparent index.</summary>
    Public NotInheritable Class GifBitmapEncoder
        Inherits BitmapEncoder
        ''' <summary>
        ''' Unlike WPF, whose encoder allows Save only once, this one can be saved again. Each call
        ''' builds the file anew from Frames.
        ''' </summary>
        Public Overrides Sub Save(stream As Stream)
            Dim g As New GifFileData
            For Each fr As BitmapFrame In Frames
                Dim md As BitmapMetadata = TryCast(fr.Metadata, BitmapMetadata)
                Dim f As New GifFrameData
                f.Width = fr.PixelWidth
                f.Height = fr.PixelHeight
                f.Pixels = fr.Pixels
                Dim pal As New List(Of Drawing.Color)
                For Each c As Color In fr.PaletteColors
                    If c.A = 0 AndAlso f.TransparentIndex < 0 Then f.TransparentIndex = pal.Count
                    pal.Add(Drawing.Color.FromArgb(255, c.R, c.G, c.B))
                Next
                If pal.Count = 0 Then pal.Add(Drawing.Color.Black)
                f.LocalPalette = pal.ToArray()
                If md IsNot Nothing Then
                    f.Left = CInt(If(md.GetQuery("/imgdesc/Left"), 0))
                    f.Top = CInt(If(md.GetQuery("/imgdesc/Top"), 0))
                    f.Delay = CInt(If(md.GetQuery("/grctlext/Delay"), 0))
                    f.Disposal = CInt(If(md.GetQuery("/grctlext/Disposal"), 0))
                End If
                g.ScreenWidth = Math.Max(g.ScreenWidth, f.Left + f.Width)
                g.ScreenHeight = Math.Max(g.ScreenHeight, f.Top + f.Height)
                g.Frames.Add(f)
            Next
            GifCodec.Write(stream, g)
        End Sub
    End Class
End Namespace
