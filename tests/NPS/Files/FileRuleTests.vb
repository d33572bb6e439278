Imports System.Drawing
Imports System.IO
Imports Xunit
Imports Zentavia.NPS
Imports NPS.Tests.ShellTests

Namespace FilesTests
''' <summary>The rules open and save rest on: unknown and broken files, NPSD passwords and versions, indexed transparency, recovery data, templates.</summary>
Public Class FileRuleTests

    <Fact>
    Public Sub UnknownAndTruncatedFiles_AreRefused()
        UseTempSettings()
        Dim unknown As String = FileJobTests.TempFile(".png")
        ' These twelve bytes carry a .png extension, yet the format is reported as Unknown, so
        ' detection here goes by content rather than the name.
        File.WriteAllBytes(unknown, {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12})
        Assert.Equal(NPSImageFormat.Unknown, GetFormatFromFile(unknown))
        ' A file of unknown format raises NPSImageFormatException specifically.
        Assert.Throws(Of NPSImageFormatException)(Function() NPSDocument.FromFile(unknown))

        Dim png As String = FileJobTests.TempFile(".png")
        FileJobTests.MakeImage().Save(png, Imaging.ImageFormat.Png)
        Dim bytes As Byte() = File.ReadAllBytes(png)
        ' Only the first third of a valid PNG is kept. Any exception counts as refusing it.
        File.WriteAllBytes(png, bytes.Take(bytes.Length \ 3).ToArray())
        Assert.ThrowsAny(Of Exception)(Function() NPSDocument.FromFile(png))
    End Sub

    <Fact>
    Public Sub Npsd_WrongPasswordAndNewerVersion()
        UseTempSettings()
        Dim doc As New NPSDocument(FileJobTests.MakeImage(), New NPSImageInfo(NPSImageFormat.PNG))
        ' An empty extension gives a bare temp name, and the separator turns it into a folder path
        ' for SaveNPSDFolder.
        Dim folder As String = FileJobTests.TempFile("") & Path.DirectorySeparatorChar
        doc.SaveNPSDFolder(folder)
        Dim locked As String = FileJobTests.TempFile(".npsd")
        ' The saved folder is zipped with DotNetZip using WinZip AES-256 and a password, giving a
        ' locked .npsd file.
        Using zip As New Ionic.Zip.ZipFile
            zip.Encryption = Ionic.Zip.EncryptionAlgorithm.WinZipAes256
            zip.Password = "right"
            zip.AddDirectory(folder)
            zip.Save(locked)
        End Using
        ' The wrong password raises BadPasswordException from the zip library.
        Assert.Throws(Of Ionic.Zip.BadPasswordException)(Function() New NPSDocument(locked, "wrong"))
        Assert.Single(New NPSDocument(locked, "right").Layers)

        Dim ini As String = Path.Combine(folder, "document.ini")
        ' The FormatVersion value starting with "1." becomes "2.0.0". If no such line exists the
        ' text is unchanged and the asserts below fail.
        File.WriteAllText(ini, System.Text.RegularExpressions.Regex.Replace(File.ReadAllText(ini), "FormatVersion = ""1\.[0-9.]+""", "FormatVersion = ""2.0.0"""))
        ' The 1x1 document is only a starting point; LoadNPSDFromFolder replaces its content.
        Dim newer As New NPSDocument(1, 1)
        newer.LoadNPSDFromFolder(folder)
        ' A newer format version still loads. The document is put in compatibility mode with
        ' errors listed, and the pixels are kept.
        Assert.True(newer.CompatibilityMode)
        Assert.NotEmpty(newer.ErrorList)
        Assert.Equal(0, FileJobTests.Differences(FileJobTests.MakeImage(), newer.Layers(0).ImageData))
    End Sub

    <Fact>
    Public Sub IndexedGifWithTransparency_OpensIndexedWithItsTransparentEntry()
        UseTempSettings()
        ' A 4x3 GIF: palette transparent/red/blue/black, index 0 transparent (graphic control extension).
        Dim gif As String = FileJobTests.TempFile(".gif")
        Dim px As Byte() = {0, 1, 2, 0, 0, 1, 2, 1, 0, 1, 2, 2}
        Dim bytes As New List(Of Byte)(System.Text.Encoding.ASCII.GetBytes("GIF89a"))
        bytes.AddRange({4, 0, 3, 0, &H81, 0, 0, 0, 0, 0, 255, 0, 0, 0, 0, 255, 0, 0, 0})
        bytes.AddRange({&H21, &HF9, 4, 1, 0, 0, 0, 0, &H2C, 0, 0, 0, 0, 4, 0, 3, 0, 0, 2})
        ' LZW with 3-bit codes, a clear code before every pixel so no table is built.
        Dim bits As New List(Of Integer)
        For Each p As Byte In px
            bits.Add(4) : bits.Add(p)
        Next
        ' The clear code 4 comes before each index and 5 closes the stream: 12 pixels × 2 + 1 = 25
        ' codes, 75 bits, 10 bytes.
        bits.Add(5)
        Dim packed As New List(Of Byte), acc As Integer = 0, n As Integer = 0
        For Each c In bits
            ' Codes are packed low bit first. For example, 4 then 0 then 4 gives acc = 4, then 4,
            ' then 4 Or (4 << 6) = 260 with n = 9. The byte 260 And 255 = 4 is emitted, leaving
            ' acc = 1 and n = 1.
            acc = acc Or (c << n) : n += 3
            While n >= 8
                packed.Add(CByte(acc And 255)) : acc >>= 8 : n -= 8
            End While
        Next
        ' The leftover bits, 3 in this case, fill one last byte.
        If n > 0 Then packed.Add(CByte(acc))
        ' A single sub-block holds all the data, since 10 bytes is under the 255-byte limit. It is
        ' followed by a zero-length block ending the image data and the 0x3B GIF trailer.
        bytes.Add(CByte(packed.Count)) : bytes.AddRange(packed) : bytes.Add(0) : bytes.Add(&H3B)
        File.WriteAllBytes(gif, bytes.ToArray())

        Dim doc As NPSDocument = NPSDocument.FromFile(gif)
        Assert.Equal(NPSLayerColorMode.Indexed, doc.Layers(0).ColorMode)
        Assert.Equal(0, FileJobTests.Pixels(doc.Layers(0)).GetPixel(0, 0).A)
        Assert.Equal(Color.Red.ToArgb(), FileJobTests.Pixels(doc.Layers(0)).GetPixel(1, 0).ToArgb())
    End Sub

    ''' <summary>An indexed bitmap of 5x3 pixels: index (x + y) Mod 3 of transparent/red/blue.</summary>
    Private Shared Function MakeIndexed(format As Imaging.PixelFormat) As Bitmap
        Dim b As New Bitmap(5, 3, format)
        Dim pal As Imaging.ColorPalette = b.Palette
        ' Entry 0 has alpha 0 and is the transparent entry.
        pal.Entries(0) = Color.FromArgb(0, 0, 0, 0) : pal.Entries(1) = Color.Red
        ' A 1 bpp palette holds only two entries, so blue is set only for larger palettes.
        If pal.Entries.Length > 2 Then pal.Entries(2) = Color.Blue
        b.Palette = pal
        Dim bpp As Integer = Image.GetPixelFormatSize(format)
        Dim d As Imaging.BitmapData = b.LockBits(New Rectangle(0, 0, 5, 3), Imaging.ImageLockMode.WriteOnly, format)
        ' The stride includes row padding, so the buffer covers all three rows as laid out in
        ' memory.
        Dim rows(d.Stride * 3 - 1) As Byte
        For y = 0 To 2
            For x = 0 To 4
                ' The modulus is 3, or 2 for a two-entry palette, so every index stays inside the
                ' palette.
                Dim idx As Integer = (x + y) Mod Math.Min(3, pal.Entries.Length)
                ' Pixels are packed from the most significant bit. Take 4 bpp: x = 2 goes to byte
                ' 1 shifted by 8 − 4 − 0 = 4, the high nibble, and x = 3 to byte 1 shifted by 8 −
                ' 4 − 4 = 0. At 8 bpp the shift is always 0.
                rows(y * d.Stride + x * bpp \ 8) = rows(y * d.Stride + x * bpp \ 8) Or CByte(idx << (8 - bpp - x * bpp Mod 8))
            Next
        Next
        ' The whole buffer, padding included, is copied over the locked pixels.
        Runtime.InteropServices.Marshal.Copy(rows, 0, d.Scan0, rows.Length)
        ' UnlockBits commits the written bytes to the bitmap.
        b.UnlockBits(d)
        Return b
    End Function

    <Theory>
    <InlineData(Imaging.PixelFormat.Format1bppIndexed)>
    <InlineData(Imaging.PixelFormat.Format4bppIndexed)>
    Public Sub OneAndFourBitPng_OpensIndexedWithItsColours(format As Imaging.PixelFormat)
        UseTempSettings()
        Dim png As String = FileJobTests.TempFile(".png")
        MakeIndexed(format).Save(png, Imaging.ImageFormat.Png)
        Dim doc As NPSDocument = NPSDocument.FromFile(png)
        Assert.Equal(NPSLayerColorMode.Indexed, doc.Layers(0).ColorMode)
        ' Wrapping in a new Bitmap converts the indexed source to colours, so Differences compares
        ' resolved pixels on both sides.
        Assert.Equal(0, FileJobTests.Differences(New Bitmap(MakeIndexed(format)), FileJobTests.Pixels(doc.Layers(0))))
    End Sub

    <Fact>
    Public Sub IndexedGif_SavedKeepsItsTransparentEntry()
        UseTempSettings()
        Dim gif As String = FileJobTests.TempFile(".gif")
        Dim img As Bitmap = MakeIndexed(Imaging.PixelFormat.Format8bppIndexed)
        Call New NPSDocument(img, New NPSImageInfo(NPSImageFormat.GIF)).SaveCopy(gif, New NPSImageInfo(NPSImageFormat.GIF))
        Dim back As NPSDocument = NPSDocument.FromFile(gif)
        Assert.Equal(0, FileJobTests.Pixels(back.Layers(0)).GetPixel(0, 0).A)
        ' The expected pixels come from a layer built on the same indexed bitmap, so both sides
        ' resolve through the program's palette handling.
        Assert.Equal(0, FileJobTests.Differences(FileJobTests.Pixels(New NPSLayer(img)), FileJobTests.Pixels(back.Layers(0))))
    End Sub

    <Fact>
    Public Sub BmpWithAnotherHeader_IsWrittenAtItsSizeWithItsFieldsAndPalette()
        ' A BMP made from a 32 bpp image (no colour table) takes a core, 64-byte or V5 header.
        Dim img As Bitmap = FileJobTests.MakeImage()
        Dim file As String = FileJobTests.TempFile(".bmp")
        ' Each pass rewrites the same file under a different header size.
        For Each size In {BMPFile.DIB_HS_BITMAPCOREHEADER, BMPFile.DIB_HS_BITMAPCOREHEADER2, BMPFile.DIB_HS_BITMAPV5HEADER}
            Dim bmp As New BMPFile(img)
            bmp.ReplaceHeaderVersion(size)
            ' Intent is set only on the V5 header, and the read-back after the loop checks it.
            If size = BMPFile.DIB_HS_BITMAPV5HEADER Then DirectCast(bmp.DIBHeader, BMPFile.BITMAPV5HEADER).Intent = 4
            bmp.WriteFile(file)
            Dim bytes As Byte() = IO.File.ReadAllBytes(file)
            ' The file is 14 bytes of file header, the DIB header and 9 × 7 × 4 = 252 bytes of
            ' pixels. There is no colour table, and 36-byte rows need no padding.
            Assert.Equal(14 + size + img.Width * img.Height * 4, bytes.Length)
            ' The bpp field follows the header size, width, height and planes. That puts it at 14
            ' + 4 + 2 + 2 + 2 = 24 for a core header and 14 + 4 + 4 + 4 + 2 = 28 for the others.
            Assert.Equal(32US, BitConverter.ToUInt16(bytes, If(size = BMPFile.DIB_HS_BITMAPCOREHEADER, 24, 28)))
        Next
        ' The file now holds the V5 pass written last, so Intent 4 must survive writing and
        ' reading.
        Assert.Equal(4UI, DirectCast(New BMPFile(file).DIBHeader, BMPFile.BITMAPV5HEADER).Intent)

        ' An 8 bpp BMP keeps its palette and pixels under a V3 header.
        MakeIndexed(Imaging.PixelFormat.Format8bppIndexed).Save(file, Imaging.ImageFormat.Bmp)
        Dim indexed As New BMPFile(file)
        ' An 8 bpp file saved by GDI+ has its header swapped for V3 and is written again.
        indexed.ReplaceHeaderVersion(BMPFile.DIB_HS_BITMAPV3INFOHEADER)
        indexed.WriteFile(file)
        Dim back As New BMPFile(file)
        Assert.Equal(indexed.ColorTable, back.ColorTable)
        Assert.Equal(indexed.ImageData, back.ImageData)
    End Sub

    <Fact>
    Public Sub FileOver2GB_GivesItsSize()
        Dim file As String = FileJobTests.TempFile(".bin")
        Using fs As New FileStream(file, FileMode.Create)
            ' 3L << 30 is 3,221,225,472 bytes, above Int32.MaxValue, so the size has to come back
            ' as a Long.
            fs.SetLength(3L << 30)
        End Using
        Try
            Assert.Equal(3L << 30, GetFileSize(file))
        Finally
            ' The 3 GB file is removed even when the assert fails.
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub Autosave_IsRecoverableAndRestoresThePixels()
        Dim dir As String = UseTempSettings()
        Directory.CreateDirectory(NPSDir("Temp", False, False))
        Dim id As String = Guid.NewGuid().ToString()
        Dim doc As New NPSDocument(FileJobTests.MakeImage(), New NPSImageInfo(NPSImageFormat.PNG))
        ' The temp folder starts with no recoverable documents.
        Assert.Equal(0, RecoverableDocCount())
        doc.SaveNPSDFolder(NPSDir("Temp", False, False) & id & ".rec" & Path.DirectorySeparatorChar, NPSImageFormat.BitmapRaw, True)
        ' A session file with the same id is written next to the .rec folder before the count is
        ' checked.
        File.WriteAllText(NPSDir("Temp", False, False) & id & ".session", "[Instance]")
        Assert.Equal(1, RecoverableDocCount())
        Dim back As New NPSDocument(1, 1)
        back.LoadNPSDFromFolder(NPSDir("Temp", False, False) & id & ".rec" & Path.DirectorySeparatorChar)
        Assert.Equal(0, FileJobTests.Differences(FileJobTests.MakeImage(), back.Layers(0).ImageData))
    End Sub

    <Fact>
    Public Sub UserTemplate_SavesLoadsAndMakesANewDocument()
        UseTempSettings()
        Directory.CreateDirectory(NPSDir("Temp", False, False))
        Dim file As String = FileJobTests.TempFile(".ini")
        ' The template describes a 30x20 document with a red background.
        SaveBasicTemplateToFile(New DocumentTemplate("Card", New Size(30, 20), "red", False), file)
        Dim t As DocumentTemplate = LoadBasicTemplateFromFile(file)
        Assert.Equal("Card (30x20)", t.ToString())
        Using c As New NPSCanvas()
            ' Each canvas gets an undo manager with a name made unique by a GUID.
            c.UndoManager = New NPSUndoManager2("files" & Guid.NewGuid().ToString("N"))
            c.NewDocument(t)
            Assert.Equal(New Size(30, 20), c.CurrentDocument.Size)
            ' Pixel (5, 5) shows that the background colour from the template was applied.
            Assert.Equal(Color.Red.ToArgb(), c.ActiveLayer.ImageData.GetPixel(5, 5).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub RenamingAUserEditedFile_KeepsTheEdits()
        Dim dir = UseTempSettings()
        ' The user colours path is pointed into the temp settings folder, so the rename works on
        ' the files made below.
        mdlSettings.NPSSettingsPaths.WriteString("Paths", "UserColors", dir & "UserColors")
        Directory.CreateDirectory(dir & "Colors")
        Directory.CreateDirectory(dir & "UserColors")
        File.WriteAllText(dir & "Colors/Warm.npl", "shipped")
        ' The shipped and user copies share a name but differ in content, which shows which one
        ' the rename carried over.
        File.WriteAllText(dir & "UserColors/Warm.npl", "edited")
        RenameUserFile("Colors", "Warm.npl", "Hot.npl")
        Assert.Equal("edited", File.ReadAllText(dir & "UserColors/Hot.npl"))
    End Sub

    <Fact>
    Public Sub UnsetUserPath_IsTheConfiguredShippedPath()
        Dim dir = UseTempSettings()
        mdlSettings.NPSSettingsPaths.WriteString("Paths", "Brushes", dir & "Shipped")
        ' With the Brushes path configured and no file name, the result is that folder with a
        ' trailing separator.
        Assert.Equal(dir & "Shipped" & Path.DirectorySeparatorChar, GetUserFilePath("Brushes", "", False))
    End Sub
End Class
End Namespace
