Imports System.Drawing
Imports System.IO
Imports Xunit
Imports Zentavia.NPS
Imports NPS.Tests.ShellTests
Imports NPS.Tests.CanvasTests

Namespace FilesTests
''' <summary>Open and save through NPSDocument (FromFile, Save, SaveCopy) on images made here: each format gives back the pixels written.</summary>
Public Class FileJobTests

    ''' <summary>A small image of a few colours, one of them fully transparent.</summary>
    Friend Shared Function MakeImage(Optional w As Integer = 9, Optional h As Integer = 7, Optional transparent As Boolean = True) As Bitmap
        ' Ninety-bit ARGB is not in play here: the 32 bpp ARGB format keeps alpha, so the fully
        ' transparent fifth colour is stored as alpha 0 rather than being flattened.
        Dim b As New Bitmap(w, h, Imaging.PixelFormat.Format32bppArgb)
        ' There are five colours. The fifth is transparent, or white when transparent is False, so
        ' callers can ask for an image whose pixels are all opaque.
        Dim cols As Color() = {Color.Red, Color.Lime, Color.Blue, Color.FromArgb(255, 0, 51, 102), If(transparent, Color.Transparent, Color.White)}
        For y = 0 To h - 1
            For x = 0 To w - 1
                ' The index (x + 2y) Mod 5 shifts each row two colours along. For example, x = 1,
                ' y = 2 gives 5 Mod 5 = 0, which is red. At the default 9x7 size every colour
                ' appears and neighbouring pixels always differ.
                b.SetPixel(x, y, cols((x + 2 * y) Mod cols.Length))
            Next
        Next
        Return b
    End Function

    ''' <summary>Pixels that differ; fully transparent pixels match whatever their colour.</summary>
    Friend Shared Function Differences(a As Bitmap, b As Bitmap) As Integer
        ' A size mismatch fails here, before GetPixel could run out of range on the smaller
        ' bitmap.
        Assert.Equal(a.Size, b.Size)
        Dim n As Integer = 0
        For y = 0 To a.Height - 1
            For x = 0 To a.Width - 1
                Dim p As Color = a.GetPixel(x, y), q As Color = b.GetPixel(x, y)
                ' Two fully transparent pixels count as equal whatever their RGB. A pixel that is
                ' transparent in only one image is still compared by its full ARGB.
                If p.A = 0 AndAlso q.A = 0 Then Continue For
                If p.ToArgb() <> q.ToArgb() Then n += 1
            Next
        Next
        Return n
    End Function

    ''' <summary>A layer's colours (indexed layers hold palette indices).</summary>
    Friend Shared Function Pixels(l As NPSLayer) As Bitmap
        ' Layers that are not indexed return ImageData as it stands.
        If l.ColorMode <> NPSLayerColorMode.Indexed Then Return l.ImageData
        Dim b As New Bitmap(l.ImageData.Width, l.ImageData.Height)
        For y = 0 To b.Height - 1
            For x = 0 To b.Width - 1
                ' The palette index is taken from the blue channel of the stored pixel and looked
                ' up in the layer's palette.
                b.SetPixel(x, y, l.Palette(l.ImageData.GetPixel(x, y).B))
            Next
        Next
        Return b
    End Function

    Friend Shared Function TempFile(ext As String) As String
        ' The "N" format gives 32 hex digits with no hyphens, so each call makes a new name in the
        ' temp folder. An empty ext yields a bare name, which FileRuleTests uses as a folder.
        Return Path.Combine(Path.GetTempPath(), "nps-files-" & Guid.NewGuid().ToString("N") & ext)
    End Function

    ''' <summary>
    ''' Rows marked False build the image with white instead of the transparent colour, so every
    ''' pixel compared there is opaque.
    ''' </summary>
    <Theory>
    <InlineData(".png", NPSImageFormat.PNG, True)>
    <InlineData(".bmp", NPSImageFormat.BMP, False)>
    <InlineData(".gif", NPSImageFormat.GIF, False)>
    <InlineData(".tif", NPSImageFormat.TIF, True)>
    <InlineData(".ico", NPSImageFormat.ICO, True)>
    <InlineData(".bitmap", NPSImageFormat.BitmapRaw, True)>
    Public Sub SaveCopyThenFromFile_GivesBackThePixels(ext As String, format As NPSImageFormat, transparent As Boolean)
        UseTempSettings()
        Dim img As Bitmap = MakeImage(transparent:=transparent)
        Dim doc As New NPSDocument(img, New NPSImageInfo(format))
        Dim file As String = TempFile(ext)
        ' SaveCopy takes its format from the info passed here, not from the file extension.
        doc.SaveCopy(file, New NPSImageInfo(format))
        Dim back As NPSDocument = NPSDocument.FromFile(file)
        ' The whole document is flattened to one image and compared with the source through
        ' Differences.
        Assert.Equal(0, Differences(img, back.GetFlattenedImage()))
    End Sub

    <Theory>
    <InlineData(12, 24, False)>
    <InlineData(12, 32, False)>
    <InlineData(40, 32, True)>
    Public Sub BmpWithCoreOrTopDownHeader_OpensWithItsPixels(headerSize As Integer, bpp As Integer, topDown As Boolean)
        ' An OS/2 BMP (12-byte core header) or a top-down one (negative height). The first stored pixel
        ' and the next byte are 32, 100, 32 and 0, so the bytes at offset 28 read 32 in every case.
        UseTempSettings()
        ' A width of 4 makes each stored row 12 bytes at 24 bpp or 16 bytes at 32 bpp, both
        ' multiples of four, so the rows need no BMP padding.
        Dim img As New Bitmap(4, 3)
        For y = 0 To 2
            For x = 0 To 3
                img.SetPixel(x, y, If(y Mod 2 = 0, Color.Red, Color.Blue))
            Next
        Next
        ' The first stored pixel is row 0 for a top-down file and row 2 for a bottom-up one. At 32
        ' bpp its alpha is 0, which is what gets written as its fourth byte.
        img.SetPixel(0, If(topDown, 0, 2), Color.FromArgb(If(bpp = 32, 0, 255), 32, 100, 0))
        Dim bw As New BinaryWriter(New MemoryStream)
        ' The file header is "BM", then an Int32 file size, an Int32 reserved zero and an Int32
        ' pixel offset. The size is 14 + header + 12 pixels × bpp \ 8; for example, 24 bpp with a
        ' core header gives 14 + 12 + 36 = 62.
        bw.Write("BM".ToCharArray()) : bw.Write(14 + headerSize + 12 * bpp \ 8) : bw.Write(0) : bw.Write(14 + headerSize)
        bw.Write(headerSize)
        ' A core header stores width and height as UInt16. The larger header stores them as Int32,
        ' and a negative height marks the rows as top-down.
        If headerSize = 12 Then bw.Write(4US) : bw.Write(3US) Else bw.Write(4) : bw.Write(If(topDown, -3, 3))
        bw.Write(1US) : bw.Write(CUShort(bpp))
        ' After size, width, height, planes and bpp (16 bytes), these 24 zero bytes fill the rest
        ' of the 40-byte header.
        If headerSize = 40 Then bw.Write(New Byte(23) {})
        ' Rows go out in stored order: top row first for top-down, bottom row first otherwise.
        For Each y In If(topDown, {0, 1, 2}, {2, 1, 0})
            For x = 0 To 3
                Dim c As Color = img.GetPixel(x, y)
                ' BMP stores pixels as blue, green, red; the alpha byte is added only at 32 bpp.
                bw.Write({c.B, c.G, c.R}) : If bpp = 32 Then bw.Write(c.A)
            Next
        Next
        Dim file As String = TempFile(".bmp")
        System.IO.File.WriteAllBytes(file, DirectCast(bw.BaseStream, MemoryStream).ToArray())
        Assert.Equal(0, Differences(img, NPSDocument.FromFile(file).GetFlattenedImage()))
        ' The same bytes are checked both through the document loader and through BMPFile
        ' directly.
        Assert.Equal(0, Differences(img, New BMPFile(file).GetRenderedImage()))
    End Sub

    <Fact>
    Public Sub Brush_SavedWithItsHeaderOpensAsABrush()
        UseTempSettings()
        Dim img As Bitmap = MakeImage()
        Dim info As New NPSImageInfo(NPSImageFormat.ObsidianBrush)
        info.BrushInfoHeader = New BrushInfoHeader With {.BrushName = "Star", .ColorMode = NPSBrushColorMode.FullColor}
        Dim file As String = TempFile(".bru")
        ' The document is built as PNG, yet the file is written as a brush, because the brush info
        ' passed to SaveCopy decides the format. The asserts below confirm that format and the
        ' brush name came back.
        Call New NPSDocument(img, New NPSImageInfo(NPSImageFormat.PNG)).SaveCopy(file, info)
        Dim back As NPSDocument = NPSDocument.FromFile(file)
        Assert.Equal(NPSImageFormat.ObsidianBrush, back.ImageInfo.Format)
        Assert.Equal("Star", back.ImageInfo.BrushInfoHeader.BrushName)
        Assert.Equal(0, Differences(img, back.GetFlattenedImage()))
    End Sub

    <Fact>
    Public Sub FileDroppedOnTheWindow_AddsALayerOnItsTarget()
        Using nps As New ExtensionsTests.RunningNPS()
            Dim file As String = TempFile(".png")
            MakeImage().Save(file, Imaging.ImageFormat.Png)
            Dim data As New Windows.Forms.DataObject(Windows.Forms.DataFormats.FileDrop, New String() {file})
            ' OnDragEnter, OnDragOver and OnDragDrop are protected on Control, so they are invoked
            ' through reflection. The event args carry the file list with no key state, Copy
            ' allowed and no effect chosen yet.
            Dim raise = Sub(name As String, p As Point) GetType(Windows.Forms.Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(nps.Form, {New Windows.Forms.DragEventArgs(data, 0, p.X, p.Y, Windows.Forms.DragDropEffects.Copy, Windows.Forms.DragDropEffects.None)})
            raise("OnDragEnter", Point.Empty)
            ' Letting queued messages run after DragEnter comes before the drop button's position
            ' is read.
            Windows.Forms.Application.DoEvents()
            ' The drop point is given in screen coordinates, as DragEventArgs expects, so the
            ' button's client rectangle is converted to screen space and its centre is used.
            Dim target As Rectangle = nps.Form.cmdFileDropNewLayer.RectangleToScreen(nps.Form.cmdFileDropNewLayer.ClientRectangle)
            Dim centre As New Point(target.X + target.Width \ 2, target.Y + target.Height \ 2)
            raise("OnDragOver", centre)
            raise("OnDragDrop", centre)
            Assert.Equal(2, nps.Form.Canvas.CurrentDocument.Layers.Count)
            ' The drop panel shown during the drag is hidden again once the drop is handled.
            Assert.False(nps.Form.pnlDragon.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Npsd_KeepsLayersNamesAndPixels()
        UseTempSettings()
        Dim a As Bitmap = MakeImage(), b As Bitmap = MakeImage(5, 4)
        Dim doc As New NPSDocument(a, New NPSImageInfo(NPSImageFormat.PNG))
        ' AddLayer returns the new layer, so its metadata can be set in the same statement. The
        ' layer is offset to (2, 1) so the location round trip can be checked.
        doc.AddLayer(b, New Point(2, 1), Name:="Top").Metadata("Note") = "upper"
        Dim file As String = TempFile(".npsd")
        doc.Save(file)
        Dim back As NPSDocument = NPSDocument.FromFile(file)
        Assert.Equal(2, back.Layers.Count)
        Assert.Equal("Top", back.Layers(1).Name)
        Assert.Equal("upper", back.Layers(1).Metadata("Note"))
        Assert.Equal(New Point(2, 1), back.Layers(1).Location)
        ' Index 1 is the added top layer and index 0 the base, so this also checks that layer
        ' order is kept.
        Assert.Equal(0, Differences(b, back.Layers(1).ImageData))
        Assert.Equal(0, Differences(a, back.Layers(0).ImageData))
    End Sub

    <Fact>
    Public Sub AnimatedGif_SavesFramesWithDelaysAndOpensAnimated()
        UseTempSettings()
        Dim frames As New List(Of Bitmap) From {MakeImage(transparent:=False), MakeImage(transparent:=False)}
        ' Mirroring the second frame makes the two frames differ, so a match proves the second
        ' frame itself was read back.
        frames(1).RotateFlip(RotateFlipType.RotateNoneFlipX)
        Dim doc As New NPSDocument(frames, New NPSImageInfo(NPSImageFormat.GIF))
        doc.SupportsAnimation = True
        doc.Layers(1).AnimationFrameDelay = 250
        Dim file As String = TempFile(".gif")
        doc.SaveCopy(file, New NPSImageInfo(NPSImageFormat.GIF))
        Dim back As NPSDocument = NPSDocument.FromFile(file)
        Assert.Equal(2, back.Layers.Count)
        Assert.Equal(250, back.Layers(1).AnimationFrameDelay)
        ' Pixels resolves palette indices, so the check holds whether the GIF reopens as an
        ' indexed layer or not.
        Assert.Equal(0, Differences(frames(1), Pixels(back.Layers(1))))
    End Sub

    <Fact>
    Public Sub MultiLayerTiff_SavesEveryLayerAsAPage()
        UseTempSettings()
        Dim frames As New List(Of Bitmap) From {MakeImage(), MakeImage()}
        ' A vertical flip gives the second page pixels that differ from the first.
        frames(1).RotateFlip(RotateFlipType.RotateNoneFlipY)
        Dim doc As New NPSDocument(frames, New NPSImageInfo(NPSImageFormat.TIF))
        Dim file As String = TempFile(".tif")
        doc.SaveCopy(file, New NPSImageInfo(NPSImageFormat.TIF))
        Dim back As NPSDocument = NPSDocument.FromFile(file)
        Assert.Equal(2, back.Layers.Count)
        Assert.Equal(0, Differences(frames(1), Pixels(back.Layers(1))))
    End Sub

    <Fact>
    Public Sub MultiLayerTiff_OpensAHalfTransparentPageWithItsColour()
        UseTempSettings()
        Dim page As New Bitmap(1, 1)
        page.SetPixel(0, 0, Color.FromArgb(127, 0, 0, 255))
        Dim file As String = TempFile(".tif")
        ' Both pages use the same 1x1 bitmap, a blue pixel at alpha 127.
        Call New NPSDocument(New List(Of Bitmap) From {page, page}, New NPSImageInfo(NPSImageFormat.TIF)).SaveCopy(file, New NPSImageInfo(NPSImageFormat.TIF))
        Dim back As NPSDocument = NPSDocument.FromFile(file)
        ' The exact ARGB is compared, so the page must come back with alpha 127 and unchanged
        ' blue, not with colour scaled by alpha.
        Assert.Equal(Color.FromArgb(127, 0, 0, 255), back.Layers(1).ImageDataFast.GetPixel(0, 0))
    End Sub

    <Fact>
    Public Sub AllTransparentImage_SavesAsIconWithVariantsAndOpensAgain()
        ' Save As .ico > Generate Variants (and /validate's ICO steps): 8 bpp variants take a median-cut palette.
        Dim c = NewCanvas(48, 48, "transparent")
        ' Three sizes and four depths are requested. The layer count read back must then equal
        ' whatever count the canvas ends up with.
        c.GenerateIconVariants({48, 32, 16}, {32, 8, 4, 1})
        Dim file As String = TempFile(".ico")
        c.CurrentDocument.SaveCopy(file, New NPSImageInfo(NPSImageFormat.ICO))
        Dim back As NPSDocument = NPSDocument.FromFile(file)
        Assert.Equal(c.CurrentDocument.Layers.Count, back.Layers.Count)
        ' A new 48x48 bitmap is all zero, so it is fully transparent. Differences accepts any
        ' alpha-0 pixel, so layer 0 only has to be 48x48 and transparent.
        Assert.Equal(0, Differences(New Bitmap(48, 48), back.Layers(0).ImageData))
    End Sub

    <Fact>
    Public Sub IconVariants_KeepTransparentCornersInEveryIndexedEntry()
        ' Image > Generate Icon Variants with its recommended choices, then Save As .ico.
        Dim c = NewCanvas(32, 32, "transparent")
        Paint(c, New Rectangle(8, 8, 16, 16), Color.Red)
        ' The red square covers 8 to 23 of the 32-pixel source.
        c.GenerateIconVariants({48, 32, 16}, {32, 8, 4})
        Dim file As String = TempFile(".ico")
        c.CurrentDocument.SaveCopy(file, New NPSImageInfo(NPSImageFormat.ICO))
        Dim back As NPSDocument = NPSDocument.FromFile(file)
        Assert.Equal(6, back.Layers.Count)
        For Each l In back.Layers
            ' Pixel (0, 0) lies outside the square at every size, so its stored alpha must be 0
            ' even in the indexed entries.
            Assert.Equal(0, CInt(l.ImageData.GetPixel(0, 0).A))
            ' The centre is width \ 2, for example 8 at 16 pixels or 24 at 48, which falls inside
            ' the scaled square. Pixels resolves indexed entries to colours before comparing.
            Assert.Equal(Color.Red.ToArgb(), Pixels(l).GetPixel(l.ImageData.Width \ 2, l.ImageData.Height \ 2).ToArgb())
        Next
    End Sub

    <Fact>
    Public Sub WebSafeGif_KeepsTheColourOfAHalfTransparentPixel()
        ' Color > Color Mode > Web Safe, then Save As .gif: blue at alpha 200 is web-safe blue, not (0,0,204).
        Dim c = NewCanvas(2, 2, "transparent")
        Paint(c, New Rectangle(0, 0, 2, 2), Color.FromArgb(200, 0, 0, 255))
        c.SetLayerColorMode(c.ActiveLayer, NPSLayerColorMode.WebSafe)
        Dim file As String = TempFile(".gif")
        c.CurrentDocument.SaveCopy(file, New NPSImageInfo(NPSImageFormat.GIF))
        Using b As New Bitmap(file)
            ' ToArgb includes alpha, so the pixel read from the GIF must be opaque pure blue.
            Assert.Equal(Color.Blue.ToArgb(), b.GetPixel(0, 0).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub CloseWithSave_CancelledSaveAsKeepsTheDocumentOpen()
        Using nps As New ExtensionsTests.RunningNPS()
            Dim Timers As New List(Of Windows.Forms.Timer)
            ' Each watcher acts on forms that appear later. The first answers Yes to the save
            ' question; the next cancels any other modal form, such as the save dialog.
            OnForm(Of frmMessageBox)(Timers, Sub(f) f.cmdYes.PerformClick())
            OnForm(Of Windows.Forms.Form)(Timers, Function(f) f.Modal AndAlso Not TypeOf f Is frmMessageBox, Sub(f) f.DialogResult = Windows.Forms.DialogResult.Cancel)
            ' The document must be marked as changed, or Close would not ask whether to save.
            nps.Form.Canvas.MarkDirty()
            nps.Form.mnuFileClose.PerformClick()
            ' The timers are disposed once the click returns, so they do not act on forms from
            ' later tests.
            Timers.ForEach(Sub(t) t.Dispose())
            Assert.True(nps.Form.Canvas.IsDocumentOpen)
        End Using
    End Sub
End Class
End Namespace
