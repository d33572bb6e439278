#Region "Imports"

Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports System.Xml.Linq
#End Region

Public Module mdlCustomBrushes
    Private Spacer32 As Bitmap
    Public CustomBrushesMenu As New ToolStripMenuItem
    Public NPSCustomBrushes As New ArrayList
    Public Sub LoadCustomBrushes()
        ' Blank image sized to the UI scale, so items without a thumbnail keep their text aligned
        ' with thumbnailed ones.
        Spacer32 = New Bitmap(CInt(32 * PaintFormScaleFactor.Width), CInt(32 * PaintFormScaleFactor.Height))

        CustomBrushesMenu.DropDownItems.Clear()

        ' Rebuilds both the menu and the list from scratch, so calling this again does not
        ' duplicate entries.
        NPSCustomBrushes.Clear()
        UpdateSplashProgressLarge("Loading custom brushes", False)
        DebMsg("Loading custom brushes", NPSDebugMessageType.PlainText)
        AddBrushFolder("", CustomBrushesMenu)

    End Sub
    Private Sub AddBrushFolder(ByVal fld As String, ByVal ParentMenu As ToolStripDropDownItem, Optional ByVal DirLevel As Integer = 0)
        ParentMenu.DropDownItems.Clear()
        Dim mnu As ToolStripMenuItem

        Dim nmnu As New ToolStripMenuItem
        nmnu.Text = "(Empty)"
        ' Shown only while the folder has no subfolders or files. The first entry added disposes
        ' it, which also removes it from the menu.
        nmnu.Enabled = False
        nmnu.ImageScaling = ToolStripItemImageScaling.None
        nmnu.Image = Spacer32
        nmnu.Name = "mnuCustomBrushEmpty" & ParentMenu.Name
        ParentMenu.DropDownItems.Add(nmnu)
        Dim brushfile As Bitmap

        Dim Files = GetFiles("Brushes" & fld, False)


        '''''''''Identify the brush file


        '''''''''If it's an Obsidian brush, read it's header

        '''''''''If it's a legacy brush, use it's format and files to determine the frames, effect method, etc.

        '''''''''Figure out if colors can be changed

        '''''''''Get the number of brush frames

        Dim Dirs = GetSubdirs("Brushes" & fld)

        ' Subfolders are listed before files, and each recurses one level deeper.
        For Each d As IO.DirectoryInfo In Dirs
            If Not nmnu Is Nothing Then nmnu.Dispose()

            Dim dmnu As New ToolStripMenuItem
            dmnu.Text = d.Name
            dmnu.ImageScaling = ToolStripItemImageScaling.None
            dmnu.Image = Spacer32
            ParentMenu.DropDownItems.Add(dmnu)
            AddBrushFolder(fld & "\" & d.Name, dmnu, DirLevel + 1)
        Next

        Dim n = 0
        For Each f As IO.FileInfo In Files
            n += 1
            If Not nmnu Is Nothing Then nmnu.Dispose()

            Dim ResultStr As String = ""

            Dim itm As NPSCustomBrush

            ' FileName is the path relative to Brushes, built from the file's folders up to Brushes.
            Select Case DirLevel
                Case 0
                    ResultStr = f.Name
                Case 1
                    ResultStr = f.Directory.Name & PathSeparator & f.Name
                Case 2
                    ResultStr = f.Directory.Parent.Name & PathSeparator & f.Directory.Name & PathSeparator & f.Name
                Case Else
                    ResultStr = f.Name
                    Dim PathDir As IO.DirectoryInfo = f.Directory
                    For lvl As Integer = 1 To DirLevel
                        ResultStr = PathDir.Name & PathSeparator & ResultStr
                        PathDir = PathDir.Parent
                    Next
            End Select

            ' File name without its extension, e.g. "star.png" becomes "star". An Obsidian header
            ' replaces it.
            Dim bname = Left(f.Name, Len(f.Name) - Len(f.Extension))
            itm = New NPSCustomBrush With {.FileName = ResultStr, .Name = bname}


            UpdateSplashProgressSmall(ResultStr)

            ''''''''''Load the brush from disk and determine type

            brushfile = BitmapFromFile(f.FullName)
            Dim bi As BrushInfoHeader
            If IsObsidianBrush(brushfile) Then
                ''''''''''This is an Obsidian brush.  Read it's header and set things up based on it's contents

                bi = ReadBrushHeader(brushfile)

                itm.Name = bi.BrushName
                itm.Author = bi.BrushAuthor
                itm.Version = bi.BrushVersion
                ' Assigned across two enum types by numeric value, so the brush enums and the
                ' custom brush enums must keep identical numbers.
                itm.ColorMode = bi.ColorMode
                itm.AnimationMode = bi.AnimationMode
                itm.TileCount = bi.TileCount
                itm.Spacing = bi.Spacing
                itm.AllowScaling = bi.AllowScaling
            Else
                ''''''''''This is a legacy brush.  Figure out the animation type and other info from the filename and directory contents

                bi = New BrushInfoHeader With {.BrushName = "(Unused)"}

                itm.IsLegacy = True

                itm.ColorMode = NPSCustomBrushColorMode.Monochrome

                itm.AnimationMode = NPSCustomBrushAnimationMode.None
                itm.TileCount = 1

                itm.Spacing = 0
                itm.AllowScaling = False
            End If
            ' The image the brush stamps: an Obsidian brush without its header rows, a legacy one whole.
            itm.ImageRaw = If(itm.IsLegacy, brushfile, GetObsidianBrushImage(brushfile, -1))
            itm.TileHeight = bi.TileHeight
            NPSCustomBrushes.Add(itm)

            ''''''''''Generate the thumbnail image

            Dim tmpimg As Bitmap

            tmpimg = New Bitmap(CInt(32 * PaintFormScaleFactor.Width), CInt(32 * PaintFormScaleFactor.Height))

            Using g As Graphics = Graphics.FromImage(tmpimg)
                Dim H As Integer = 0
                Try
                    Dim SrcY As Integer

                    If Not itm.IsLegacy Then
                        ' The thumbnail shows only the first tile of a tiled brush, skipping the
                        ' header rows, scaled to 32 by 32 units.
                        If bi.TileCount = 0 Or bi.TileCount = 1 Then
                            H = brushfile.Height - bi.HeaderHeight
                        Else
                            H = bi.TileHeight
                        End If
                        SrcY = bi.HeaderHeight
                    Else
                        H = brushfile.Height
                        SrcY = 0
                    End If
                    g.Clear(Color.White)
                    g.DrawImage(brushfile, New Rectangle(0, 0, tmpimg.Width, tmpimg.Height), New Rectangle(0, SrcY, brushfile.Width, H), GraphicsUnit.Pixel)
                Catch ex As Exception
                    ' The fallback reuses the single shared spacer bitmap.
                    tmpimg = Spacer32
                    MsgBox("Error while generating brush thumbnail")
                End Try
            End Using

            mnu = New ToolStripMenuItem
            ' n restarts in each folder, so these names are unique only within one submenu.
            mnu.Name = "mnuCustomBrush" & n
            mnu.Tag = itm
            mnu.Text = itm.Name
            mnu.ImageScaling = ToolStripItemImageScaling.None
            mnu.Image = tmpimg
            mnu.Visible = True

            AddHandler mnu.Click, AddressOf SOGlobalCustomBrushClickHandler
            ParentMenu.DropDownItems.Add(mnu)
        Next

    End Sub
    ''' <summary>
    '''     Detect whether the image is using the Obsidian brush format
    ''' </summary>
    ''' <param name="img">A <see cref="Bitmap"/> object to check</param>
    ''' <returns>
    '''     <see langword="True"/> if the check succeeded;
    '''     <see langword="False"/> if it failed.
    ''' </returns>
    ''' <exception cref="Exception">
    '''     <paramref name="img"/> is not a valid reference to a <see cref="Bitmap"/>
    ''' </exception>
    Public Function IsObsidianBrush(img As Bitmap) As Boolean
        ' An image narrower than four pixels makes GetPixel throw instead of returning False.
        If img Is Nothing Then Throw New Exception("null reference")

        ' Any other value returns False without reading further pixels.
        If img.GetPixel(0, 0).ToArgb = BrushInfoHeader.MagicWord Then
            Dim W1_Raw = img.GetPixel(2, 0).ToArgb()
            Dim W2_Raw = img.GetPixel(3, 0).ToArgb()
            ' Pixels 2 and 3 hold header bytes 8-15, low byte first, and must spell HeaderDesc.
            ' The size in pixel 1 is not checked here.
            If Chr(W1_Raw And 255) & Chr((W1_Raw And 65280) >> 8 And 255) & Chr((W1_Raw And 16711680) >> 16 And 255) & Chr((W1_Raw And -16777216) >> 24 And 255) & Chr(W2_Raw And 255) & Chr((W2_Raw And 65280) >> 8 And 255) & Chr((W2_Raw And 16711680) >> 16 And 255) & Chr((W2_Raw And -16777216) >> 24 And 255) = BrushInfoHeader.HeaderDesc Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function
    Public Function GetObsidianBrushImageArray(ByRef img As Bitmap) As List(Of Bitmap)
        Dim lst As New List(Of Bitmap)
        ' TileCount 0 gives an empty list. Each tile re-reads the header from the pixels.
        For n = 0 To ReadBrushHeader(img).TileCount - 1
            lst.Add(GetObsidianBrushImage(img, CShort(n)))
        Next
        Return lst
    End Function
    Public Function GetObsidianBrushImage(ByRef img As Bitmap, Optional ByVal TileNum As Short = 0) As Bitmap
        Dim bi = ReadBrushHeader(img)

        Dim ImgOutH As Integer = 0
        Dim PixelOffset As Integer = bi.HeaderHeight

        ' Tiles are stacked vertically below the header. Tile 3 with HeaderHeight 2 and TileHeight
        ' 32 starts at row 2 + 96 = 98. The product is a Short and throws OverflowException above
        ' 32767.
        If TileNum >= 0 Then
            PixelOffset += bi.TileHeight * TileNum
        End If

        ' A TileCount of 0 or 1 makes the whole body below the header one tile. A negative TileNum
        ' also returns the whole body.
        If TileNum >= 0 Then
            If bi.TileCount = 0 Or bi.TileCount = 1 Then
                ImgOutH = img.Height - bi.HeaderHeight
            Else
                ImgOutH = bi.TileHeight
            End If
        Else
            ImgOutH = img.Height - bi.HeaderHeight
        End If

        ' With TileCount 0, every non-negative index is rejected here.
        If TileNum >= bi.TileCount Then Throw New Exception("The specified tile index is out of range.")
        If PixelOffset + ImgOutH > img.Height Then Throw New Exception("The specified tile is located outside the physical bounds of the image.")

        Dim o As Bitmap = New Bitmap(img.Width, ImgOutH)
        Dim g = Graphics.FromImage(o)
        g.Clear(Color.Transparent)
        g.DrawImage(img, New Rectangle(0, 0, img.Width, ImgOutH), New Rectangle(0, PixelOffset, img.Width, ImgOutH), GraphicsUnit.Pixel)
        g.Dispose()

        Return o
    End Function
    ''' <summary>
    ''' Uses the supplied header instead of reading one from img. Offsets here start at row 0 of
    ''' img.
    ''' </summary>
    Public Function GetObsidianBrushImage(ByRef img As Bitmap, ByVal bih As BrushInfoHeader, Optional ByVal TileNum As Short = 0) As Bitmap
        Dim ImgOutH As Integer = 0
        Dim PixelOffset As Integer = 0

        If TileNum >= 0 Then
            PixelOffset += bih.TileHeight * TileNum
        End If

        If TileNum >= 0 Then
            If bih.TileCount = 0 Or bih.TileCount = 1 Then
                ImgOutH = img.Height - bih.HeaderHeight
            Else
                ImgOutH = bih.TileHeight
            End If
        Else
            ImgOutH = img.Height - bih.HeaderHeight
        End If

        If TileNum >= bih.TileCount Then Throw New Exception("The specified tile index is out of range.")
        If PixelOffset + ImgOutH > img.Height Then Throw New Exception("The specified tile is located outside the physical bounds of the image.")

        Dim o As Bitmap = New Bitmap(img.Width, ImgOutH)
        Dim g = Graphics.FromImage(o)
        g.Clear(Color.Transparent)
        g.DrawImage(img, 0, 0, New Rectangle(0, PixelOffset, img.Width, ImgOutH), GraphicsUnit.Pixel)
        g.Dispose()

        Return o
    End Function
    Public Structure BrushInfoHeader
        Public Const MagicWord As Integer = &HDEADBEEF '*4
        Public HeaderWidth As Short    '*2
        Public HeaderHeight As Short    '*2

        <VBFixedString(8)> Public Const HeaderDesc As String = "NPSBRUSH"      '*8
        Public ColorMode As NPSBrushColorMode
        Public AnimationMode As NPSBrushAnimationMode
        Public TileCount As Short      '*2 
        Public TileHeight As Short     '*2
        Public Spacing As Short        '*2
        Public AllowScaling As Boolean
        '*Character count+1
        Public BrushName As String
        Public BrushAuthor As String
        Public BrushVersion As String

        ''' <summary>
        ''' Little-endian layout: 0-3 magic, 4-5 width, 6-7 height, 8-15 description, 16 colour
        ''' mode, 17 animation mode, 18-19 tile count, 20-21 tile height, 22-23 spacing, 24 scaling
        ''' flag. Each string follows as a length byte, its bytes and a zero. For example, the name
        ''' "Star" puts 4 at byte 25, the text at 26-29 and a zero at 30.
        ''' </summary>
        Public Function ToByteArray() As Byte()

            Dim o As New ArrayList
            ' Replaces Nothing strings on this instance's own fields, not on a copy.
            If BrushName Is Nothing Then BrushName = ControlChars.NullChar
            If BrushAuthor Is Nothing Then BrushAuthor = ControlChars.NullChar
            If BrushVersion Is Nothing Then BrushVersion = ControlChars.NullChar

            o.AddRange(BitConverter.GetBytes(MagicWord))
            o.AddRange(BitConverter.GetBytes(HeaderWidth))
            o.AddRange(BitConverter.GetBytes(HeaderHeight))
            o.AddRange(Text.Encoding.Default.GetBytes(HeaderDesc))
            o.Add(ColorMode)
            o.Add(AnimationMode)
            o.AddRange(BitConverter.GetBytes(TileCount))
            o.AddRange(BitConverter.GetBytes(TileHeight))
            o.AddRange(BitConverter.GetBytes(Spacing))
            o.AddRange(BitConverter.GetBytes(AllowScaling))

            ' The length is one byte counting characters. CByte below throws OverflowException
            ' past 255. FromByteArray reads exactly this many bytes, so the fields line up only
            ' when each character encodes to one byte.
            o.Add(Len(BrushName))
            o.AddRange(Text.Encoding.Default.GetBytes(BrushName & ControlChars.NullChar))

            o.Add(Len(BrushAuthor))
            o.AddRange(Text.Encoding.Default.GetBytes(BrushAuthor & ControlChars.NullChar))

            o.Add(Len(BrushVersion))
            o.AddRange(Text.Encoding.Default.GetBytes(BrushVersion & ControlChars.NullChar))

            Dim z(o.Count) As Byte
            For n = 0 To o.Count - 1
                z(n) = CByte(o(n))
            Next

            Return z
        End Function
        Public Sub FromByteArray(ByVal bytes() As Byte)
            Dim o As New ArrayList
            Dim ptr As Integer = 0
            Dim str_n As Integer = 0

            Dim MgW = BitConverter.ToInt32(bytes, ptr)
            ptr += 4
            HeaderWidth = BitConverter.ToInt16(bytes, ptr)
            ptr += 2

            HeaderHeight = BitConverter.ToInt16(bytes, ptr)
            ptr += 2
            Dim HeaderStr = Text.Encoding.Default.GetString(bytes, ptr, 8)
            ptr += 8


            ' The magic value and the description are checked before any later field is taken.
            If MgW <> MagicWord Or HeaderStr <> HeaderDesc Then
                Throw New InvalidBrushHeaderException("This is not a valid NPS Obsidian brush, or the file is corrupt. (10041)")
            End If

            ColorMode = CType(bytes(ptr), NPSBrushColorMode)
            ptr += 1
            AnimationMode = CType(bytes(ptr), NPSBrushAnimationMode)
            ptr += 1
            TileCount = BitConverter.ToInt16(bytes, ptr)
            ptr += 2
            TileHeight = BitConverter.ToInt16(bytes, ptr)
            ptr += 2
            Spacing = BitConverter.ToInt16(bytes, ptr)
            ptr += 2
            AllowScaling = BitConverter.ToBoolean(bytes, ptr)
            ptr += 1

            str_n = bytes(ptr)
            ptr += 1
            BrushName = Text.Encoding.Default.GetString(bytes, ptr, str_n)
            ' Also skips the zero written after each string.
            ptr += str_n + 1

            str_n = bytes(ptr)
            ptr += 1
            BrushAuthor = Text.Encoding.Default.GetString(bytes, ptr, str_n)
            ptr += str_n + 1

            str_n = bytes(ptr)
            ptr += 1
            BrushVersion = Text.Encoding.Default.GetString(bytes, ptr, str_n)
            ptr += str_n + 1
        End Sub
    End Structure
    ''' <summary>
    ''' Values must match NPSCustomBrushColorMode, because headers are copied into NPSCustomBrush by
    ''' number.
    ''' </summary>
    Public Enum NPSBrushColorMode As Byte
        Monochrome = &H0
        FullColor = &HFF
    End Enum

    Public Enum NPSBrushAnimationMode As Byte
        None = &H0
        Sequential = &H1
        Random = &H2
    End Enum
    Public Structure NPSCustomBrush
        Public IsLegacy As Boolean
        Public Name As String
        Public FileName As String
        Public Author As String
        Public Version As String
        Public ImageRaw As Bitmap

        Public ColorMode As NPSCustomBrushColorMode
        Public AnimationMode As NPSCustomBrushAnimationMode
        Public TileCount As Short
        Public TileHeight As Short
        Public Spacing As Short
        Public AllowScaling As Boolean
    End Structure
    Public Enum NPSCustomBrushColorMode As Byte
        Monochrome = &H0
        FullColor = &HFF
    End Enum
    Public Enum NPSCustomBrushAnimationMode As Integer
        None = &H0
        Sequential = &H1
        Random = &H2
    End Enum
