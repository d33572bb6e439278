''' <summary>
''' Reads and writes palette files: NPS palettes (*.npl, an INI-like text file whose [Colors]
''' section lists "color=name" lines in version 2, or "color name" lines before it) and Windows
''' palettes (*.pal, RIFF "PAL " with one "data" chunk).
''' </summary>
Public Module mdlPaletteLoader

    ''' <summary>
    ''' The colour texts of an NPS palette file, in file order, at most MaxColors of them.
    ''' </summary>
    Public Function LoadColorsFromFile(Filename As String, Optional MaxColors As Integer = Integer.MaxValue) As List(Of String)
        Return LoadNamedColorsFromFile(Filename, MaxColors).Select(Function(p) p.Key).ToList
    End Function

    ''' <summary>
    ''' The swatches of an NPS palette file as (colour text, name) pairs; a swatch without a name
    ''' is named by its colour text. Version 2 lines are "color=name", older ones "color name".
    ''' </summary>
    Friend Function LoadNamedColorsFromFile(Filename As String, Optional MaxColors As Integer = Integer.MaxValue) As List(Of KeyValuePair(Of String, String))
        Dim res As New List(Of KeyValuePair(Of String, String))
        Dim section As String = ""
        Dim version As String = ""
        For Each rawLine In IO.File.ReadAllLines(Filename)
            If res.Count >= MaxColors Then Exit For
            Dim line As String = rawLine.Trim
            If line = "" OrElse line.StartsWith(";") Then Continue For
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                section = line.Substring(1, line.Length - 2).Trim.ToLower
                Continue For
            End If
            If section = "nps palette" Then
                Dim eq As Integer = line.IndexOf("="c)
                If eq > 0 AndAlso line.Substring(0, eq).Trim.ToLower = "fileversion" Then
                    version = line.Substring(eq + 1).Trim.Split("."c)(0)
                End If
                Continue For
            End If
            If section = "colors" OrElse (section = "" AndAlso version = "") Then
                Dim col, name As String
                If version = "2" Then
                    col = mdlStrings.UpUntil(line, "=", 0).Trim
                    name = If(line.Contains("="), line.Substring(line.IndexOf("="c) + 1).Trim, "")
                Else
                    col = mdlStrings.UpUntil(line, " ", 0).Trim
                    name = If(line.Contains(" "), line.Substring(line.IndexOf(" "c) + 1).Trim, "")
                End If
                If name = "" Then name = col
                If col <> "" Then res.Add(New KeyValuePair(Of String, String)(col, name))
            End If
        Next
        Return res
    End Function

    ''' <summary>
    ''' The colours of an NPS palette file; entries that don't resolve to a colour are left out.
    ''' </summary>
    Public Function LoadResolvedColorsFromFile(Filename As String, Optional MaxColors As Integer = Integer.MaxValue) As List(Of Color)
        Dim res As New List(Of Color)
        For Each s In LoadColorsFromFile(Filename)
            If res.Count >= MaxColors Then Exit For
            Dim c As Color = ResolveColor(s)
            If c <> Color.Empty Then res.Add(c)
        Next
        Return res
    End Function

    ''' <summary>
    ''' Writes Colors as a version 2 NPS palette; semi-transparent colours as rgba(), the others as
    ''' #RRGGBB.
    ''' </summary>
    Public Sub SaveColorsToFile(Filename As String, Colors As List(Of Color))
        Using sw As New IO.StreamWriter(Filename)
            sw.WriteLine("[NPS Palette]")
            sw.WriteLine("FileVersion=2.0")
            sw.WriteLine("Columns=16")
            sw.WriteLine("Border=True")
            sw.WriteLine()
            sw.WriteLine("[Colors]")
            For Each c In Colors
                sw.WriteLine(ConvertColor(c, If(c.A < 255, NPSColorFormat.CSS3_RGBA, NPSColorFormat.HTML)))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Reads a Windows RIFF palette (*.pal). Colours are opaque (the flags byte is not alpha).
    ''' </summary>
    Public Function LoadPALColors(Filename As String) As List(Of Color)
        Dim res As New List(Of Color)
        Using br As New IO.BinaryReader(IO.File.OpenRead(Filename))
            If New String(br.ReadChars(4)) <> "RIFF" Then Throw New IO.InvalidDataException("Not a RIFF palette file")
            br.ReadInt32()
            If New String(br.ReadChars(4)) <> "PAL " Then Throw New IO.InvalidDataException("Not a RIFF palette file")
            Do While br.BaseStream.Position + 8 <= br.BaseStream.Length
                Dim chunk As New String(br.ReadChars(4))
                Dim size As Integer = br.ReadInt32()
                If chunk = "data" Then
                    br.ReadInt16() ' palette version, &H300
                    Dim count As Integer = br.ReadInt16()
                    For i = 1 To count
                        Dim r = br.ReadByte(), g = br.ReadByte(), b = br.ReadByte()
                        br.ReadByte() ' flags
                        res.Add(Color.FromArgb(255, r, g, b))
                    Next
                    Exit Do
                End If
                br.BaseStream.Seek(size + (size And 1), IO.SeekOrigin.Current)
            Loop
        End Using
        Return res
    End Function

    ''' <summary>
    ''' Writes a Windows RIFF palette (*.pal); alpha is not kept.
    ''' </summary>
    Public Sub SavePALColors(Filename As String, Colors As List(Of Color))
        Using bw As New IO.BinaryWriter(IO.File.Create(Filename))
            Dim dataSize As Integer = 4 + 4 * Colors.Count
            bw.Write("RIFF".ToCharArray)
            bw.Write(4 + 8 + dataSize)
            bw.Write("PAL ".ToCharArray)
            bw.Write("data".ToCharArray)
            bw.Write(dataSize)
            bw.Write(CShort(&H300))
            bw.Write(CShort(Colors.Count))
            For Each c In Colors
                bw.Write(c.R) : bw.Write(c.G) : bw.Write(c.B) : bw.Write(CByte(0))
            Next
        End Using
    End Sub
End Module
