' Converts images between a WPF BitmapSource and a GDI+ Bitmap in both directions. The WPF-to-GDI+
' path goes through an in-memory GIF encoding. The GDI+-to-WPF path copies the locked 8-bit
' indexed pixels and the palette directly.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Media.Imaging
Imports System.Windows.Media
Module WPFWrappers
    Function BitmapFromSourceGIF(bitmapsource As BitmapSource) As Bitmap
        ' The stream stays open: GDI+ reads from it for as long as the bitmap lives.
        Dim outStream As New MemoryStream()
        ' Encoding as GIF makes the resulting Bitmap a palette-indexed image.
        Dim enc As New GifBitmapEncoder()
        enc.Frames.Add(BitmapFrame.Create(bitmapsource))
        enc.Save(outStream)
        Return New Bitmap(outStream)
    End Function

    Function BitmapToSourceGIF(bm As Bitmap) As BitmapSource
        ' The pixels are read as one byte per palette index, matching the Indexed8 format used
        ' below.
        Dim bmData As BitmapData = bm.LockBits(
        New Drawing.Rectangle(0, 0, bm.Width, bm.Height),
        ImageLockMode.[ReadOnly],
        System.Drawing.Imaging.PixelFormat.Format8bppIndexed)


        Dim Colours As New List(Of System.Windows.Media.Color)
        Dim MyPalette As BitmapPalette
        For Each clr As System.Drawing.Color In bm.Palette.Entries
            Colours.Add(System.Windows.Media.Color.FromArgb(clr.A, clr.R, clr.G, clr.B))
        Next
        MyPalette = New BitmapPalette(Colours)
        ' The buffer size is Stride times Height bytes, so a stride of 12 and a height of 10 give
        ' 120 bytes.
        Dim bms As BitmapSource = System.Windows.Media.Imaging.BitmapSource.Create(bmData.Width, bmData.Height,
        bm.HorizontalResolution, bm.VerticalResolution,
        PixelFormats.Indexed8, MyPalette,
            bmData.Scan0,
            bmData.Stride * bmData.Height, bmData.Stride)
        bm.UnlockBits(bmData)
        Return bms
    End Function
End Module
