' Renders a text watermark into an image for a host that calls ApplyFilter with pixel arrays. The
' text is drawn in translucent gray on a square bitmap whose side is the image diagonal times a
' scale factor, with the font sized so the text spans roughly nine tenths of that side.
' RotateImage then turns that bitmap in place, placing it through three corner points computed by
' RotatePoint. The turned mark is centered over the image and is drawn on top of it, drawn alone
' on a cleared copy, or used to scale each pixel's index 3 value. Every setting is read from the
' Parameters string dictionary, which the constructor creates and fills with defaults before any
' call.
#Region "Imports"
Imports System.Drawing.Imaging
Imports System.Windows.Forms
#End Region

Public Class PyriteFilterSample
    Implements Zentavia.NPS.ExtensionModel.INPSFilter, Zentavia.NPS.ExtensionModel.INPSHostedExtension, Zentavia.NPS.ExtensionModel.INPSFormsHostedExtension

    ''' <summary>
    ''' None keeps the rotated canvas at the input size, so corners can be cut off; AutoGrow widens
    ''' it to the rotated bounding box.
    ''' </summary>
    Public Enum NPSResizeMode
        None = 0
        AutoGrow = 1
    End Enum

    ''' <summary>
    ''' Chosen by the ColorMode parameter: Overlay draws the mark over the image, Replace keeps only
    ''' the mark, and Mask uses the mark to cut the image's index 3 value.
    ''' </summary>
    Public Enum NPSGradientColorMode
        Overlay = 0
        Replace = 1
        Mask = 2
    End Enum

    Public Enum NPSGradientType
        Linear = 0
        Reflected
        Radial
        Round
    End Enum

    Public Structure NPSImageRotateArgs
        Dim Angle As Double
        Dim ResizeMode As NPSResizeMode
        Dim FillColor As Color
        Dim InterpolationMode As Drawing2D.InterpolationMode
        Dim DialogResult As DialogResult
    End Structure

    Public Sub SetDefaultParams() Implements Zentavia.NPS.ExtensionModel.INPSFilter.SetDefaultParams
        ' The dictionary holds strings, so these values are read back through conversion.
        Parameters("Angle") = 0
        Parameters("ColorMode") = NPSGradientColorMode.Overlay
        Parameters("Lightness") = 128
        Parameters("Opacity") = 128
        Parameters("ScaleFactor") = 100
        Parameters("FontFace") = "Arial"
        Parameters("FontStyle") = Drawing.FontStyle.Regular
        Parameters("Text") = "text goes here"
    End Sub

    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements Zentavia.NPS.ExtensionModel.INPSFilter.ApplyFilter

        ' read out parameters from the Parameters dictionary
        Dim iAngle As Integer = Parameters("Angle")
        Dim ColorMode As NPSGradientColorMode = Parameters("ColorMode")
        Dim iLightness As Integer = Parameters("Lightness")
        Dim iOpacity As Integer = Parameters("Opacity")
        ' Values above 100 grow three times as fast, so 150 gives (50*3+100)/100 = 2.5, while 100
        ' gives 1.0 and 50 gives 0.5.
        Dim dScaleFactor As Double = IIf(Parameters("ScaleFactor") > 100, (((Parameters("ScaleFactor") - 100) * 3) + 100) / 100, Parameters("ScaleFactor") / 100)
        Dim fontFace As String = Parameters("FontFace")
        Dim textStyle As FontStyle = Parameters("FontStyle")
        Dim watermarkText As String = Parameters("Text")

        ' Using the diagonal lets the mark cover the image at any angle; a 300x400 image at scale
        ' 1.0 gives a 500x500 bitmap.
        Dim bmpSize As Integer = Math.Sqrt(Math.Pow(srcSize.Width, 2) + Math.Pow(srcSize.Height, 2)) * dScaleFactor

        Dim tmpWatermark As New Bitmap(bmpSize, bmpSize)
        Dim NewGraphic As Graphics = Graphics.FromImage(tmpWatermark)
        Dim iFontSize As Integer = 1
        Dim positionFont As New Drawing.Font(fontFace, iFontSize, textStyle, GraphicsUnit.Pixel, 0)

        ' calculating scale factor for the font
        Dim stringSize As SizeF = NewGraphic.MeasureString(" " & watermarkText & " ", positionFont, bmpSize, Drawing.StringFormat.GenericDefault)
        ' This assumes text width grows roughly linearly with font size. If " text " is 10 px wide
        ' at 1 px in a 500 px bitmap, the factor is 500/10*0.9 = 45, giving a 45 px font.
        Dim ScaleFactor As Double = ((tmpWatermark.Width / stringSize.Width) * 0.9)

        Dim sizedFont As New Drawing.Font(positionFont.Name, iFontSize * ScaleFactor, positionFont.Style, GraphicsUnit.Pixel, 0)
        positionFont.Dispose()
        positionFont = sizedFont

        NewGraphic.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        NewGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixel
        Dim sizeF As SizeF = NewGraphic.MeasureString(watermarkText, positionFont, bmpSize, Drawing.StringFormat.GenericDefault)

        ' Opacity sets the alpha and Lightness sets all three color channels, so the defaults of
        ' 128 and 128 give a half-transparent mid gray.
        Using textBrush As New SolidBrush(Color.FromArgb(iOpacity, iLightness, iLightness, iLightness))
            NewGraphic.DrawString(watermarkText, positionFont, textBrush, CSng(bmpSize / 2 - (sizeF.Width / 2)), CSng(bmpSize / 2 - (sizeF.Height / 2)))
        End Using
        positionFont.Dispose()
        NewGraphic.Dispose()
        ' The bitmap is already square and big enough, so it is turned with no resize and a
        ' transparent fill. The unrotated bitmap is disposed right after, because RotateImage
        ' returns a new one.
        Dim rotatedWatermark As Bitmap = RotateImage(tmpWatermark, iAngle, Color.Transparent, NPSResizeMode.None, Drawing2D.InterpolationMode.NearestNeighbor)
        tmpWatermark.Dispose()
        tmpWatermark = rotatedWatermark

        If ColorMode = NPSGradientColorMode.Overlay Or ColorMode = NPSGradientColorMode.Replace Then
            Dim B = FormsHost.GetBitmap(source, PixelFormat.Format32bppArgb, Nothing)

            Using g = Graphics.FromImage(B)
                ' Replace clears the image copy first, so only the watermark's own pixels reach
                ' dest; Overlay blends the mark over the existing pixels.
                If ColorMode = NPSGradientColorMode.Replace Then g.Clear(Color.Transparent)
                ' The mark is larger than the image, so the offset is negative: for 300x400 with a
                ' 500 side it is (-100, -50), which centers the mark.
                g.DrawImage(tmpWatermark, New Point(((srcSize.Width - (bmpSize)) / 2), ((srcSize.Height - (bmpSize)) / 2)))
            End Using

            ' All four indices are copied over the whole bitmap, so dest must be at least as large
            ' as B in both dimensions.
            Dim WaterData = FormsHost.GetPixels(B, New BitmapData)
            For x = 0 To B.Width - 1
                For y = 0 To B.Height - 1
                    dest(x, y, 2) = WaterData(x, y, 2)
                    dest(x, y, 1) = WaterData(x, y, 1)
                    dest(x, y, 0) = WaterData(x, y, 0)
                    dest(x, y, 3) = WaterData(x, y, 3)
                Next
            Next

        ElseIf ColorMode = NPSGradientColorMode.Mask Then
            ' A new bitmap starts fully transparent, so pixels outside the text keep index 1 at 0
            ' and come out with index 3 at 0.
            Dim B2 As New Bitmap(srcSize.Width, srcSize.Height)

            Using g = Graphics.FromImage(B2)
                g.DrawImage(tmpWatermark, New Point(((srcSize.Width - (bmpSize)) / 2), ((srcSize.Height - (bmpSize)) / 2)))

            End Using
            ' For example, a source value of 255 under a mark value of 128 gives 255*128\255 =
            ' 128. CInt keeps the product, up to 65025, from overflowing a Byte.
            Dim WaterData(,,) As Byte = FormsHost.GetPixels(B2, New BitmapData)
            For x = 0 To srcSize.Width - 1
                For y = 0 To srcSize.Height - 1
                    dest(x, y, 2) = source(x, y, 2)
                    dest(x, y, 1) = source(x, y, 1)
                    dest(x, y, 0) = source(x, y, 0)
                    ' Only index 3 is cut. It is scaled by index 1 of the drawn mark, and that
                    ' index stays 0 where no text was drawn.
                    dest(x, y, 3) = CByte(CInt(source(x, y, 3)) * WaterData(x, y, 1) \ 255)
                Next
            Next
            B2.Dispose()
        End If
        tmpWatermark.Dispose()
        Return True

    End Function
    ' Resizes an image using the specified interpolation algorithm
    Function ScaleImage(pBitmap As Bitmap,
                           Width As Integer,
                           Height As Integer,
                           InterpolationMode As Drawing2D.InterpolationMode) As Bitmap

        ' Stretches the whole source into a new Width by Height bitmap. The caller owns the result
        ' and must dispose it; pBitmap is left as it is.
        Dim B As New Bitmap(Width, Height)
        Dim g As Graphics = Graphics.FromImage(B)

        g.InterpolationMode = InterpolationMode
        g.DrawImage(pBitmap, New Rectangle(0, 0, Width, Height))
        g.Dispose()

        Return B
    End Function

    ' Rotates the supplied bitmap by the specified angle
    Function RotateImage(
             ByRef pBitmap As Bitmap,
             ByVal Angle As Double, ByVal FillColor As Color, ResizeMode As NPSResizeMode,
             InterpolationMode As Drawing2D.InterpolationMode) As Bitmap

        ' Packs the separate arguments into the structure for the other overload; DialogResult is
        ' left at its default.
        Dim rotateargs As New NPSImageRotateArgs
        rotateargs.Angle = Angle
        rotateargs.FillColor = FillColor
        rotateargs.InterpolationMode = InterpolationMode
        rotateargs.ResizeMode = ResizeMode
        Return RotateImage(pBitmap, rotateargs)

    End Function

    Function RotateImage(ByRef pBitmap As Bitmap, rotateargs As NPSImageRotateArgs) As Bitmap
        ' Convert the angle to radians
        Dim RotateAngle As Double = -rotateargs.Angle * (Math.PI / 180.0)
        Dim width, height As Integer

        ' For a 100x50 bitmap at 90 degrees, AutoGrow gives width 100*0+50*1 = 50 and height
        ' 100*1+50*0 = 100.
        If rotateargs.ResizeMode = NPSResizeMode.AutoGrow Then
            ' Get the total rotated bounds
            width = pBitmap.Width * Math.Abs(Math.Cos(RotateAngle)) + pBitmap.Height * Math.Abs(Math.Sin(RotateAngle))
            height = pBitmap.Width * Math.Abs(Math.Sin(RotateAngle)) + pBitmap.Height * Math.Abs(Math.Cos(RotateAngle))
        Else
            width = pBitmap.Width
            height = pBitmap.Height
        End If

        Dim center As New Point(width / 2, height / 2)

        ' Define points which will define the picture size
        Dim p1 As Point = RotatePoint(New Point(-pBitmap.Width / 2, pBitmap.Height / 2), RotateAngle)
        Dim p2 As Point = RotatePoint(New Point(pBitmap.Width / 2, pBitmap.Height / 2), RotateAngle)
        Dim p3 As Point = RotatePoint(New Point(-pBitmap.Width / 2, -pBitmap.Height / 2), RotateAngle)

        ' DrawImage takes these three points as the upper-left, upper-right and lower-left corners
        ' of the target. At angle 0 a 100x50 bitmap maps p1 to (-50,-25)+(50,25) = (0,0), so the
        ' image lands unchanged.
        Dim corners() As Point = {p1 + CType(center, Size), p2 + CType(center, Size), p3 + CType(center, Size)}

        Dim rotatedImage As New Bitmap(width, height)
        Dim g As Graphics = Graphics.FromImage(rotatedImage)
        g.InterpolationMode = rotateargs.InterpolationMode

        ' The fill shows only where the rotated image leaves the canvas uncovered.
        g.Clear(rotateargs.FillColor)
        g.DrawImage(pBitmap, corners)
        g.Dispose()

        Return rotatedImage
    End Function

    ' Rotates a point about (0, 0) by the specified angle
    Function RotatePoint(p As Point, angle As Double) As Point

        ' Y is negated so a point given with y pointing up comes back in screen coordinates with y
        ' pointing down; at angle 0, (x, y) becomes (x, -y). Results are rounded to whole pixels.
        Dim X As Integer = p.X * Math.Cos(angle) - p.Y * Math.Sin(angle)
        Dim Y As Integer = -p.X * Math.Sin(angle) - p.Y * Math.Cos(angle)

        Return New Point(X, Y)

    End Function

    ' Rotates a point about the specified Center point by the specified angle
    Function RotatePoint(p As Point, angle As Double, Center As Point) As Point

        ' The point is moved so Center is the origin, rotated, and moved back. (10,0) about (0,0)
        ' at pi/2 becomes (0,-10).
        Dim X As Integer = (p.X - Center.X) * Math.Cos(angle) + (p.Y - Center.Y) * Math.Sin(angle)
        Dim Y As Integer = (p.Y - Center.Y) * Math.Cos(angle) - (p.X - Center.X) * Math.Sin(angle)

        Return New Point(X + Center.X, Y + Center.Y)

    End Function

    ''' <summary>
    ''' All values are stored as strings, so ApplyFilter converts each one back to a number or enum
    ''' as it reads it.
    ''' </summary>
    Public Property Parameters As Dictionary(Of String, String) Implements Zentavia.NPS.ExtensionModel.INPSFilter.Parameters
    Public Property DisplayName As String Implements Zentavia.NPS.ExtensionModel.INPSFilter.DisplayName
    Public Property InternalName As String Implements Zentavia.NPS.ExtensionModel.INPSFilter.InternalName
    Public Property ProgressNotifier As Zentavia.NPS.ExtensionModel.IProgressNotifier Implements Zentavia.NPS.ExtensionModel.INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean Implements Zentavia.NPS.ExtensionModel.INPSFilter.CancelFilter
    Public Property ExtensionHost As Zentavia.NPS.ExtensionModel.INPSExtensionHost Implements Zentavia.NPS.ExtensionModel.INPSHostedExtension.ExtensionHost
    Public Property FormsHost As Zentavia.NPS.ExtensionModel.INPSFormsHost Implements Zentavia.NPS.ExtensionModel.INPSFormsHostedExtension.FormsHost
    Public Sub New()
        CancelFilter = False
        ' The dictionary must exist before SetDefaultParams writes into it, or the first
        ' assignment fails.
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub
End Class
