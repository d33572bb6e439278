' Saves bitmaps as high-color GIF, multipage TIFF, icon or animated GIF, and turns the images
' inside an icon into layers. Icon loading reads the icon twice, once keeping each image's own
' pixel format and once in the other form, and pairs the two lists by index. Icon saving builds
' the icon from the first layer and combines every later layer into it. Animated GIF encoding
' attaches frame delays and the loop count to the first frame before saving it, then appends the
' other frames and finally flushes.
Imports System.Drawing
Imports System.IO
Imports System.Runtime.Serialization
Imports KGySoft.Drawing
Imports KGySoft.Drawing.Imaging
Imports Imaging = System.Drawing.Imaging

Module ExternalFileWrappers
    Public Sub SaveTrueColorGIF(ByVal img As Bitmap, ByVal FileName As String)
        img.SaveAsHighColorGif(FileName, True)
    End Sub
    Public Sub SaveMultiPageTIF(ByVal Pages As List(Of Bitmap), ByVal FileName As String)
        Pages.SaveAsMultipageTiff(FileName)
    End Sub

    Public Function GetAllBitmapsFromIcon(ByVal ico As Icon) As List(Of NPSLayer)
        Dim bitmapsRGBNDepth As New List(Of Bitmap)(ico.ExtractBitmaps(True))
        Dim bitmapsRGB As New List(Of Bitmap)(ico.ExtractBitmaps(False))
        Dim maxSize As New Size(0, 0)
        Dim pos As Integer = -1
        ' Marks an image as largest when it beats the running maximum in either width or height.
        ' For example, 48x16 then 16x48 gives pos 1, with maxSize grown to 48x48. With no images
        ' pos stays -1, and the method returns an empty list.
        For i = 0 To bitmapsRGBNDepth.Count - 1
            With bitmapsRGBNDepth(i)
                If .Width > maxSize.Width Then
                    maxSize.Width = .Width
                    pos = i
                End If
                If .Height > maxSize.Height Then
                    maxSize.Height = .Height
                    pos = i
                End If
            End With
        Next
        Dim toreturn As New List(Of NPSLayer)
        If pos >= 0 Then
            ' Indexed images become the layer with their own pixels in AlphaBit mode. CopyAlpha is
            ' then given the image at the same index in the other list as its source.
            If CBool(bitmapsRGBNDepth(pos).PixelFormat And Imaging.PixelFormat.Indexed) Then
                Dim bottom As New NPSLayer(bitmapsRGBNDepth(pos))
                bottom.Name = bitmapsRGBNDepth(pos).Width & "x" & bitmapsRGBNDepth(pos).Height & " " & bitmapsRGBNDepth(pos).GetBitsPerPixel & "bpp"
                toreturn.Add(bottom)
                toreturn(0).TransparencyMode = NPSLayerTransparencyMode.AlphaBit
                CopyAlpha(New FastBitmap(bitmapsRGB(pos)), toreturn(0).ImageDataFast)
            Else
                Dim bottom As New NPSLayer(bitmapsRGB(pos))
                bottom.Name = bitmapsRGB(pos).Width & "x" & bitmapsRGB(pos).Height & " 32bpp"
                toreturn.Add(bottom)
            End If
        End If
        ' Adds the remaining images in extraction order after the largest one, skipping pos so it
        ' is not added twice.
        For i = 0 To bitmapsRGBNDepth.Count - 1
            If i <> pos Then
                If CBool(bitmapsRGBNDepth(i).PixelFormat And Imaging.PixelFormat.Indexed) Then
                    Dim newlayer As New NPSLayer(bitmapsRGBNDepth(i))
                    toreturn.Add(newlayer)
                    newlayer.TransparencyMode = NPSLayerTransparencyMode.AlphaBit
                    newlayer.Name = bitmapsRGBNDepth(i).Width & "x" & bitmapsRGBNDepth(i).Height & " " & bitmapsRGBNDepth(i).GetBitsPerPixel & "bpp"
                    CopyAlpha(New FastBitmap(bitmapsRGB(i)), newlayer.ImageDataFast)
                Else
                    Dim newlayer As New NPSLayer(bitmapsRGB(i))
                    newlayer.Name = bitmapsRGB(i).Width & "x" & bitmapsRGB(i).Height & " 32bpp"
                    toreturn.Add(newlayer)
                End If
            End If
        Next
        Return toreturn
    End Function
    Public Sub SaveIcon(ByVal Layers As List(Of NPSLayer), ByVal GlobalColorMode As Boolean, ByVal FileName As String)
        ' The first layer is the base of the icon. Indexed layers are expanded through their
        ' palette first, because ToIcon receives a bitmap.
        Dim bmp As Bitmap = Layers(0).ImageData
        If Layers(0).ColorMode = NPSLayerColorMode.Indexed Then
            bmp = FromIndexedInternal(Layers(0).ImageDataFast, Layers(0).Palette, True).ImageData
        End If
        ' Icon entries are limited to 256 pixels per side, so only this base image is scaled down
        ' to 256x256. Later layers are combined at their own size.
        If bmp.Width > 256 OrElse bmp.Height > 256 Then
            ResizeImage(bmp, 256, 256, Drawing2D.InterpolationMode.Default, True)
        End If
        Dim ico As Icon = bmp.ToIcon
        For i = 1 To Layers.Count - 1
            Dim layer As NPSLayer = Layers(i)
            If layer.ColorMode = NPSLayerColorMode.Indexed Then
                ' Works on a copy so the layer's own palette is left unchanged. A transparent
                ' entry is appended only when the palette has room below 256 colors.
                Dim Palette As New List(Of Color)(layer.Palette)
                If Palette.Count < 256 Then
                    Palette.Add(Color.Transparent)
                End If
                ico = ico.Combine(ToNativeIndexed(layer.ImageDataFast, Palette, False))
            Else
                ico = ico.Combine(layer.ImageData)
            End If
        Next
        Using str As New FileStream(FileName, FileMode.Create, FileAccess.Write)
            ico.SaveAsIcon(str, False)
        End Using
    End Sub

    Public Function GetReadableBitmapData(ByVal bm As Bitmap) As IReadableBitmapData
        Return bm.GetReadableBitmapData
    End Function

    Public Function GetWritableBitmapData(ByVal bm As Bitmap) As IWritableBitmapData
        Return bm.GetWritableBitmapData
    End Function

