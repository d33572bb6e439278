''' <summary>
''' Builds a palette of at most NumColors from the colours of an image by median cut: the box of
''' colours with the widest channel range is split at the median pixel of that channel until there
''' are NumColors boxes; each box gives the average of its pixels. Fully transparent pixels are
''' left out (a transparent entry is added by the caller when wanted), but for an image that has no
''' other the palette is that one transparent entry.
''' </summary>
Public Class MedianCutQuantizer

    Private Class ColorBox
        Public Colors As List(Of KeyValuePair(Of Integer, Integer)) ' (RGB, pixel count)
        Public Function Range(Channel As Integer) As Integer
            Dim mn As Integer = 255, mx As Integer = 0
            For Each c In Colors
                Dim v As Integer = (c.Key >> (16 - 8 * Channel)) And 255
                If v < mn Then mn = v
                If v > mx Then mx = v
            Next
            Return mx - mn
        End Function
        Public Function WidestChannel() As Integer
            Dim best As Integer = 0
            For ch = 1 To 2
                If Range(ch) > Range(best) Then best = ch
            Next
            Return best
        End Function
        Public Function Average() As Color
            Dim r, g, b, n As Long
            For Each c In Colors
                r += ((c.Key >> 16) And 255) * c.Value
                g += ((c.Key >> 8) And 255) * c.Value
                b += (c.Key And 255) * c.Value
                n += c.Value
            Next
            Return Color.FromArgb(255, CInt(r \ n), CInt(g \ n), CInt(b \ n))
        End Function
    End Class

    Public Shared Function GeneratePaletteMedianCut(bmf As FastBitmap, NumColors As Integer) As List(Of Color)
        Dim counts As New Dictionary(Of Integer, Integer)
        For i = 0 To bmf.Pixels.Length - 1 Step 4
            Dim col As Color = FastBitmap.GetPixelFromArrayIndex(bmf.Pixels, i)
            If col.A = 0 Then Continue For
            Dim key As Integer = col.ToArgb And &HFFFFFF
            Dim n As Integer
            counts.TryGetValue(key, n)
            counts(key) = n + 1
        Next

        Dim result As New List(Of Color)
        ' An image whose pixels are all fully transparent gets one entry: transparent.
        If counts.Count = 0 AndAlso NumColors > 0 Then result.Add(Color.Transparent)
        If counts.Count = 0 OrElse NumColors < 1 Then Return result

        Dim boxes As New List(Of ColorBox) From {New ColorBox With {.Colors = counts.ToList}}
        Do While boxes.Count < NumColors
            ' Split the box with the widest range that still holds more than one colour.
            Dim target As ColorBox = Nothing
            Dim targetRange As Integer = -1
            For Each bx In boxes
                If bx.Colors.Count < 2 Then Continue For
                Dim r As Integer = bx.Range(bx.WidestChannel)
                If r > targetRange Then target = bx : targetRange = r
            Next
            If target Is Nothing Then Exit Do

            Dim ch As Integer = target.WidestChannel
            Dim shift As Integer = 16 - 8 * ch
            target.Colors.Sort(Function(x, y) ((x.Key >> shift) And 255).CompareTo((y.Key >> shift) And 255))
            Dim total As Long = target.Colors.Sum(Function(c) CLng(c.Value))
            Dim acc As Long = 0
            Dim cut As Integer = 1
            For i = 0 To target.Colors.Count - 2
                acc += target.Colors(i).Value
                cut = i + 1
                If acc * 2 >= total Then Exit For
            Next
            Dim upper As New ColorBox With {.Colors = target.Colors.GetRange(cut, target.Colors.Count - cut)}
            target.Colors = target.Colors.GetRange(0, cut)
            boxes.Add(upper)
        Loop

        For Each bx In boxes
            result.Add(bx.Average)
        Next
        Return result
    End Function
End Class

''' <summary>
''' Divides a colour space into 256 equal cells (RGB: 8 x 8 x 4; HSL: 16 hues x 4 x 4; Lab: 4 x 8
''' x 8) and gives, for each cell the image uses, the average colour of its pixels. The number of
''' colours is at most 256 whatever the caller asks for.
''' </summary>
Public Class UniformQuantizer

    Public Shared Function GeneratePaletteUniform(bmf As FastBitmap, ColorSpace As NPSColorSpace) As List(Of Color)
        Dim sums As New SortedDictionary(Of Integer, Long())
        For i = 0 To bmf.Pixels.Length - 1 Step 4
            Dim col As Color = FastBitmap.GetPixelFromArrayIndex(bmf.Pixels, i)
            If col.A = 0 Then Continue For
            Dim cell As Integer = GetCell(col, ColorSpace)
            Dim s As Long() = Nothing
            If Not sums.TryGetValue(cell, s) Then
                s = New Long(3) {}
                sums.Add(cell, s)
            End If
            s(0) += col.R : s(1) += col.G : s(2) += col.B : s(3) += 1
        Next
        Dim result As New List(Of Color)
        For Each s In sums.Values
            result.Add(Color.FromArgb(255, CInt(s(0) \ s(3)), CInt(s(1) \ s(3)), CInt(s(2) \ s(3))))
        Next
        Return result
    End Function

    Private Shared Function GetCell(col As Color, ColorSpace As NPSColorSpace) As Integer
        Select Case ColorSpace
            Case NPSColorSpace.HSL
                Dim h, s, l As Integer
                ColorSpaces.HSL.RGBtoHSL(col.R, col.G, col.B, h, s, l)
                Return (Math.Min(15, h * 16 \ 361) << 4) Or (Math.Min(3, s \ 64) << 2) Or Math.Min(3, l \ 64)
            Case NPSColorSpace.Lab, NPSColorSpace.HCL
                Dim l, a, b As Single
                ColorSpaces.Lab.RGBToLab(col.R, col.G, col.B, l, a, b)
                Dim li As Integer = Math.Max(0, Math.Min(3, CInt(Math.Floor(l / 25.01))))
                Dim ai As Integer = Math.Max(0, Math.Min(7, CInt(Math.Floor((a + 128) / 32))))
                Dim bi As Integer = Math.Max(0, Math.Min(7, CInt(Math.Floor((b + 128) / 32))))
                Return (li << 6) Or (ai << 3) Or bi
            Case Else
                Return ((col.R >> 5) << 5) Or ((col.G >> 5) << 2) Or (col.B >> 6)
        End Select
    End Function
