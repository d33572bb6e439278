''' <summary>
''' Palette generation by median cut: the image's colours are split at the median of their widest
''' channel until there are as many boxes as colours wanted; each box gives its average colour.
''' </summary>
Public Class MedianCutQuantizer

    Public Shared Function GeneratePaletteMedianCut(Image As FastBitmap, NumColors As Integer) As List(Of Color)
        Dim colors As New List(Of Integer)
        Dim seen As New HashSet(Of Integer)
        For i = 0 To Image.Pixels.Length - 4 Step 4
            If Image.Pixels(i + ImgFmt.ALPHA) = 0 Then Continue For
            Dim c As Integer = (CInt(Image.Pixels(i + ImgFmt.RED)) << 16) Or (CInt(Image.Pixels(i + ImgFmt.GREEN)) << 8) Or Image.Pixels(i + ImgFmt.BLUE)
            colors.Add(c)
            seen.Add(c)
        Next
        Dim result As New List(Of Color)
        If colors.Count = 0 OrElse NumColors < 1 Then Return result
        If seen.Count <= NumColors Then
            For Each c In seen
                result.Add(Color.FromArgb(255, Color.FromArgb(c)))
            Next
            Return result
        End If
        Dim boxes As New List(Of List(Of Integer)) From {colors}
        While boxes.Count < NumColors
            ' The box with the widest channel range is split next.
            Dim best As Integer = -1, bestRange As Integer = 0, bestShift As Integer = 0
            For b = 0 To boxes.Count - 1
                If boxes(b).Count < 2 Then Continue For
                For Each shift In {16, 8, 0}
                    Dim mn As Integer = 255, mx As Integer = 0
                    For Each c In boxes(b)
                        Dim v As Integer = (c >> shift) And 255
                        If v < mn Then mn = v
                        If v > mx Then mx = v
                    Next
                    If mx - mn > bestRange Then bestRange = mx - mn : best = b : bestShift = shift
                Next
            Next
            If best < 0 Then Exit While
            Dim sh As Integer = bestShift
            Dim sorted = boxes(best).OrderBy(Function(c) (c >> sh) And 255).ToList()
            Dim mid As Integer = sorted.Count \ 2
            boxes(best) = sorted.GetRange(0, mid)
            boxes.Add(sorted.GetRange(mid, sorted.Count - mid))
        End While
        For Each box In boxes
            Dim r, g, bl As Long
            For Each c In box
                r += (c >> 16) And 255 : g += (c >> 8) And 255 : bl += c And 255
            Next
            result.Add(Color.FromArgb(255, CInt(r / box.Count), CInt(g / box.Count), CInt(bl / box.Count)))
        Next
        Return result
    End Function

End Class

''' <summary>
''' Fixed palettes spread evenly over a colour space, whatever the image holds: RGB 6x7x6 levels,
''' HSL 16 hues x 4 saturations x 4 lightnesses, Lab 4 lightnesses x 8 x 8 a/b steps.
''' </summary>
Public Class UniformQuantizer

    Public Shared Function GeneratePaletteUniform(Image As FastBitmap, ColorSpace As NPSColorSpace) As List(Of Color)
        Dim result As New List(Of Color)
        Select Case ColorSpace
            Case NPSColorSpace.HSL
                For h = 0 To 15
                    For s = 1 To 4
                        For l = 1 To 4
                            result.Add(ColorSpaces.HSL.HSLtoColor(h * 360 \ 16, s * 255 \ 4, l * 255 \ 5))
                        Next
                    Next
                Next
            Case NPSColorSpace.Lab
                For l = 1 To 4
                    For a = 0 To 7
                        For b = 0 To 7
                            result.Add(ColorSpaces.Lab.LabToColor(l * 100 \ 5, -96 + a * 192 \ 7, -96 + b * 192 \ 7))
                        Next
                    Next
                Next
            Case Else
                For r = 0 To 5
                    For g = 0 To 6
                        For b = 0 To 5
                            result.Add(Color.FromArgb(255, r * 255 \ 5, g * 255 \ 6, b * 255 \ 5))
                        Next
                    Next
                Next
        End Select
        Return result.Distinct().ToList()
    End Function

End Class