#Region "Image Utilities"
    ''' <summary>
    '''     Read the Obsidian brush image binary header
    ''' </summary>
    ''' <param name="Img">A reference to a <see cref="Bitmap"/> image object containing a valid Obsidian image header.</param>
    ''' <exception cref="InvalidBrushHeaderException">
    '''     The header is invalid and/or damaged
    ''' </exception>
    Public Function ReadBrushHeader(ByRef Img As Bitmap) As BrushInfoHeader
        'Reads the special header encoded in the 3rd (x=2) and 4th (x=3) pixels in the first row (y=0) of an image.
        'Grab the first pixel
        Dim W0_Raw = Img.GetPixel(0, 0).ToArgb()

        ' Pixel (0,0) must equal this exact ARGB value before any other pixel is read. Any other
        ' value throws, with that pixel shown in hex.
        If W0_Raw = BrushInfoHeader.MagicWord Then
            ''''''''''This is an Obsidian brush.  Parse the brush header.

            ''''''''''-Word 0 (2 Ints)
            ' ~ceAB ~~aZ
            ' ~:ce: A: Header width
            ' ~:aZ: B: Header height
            Dim W1_Raw = Img.GetPixel(1, 0).ToArgb()

            '(The bits are inversed)
            Dim bifw As Integer = ((W1_Raw And &HFFFF0000) >> 16) And 65535 Xor 65535
            ' Undoes the writer's inversion: bifw is the image width at write time, and bifh is
            ' the number of header rows.
            Dim bifh As Integer = (W1_Raw And 65535) Xor 65535

            Dim W2_Raw = Img.GetPixel(2, 0).ToArgb()
            Dim W3_Raw = Img.GetPixel(3, 0).ToArgb()

            If Chr(W2_Raw And 255) & Chr((W2_Raw And 65280) >> 8 And 255) & Chr((W2_Raw And 16711680) >> 16 And 255) & Chr((W2_Raw And -16777216) >> 24 And 255) & Chr(W3_Raw And 255) & Chr((W3_Raw And 65280) >> 8 And 255) & Chr((W3_Raw And 16711680) >> 16 And 255) & Chr((W3_Raw And -16777216) >> 24 And 255) = BrushInfoHeader.HeaderDesc Then
                ''''''''''''''Word 7,8,9,10 (8 chars)
                ' NPSBRUSH
                ' ~:N: C: Header type
                ' ~:P: C: Header type
                ' ~:S: C: Header type
                ' ~:B: C: Header type
                ' ~:R: C: Header type
                ' ~:U: C: Header type
                ' ~:S: C: Header type
                ' ~:H: C: Header type
                ''''''''''''''Word 11 (7++)
                ' ~~st
                ' ~~l2
                ' ABCDe
                ' ~:s: A: Flags A
                ' ~:t: B: Flags B
                ' ~~l: C: String length
                ' ~~~2: D: String 1: Brush name
                ' ~:a0: E: C string termination

                If bifw > Img.Width Then Throw New InvalidBrushHeaderException("This is not a valid NPS Obsidian brush, or the file is corrupt. (10042)")

                ' Reads every pixel of the header rows, in row order, as BGRA bytes, matching the
                ' writer's layout. The array has one spare byte.
                Dim imgdata(bifw * bifh * 4) As Byte
                Dim pixloc As Integer
                Dim p As Color

                '(All imgdata bytes are divided by /4).  This implementation has two results:
                ' a) The output image is going to be rendered transparent holes whereever pixels are not used by the data;
                ' b) The data can be decoded properly regardless of whether the image width is changed by a diffeent program, 
                '    however, ultra-wide headers have the capability of bloating the file to an extreme degree.

                For v As Integer = 0 To bifh - 1
                    For h As Integer = 0 To bifw - 1
                        pixloc = (bifw * v + h) * 4
                        p = Img.GetPixel(h, v)
                        imgdata(pixloc + 0) = p.B
                        imgdata(pixloc + 1) = p.G
                        imgdata(pixloc + 2) = p.R
                        imgdata(pixloc + 3) = p.A
                    Next
                Next

                ' Bytes 4-7 still hold the inverted size copied from pixel 1. Overwriting them
                ' with the plain values makes FromByteArray's HeaderWidth and HeaderHeight come
                ' out uninverted.
                imgdata(7) = (bifh And 65280) >> 8
                imgdata(6) = bifh And 255

                imgdata(5) = (bifw And 65280) >> 8
                imgdata(4) = bifw And 255


                Dim bih As New BrushInfoHeader
                bih.FromByteArray(imgdata)
                imgdata = Nothing

                Return bih
            Else
                Throw New InvalidBrushHeaderException("This is not a valid NPS Obsidian brush, or the file is corrupt. (10043)")
            End If
        Else
            Throw New InvalidBrushHeaderException("This is not a valid NPS Obsidian brush, or the file is corrupt. (" & Hex(W0_Raw) & ")")
        End If
    End Function
    Public Function WriteBrushHeader(ByRef SrcImg As Image, ByVal Header As BrushInfoHeader) As Image
        Dim bArr = Header.ToByteArray()

        ' Pads to whole 4-byte pixels and always adds at least one more: 45 bytes become 48, and
        ' 44 bytes also become 48.
        Dim bArLen As Integer = (bArr.Length \ 4 + 1) * 4
        ReDim Preserve bArr(0 To bArLen - 1)
        Dim iWidth As Integer = SrcImg.Width
        ' Header rows needed at this width. For example, 48 bytes is 12 pixels, which fits one row
        ' of a 32-pixel-wide image but needs ceil(12/5) = 3 rows of a 5-pixel-wide one.
        Dim iHeight As Integer = Math.Ceiling(Math.Ceiling(bArr.Length / 4) / iWidth)
        ' Pixel 1 stores the header size bit-inverted. After the BGRA mapping below, its high 16
        ' bits are the inverted width and its low 16 bits the inverted header row count. Both
        ' values are cut to 16 bits.
        bArr(4 + 3) = ((iWidth And &HFF00) >> 8 Xor 255)
        bArr(4 + 2) = (iWidth And &HFF Xor 255)

        bArr(4 + 1) = ((iHeight And &HFF00) >> 8 Xor 255)
        bArr(4 + 0) = (iHeight And &HFF Xor 255)
        ' Header pixels after the data in the last header row stay transparent. The source image
        ' is drawn below the header rows.
        Dim dst As New Bitmap(SrcImg.Width, SrcImg.Height + iHeight, PixelFormat.Format32bppArgb)

        Using g As Graphics = Graphics.FromImage(dst)
            g.DrawImage(SrcImg, 0, iHeight)
        End Using
        ' Under Mono a bitmap a Graphics has drawn on keeps its pixels premultiplied, which changes
        ' half-transparent header bytes; the header goes into a plain copy drawn on by nothing.
        dst = dst.Clone(New Rectangle(0, 0, dst.Width, dst.Height), PixelFormat.Format32bppArgb)

        Dim newcol As Integer
        Dim newrow As Integer
        For i = 0 To bArr.Length - 1 Step 4
            ' Byte i becomes blue, i+1 green, i+2 red and i+3 alpha, the same order
            ' ReadBrushHeader takes them back out.
            Dim newclr As Color = Color.FromArgb(bArr(i + 3), bArr(i + 2), bArr(i + 1), bArr(i + 0))
            ' Pixel k lands at column k Mod width and row k \ width. The reader expects the first
            ' four pixels in row 0, so the source must be at least four pixels wide.
            newcol = (i \ 4) Mod iWidth
            newrow = (i \ 4) \ iWidth

            dst.SetPixel(newcol, newrow, newclr)

        Next i

        Return dst
    End Function
#End Region
#Region "Brush Retrieval"
    Public Function GetBrush(ByVal BrushPath As String) As NPSCustomBrush
        Return Nothing
    End Function
    ''' <summary>
    ''' Depth-first search that returns the first item whose brush FileName matches. Folder items
    ''' carry no brush Tag and are only searched through.
    ''' </summary>
    Public Function GetBrushMenu(BrushPath As String, ByRef ParentMenu As ToolStripMenuItem) As ToolStripItem
        For Each submnu As ToolStripItem In ParentMenu.DropDownItems
            If TypeOf submnu Is ToolStripMenuItem Then
                If TypeOf submnu.Tag Is NPSCustomBrush Then
                    If CType(submnu.Tag, NPSCustomBrush).FileName = BrushPath Then Return submnu
                End If
                If CType(submnu, ToolStripMenuItem).DropDownItems.Count > 0 Then
                    Dim found = GetBrushMenu(BrushPath, submnu)
                    If Not found Is Nothing Then Return found
                End If
            End If
        Next
        Return Nothing
    End Function
    Public Sub SOGlobalCustomBrushClickHandler(sender As Object, e As System.EventArgs)
        ' Clicks are ignored while no form is current.
        If Not CurrentSOForm Is Nothing Then CurrentSOForm.SOCustomBrushClickHandler(sender, e)
    End Sub
#End Region
End Module

''' <summary>
''' Exception thrown when a required Obsidian brush header is damaged or missing
''' </summary>
Public Class InvalidBrushHeaderException : Inherits Exception
    Public Sub New()
        'Do Nothing
    End Sub
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