End Class

Public Module mdlQuantizers
    ''' <summary>
    ''' A copy of Image in which every pixel is the nearest colour of Palette. With Dither, the
    ''' error of each pixel is spread to its neighbours (Floyd-Steinberg). Fully transparent pixels
    ''' stay transparent.
    ''' </summary>
    Public Function QuantizeImage(Image As Bitmap, Palette As List(Of Color), Dither As Boolean) As Bitmap
        If Palette Is Nothing OrElse Palette.Count = 0 Then Throw New ArgumentException("Palette must contain at least one color")
        Dim finder As New ColorFinder(Palette.ToArray)
        Dim src As New FastBitmap(New Bitmap(Image))
        Dim w As Integer = src.Width, h As Integer = src.Height
        Dim errR(w + 1), errG(w + 1), errB(w + 1), nextR(w + 1), nextG(w + 1), nextB(w + 1) As Single
        For y = 0 To h - 1
            For x = 0 To w - 1
                Dim c As Color = src.GetPixel(x, y)
                If c.A = 0 Then Continue For
                Dim want As Color = c
                If Dither Then
                    want = Color.FromArgb(c.A, Clamp(c.R + errR(x + 1)), Clamp(c.G + errG(x + 1)), Clamp(c.B + errB(x + 1)))
                End If
                Dim p As Color = Palette(finder.GetNearestColorIndex(want))
                src.SetPixel(x, y, Color.FromArgb(If(p.A = 255, c.A, p.A), p.R, p.G, p.B))
                If Dither Then
                    Dim er As Single = CSng(want.R) - p.R, eg As Single = CSng(want.G) - p.G, eb As Single = CSng(want.B) - p.B
                    errR(x + 2) += er * 7 / 16 : errG(x + 2) += eg * 7 / 16 : errB(x + 2) += eb * 7 / 16
                    nextR(x) += er * 3 / 16 : nextG(x) += eg * 3 / 16 : nextB(x) += eb * 3 / 16
                    nextR(x + 1) += er * 5 / 16 : nextG(x + 1) += eg * 5 / 16 : nextB(x + 1) += eb * 5 / 16
                    nextR(x + 2) += er / 16 : nextG(x + 2) += eg / 16 : nextB(x + 2) += eb / 16
                End If
            Next
            If Dither Then
                errR = nextR : errG = nextG : errB = nextB
                nextR = New Single(w + 1) {} : nextG = New Single(w + 1) {} : nextB = New Single(w + 1) {}
            End If
        Next
        Return src.ImageData
    End Function

    Private Function Clamp(v As Single) As Integer
        Return CInt(Math.Max(0, Math.Min(255, v)))
    End Function
End Module