End Module


Module GdiGifEncoder

    Public Sub EncodeGif(ByVal FileName As String, ByVal Bitmaps As List(Of Bitmap), ByVal FrameDelays As List(Of Integer))
        Dim gifEncoder As Imaging.ImageCodecInfo = GetEncoder(Imaging.ImageFormat.Gif)
        Dim parameters As New Imaging.EncoderParameters(1)
        parameters.Param(0) = New Imaging.EncoderParameter(Imaging.Encoder.SaveFlag, Imaging.EncoderValue.MultiFrame)
        Dim parametersFrame As New Imaging.EncoderParameters(1)
        parametersFrame.Param(0) = New Imaging.EncoderParameter(Imaging.Encoder.SaveFlag, Imaging.EncoderValue.FrameDimensionTime)
        Dim parametersFlush As New Imaging.EncoderParameters(1)
        parametersFlush.Param(0) = New Imaging.EncoderParameter(Imaging.Encoder.SaveFlag, Imaging.EncoderValue.Flush)
        ' PropertyItem has no public constructor, so an uninitialized instance is created and
        ' every field is filled in by hand.
        Dim frameDelayProperty As Imaging.PropertyItem = CType(FormatterServices.GetUninitializedObject(GetType(Imaging.PropertyItem)), Imaging.PropertyItem)
        frameDelayProperty.Id = 20736    ' PropertyTagFrameDelay = 20736 in gdiplusimaging.h
        frameDelayProperty.Type = 4      ' PropertyTypeLong = 4
        ' One unsigned 32-bit delay per frame. With 3 frames this gives Len 12, and frame i is
        ' written at bytes i*4 to i*4+3. FrameDelays must hold at least Bitmaps.Count entries, and
        ' GDI+ reads the values in hundredths of a second.
        frameDelayProperty.Len = Bitmaps.Count * 4
        frameDelayProperty.Value = New Byte(Bitmaps.Count * 4 - 1) {}
        For i As Integer = 0 To Bitmaps.Count - 1
            Array.Copy(BitConverter.GetBytes(CUInt(FrameDelays(i))), 0, frameDelayProperty.Value, i * 4, 4)
        Next
        Dim loopProperty As Imaging.PropertyItem = CType(FormatterServices.GetUninitializedObject(GetType(Imaging.PropertyItem)), Imaging.PropertyItem)
        loopProperty.Id = 20737        ' PropertyTagLoopCount = 20737 in gdiplusimaging.h
        loopProperty.Type = 3          ' PropertyTypeShort = 3
        loopProperty.Len = 2
        ' A loop count of 0 makes the animation repeat forever.
        loopProperty.Value = BitConverter.GetBytes(CUShort(0))
        Using gifStream As FileStream = New FileStream(FileName, FileMode.Create)
            Dim first As Boolean = True
            Dim firstBitmap As Bitmap = Nothing
            ' GDI+ needs this order: Save the first frame with MultiFrame, then SaveAdd each later
            ' frame with FrameDimensionTime, then Flush to finish the file. The properties are set
            ' before the first Save so they are written with it.
            For Each bitmap As Bitmap In Bitmaps
                If first Then
                    firstBitmap = bitmap
                    firstBitmap.SetPropertyItem(frameDelayProperty)
                    firstBitmap.SetPropertyItem(loopProperty)
                    firstBitmap.Save(gifStream, gifEncoder, parameters)
                    first = False
                Else
                    firstBitmap.SaveAdd(bitmap, parametersFrame)
                End If
            Next
            firstBitmap.SaveAdd(parametersFlush)
        End Using
        ' No error handling here
    End Sub
    Private Function GetEncoder(ByVal format As Imaging.ImageFormat) As Imaging.ImageCodecInfo
        ' Matches the codec by format GUID and returns Nothing if no codec matches.
        For Each codec As Imaging.ImageCodecInfo In Imaging.ImageCodecInfo.GetImageDecoders()
            If codec.FormatID = format.Guid Then
                Return codec
            End If
        Next
        Return Nothing
    End Function
End Module
