' Renders a string into a new bitmap the size of the requested bounds, with a chosen background
' and text effect. RenderText first draws the text in black on white into a scratch bitmap. It
' then turns that into a layer in the text colour whose alpha follows how dark each scratch pixel
' is. Next it paints the background onto the output, and the effect either composites that layer
' or redraws the text as a vector path. RenderTextOld performs only the cutout-and-colour pass,
' and TextToolNeedsUpdate reports which backgrounds depend on the image behind the text.
Imports System.Drawing.Drawing2D

Public Module mdlTextTool
    Public Enum NPSTextBackground
        Transparent
        Solid
        Rounded
        AverageColor
        Blur
    End Enum
    Public Enum NPSTextEffect
        None
        Outline
        Shadow
        Glow
        GradientH
        GradientV
        Sponge
        Sticker
    End Enum
    ''' <summary>
    ''' Bounds sets the output size and the text layout rectangle. ClipRegion.Location is used only
    ''' to place the blurred background. SecondaryColor serves as the Outline/Sticker fill, the Glow
    ''' back colour and the far end of the gradients. DashStyle, HatchStyle and TwoColorBorderFill
    ''' are read only by Outline and Sticker.
    ''' </summary>
    Public Structure NPSTextToolArgs
        Public Font As Font
        Public RenderingHint As Drawing.Text.TextRenderingHint
        Public Color As Color
        Public SecondaryColor As Color
        Public BackgroundColor As Color
        Public Alignment As StringAlignment
        Public LineAlignment As StringAlignment
        Public Bounds As Size
        Public ClipRegion As Rectangle
        Public Effect As NPSTextEffect
        Public Background As NPSTextBackground

        Public DashStyle As DashStyle
        Public DashCustomPattern() As Single

        Public HatchStyle As HatchStyle
        Public TwoColorBorderFill As Boolean
    End Structure

    ''' <summary>
    ''' Returns Nothing when either bound is below 1; otherwise it returns a new bitmap that the
    ''' caller must dispose. BackgroundImage is read only by the AverageColor and Blur backgrounds.
    ''' </summary>
    Public Function RenderText(Text As String, TextArgs As NPSTextToolArgs, Optional ByRef BackgroundImage As Bitmap = Nothing) As Bitmap
        Dim TextCutoutBMP As FastBitmap
        Dim TextCutoutBMP_Col As FastBitmap
        Dim NewTextBMP As Bitmap

        ' First dry, ensure the strings and stuff aren't insane.
        If TextArgs.Bounds.Width < 1 Or TextArgs.Bounds.Height < 1 Then Return Nothing

        ' Both FastBitmaps have the same size, so a byte index addresses the same pixel in each;
        ' the gradient loop relies on this when it reads TextCutoutBMP with TextCutoutBMP_Col's
        ' stride.
        TextCutoutBMP = New FastBitmap(TextArgs.Bounds.Width, TextArgs.Bounds.Height)
        TextCutoutBMP_Col = New FastBitmap(TextArgs.Bounds.Width, TextArgs.Bounds.Height)
        NewTextBMP = New Bitmap(TextArgs.Bounds.Width, TextArgs.Bounds.Height)
        mdlDebug.DebMsg("Rendering text-cutout...")


        Using g As Graphics = Graphics.FromImage(TextCutoutBMP.ImageData)
            ' Draw a text cutout by bitmap.
            g.Clear(Color.White)
            g.TextRenderingHint = TextArgs.RenderingHint
            Dim StringLayout As New StringFormat

            StringLayout.Alignment = TextArgs.Alignment
            StringLayout.LineAlignment = TextArgs.LineAlignment
            Using TextBrushBlack As New SolidBrush(Color.Black)
                g.DrawString(Text, TextArgs.Font, TextBrushBlack, New RectangleF(0, 0, TextArgs.Bounds.Width, TextArgs.Bounds.Height), StringLayout)
            End Using

        End Using

        ' Transpose the cut-out.
        For i = 0 To TextCutoutBMP_Col.Pixels.Length - 1 Step 4
            Dim SourceVal As Byte

            ' CInt on the first term makes the sum of three bytes, up to 765, integer arithmetic.
            ' Inverting the average gives coverage: a black pixel gives 255, a white one 0, and an
            ' edge pixel of (128,128,128) gives 127. The alpha is that coverage scaled by Color.A;
            ' with Color.A at 128, a coverage of 127 gives round(127 × 0.502) = 64.
            SourceVal = CType((CInt(TextCutoutBMP.Pixels(i + 0)) + TextCutoutBMP.Pixels(i + 1) + TextCutoutBMP.Pixels(i + 2)) \ 3, Byte)
            SourceVal = CType(255 - SourceVal, Byte)
            TextCutoutBMP_Col.Pixels(i + 0) = TextArgs.Color.B
            TextCutoutBMP_Col.Pixels(i + 1) = TextArgs.Color.G
            TextCutoutBMP_Col.Pixels(i + 2) = TextArgs.Color.R
            TextCutoutBMP_Col.Pixels(i + 3) = CType(Math.Round(SourceVal * (TextArgs.Color.A / 255)), Byte)
            ' A premultiplied buffer (Mono) holds the colour scaled by its alpha.
            If TextCutoutBMP_Col.IsPremultiplied Then TextCutoutBMP_Col.SetPixel((i Mod TextCutoutBMP_Col.Stride) \ 4, i \ TextCutoutBMP_Col.Stride, Color.FromArgb(TextCutoutBMP_Col.Pixels(i + 3), TextArgs.Color))
        Next

        Dim TextBrush As Brush
        Using g As Graphics = Graphics.FromImage(NewTextBMP)
            ' This offset mode stays set for all background and effect drawing below.
            g.PixelOffsetMode = PixelOffsetMode.Half
            ' Render background.

            g.Clear(Color.Transparent)
            Select Case TextArgs.Background
                Case NPSTextBackground.Transparent
                    g.Clear(Color.Transparent)
                Case NPSTextBackground.Solid
                    g.Clear(TextArgs.BackgroundColor)
                Case NPSTextBackground.Rounded
                    g.Clear(Color.Transparent)
                    Using BackgroundBrush As New SolidBrush(TextArgs.BackgroundColor)
                        ' The font size is passed as the rounding argument, so a 24-point font
                        ' gives 24.
                        mdlGraphics.FillRoundedRectangle(g, BackgroundBrush, New Rectangle(New Point(0, 0), TextArgs.Bounds), CInt(TextArgs.Font.Size / 1), SmoothingMode.HighQuality)
                    End Using
                Case NPSTextBackground.AverageColor
                    If BackgroundImage Is Nothing = True Then
                        g.Clear(Color.Transparent)
                    Else
                        Dim AverageColor As Color

                        ' A single average colour of the whole BackgroundImage fills the entire
                        ' text box.
                        AverageColor = mdlGraphics.GetAverageColor(BackgroundImage)
                        g.Clear(AverageColor)
                    End If
                Case NPSTextBackground.Blur
                    If BackgroundImage Is Nothing = True Then
                        g.Clear(Color.Transparent)
                    Else
                        Dim BlurredBackground As FastBitmap

                        g.Clear(Color.Transparent)
                        ' The blur works on a separate FastBitmap built from BackgroundImage, with
                        ' radius 32. The result is drawn with its top-left at ClipRegion.Location
                        ' and disposed straight away.
                        BlurredBackground = New FastBitmap(BackgroundImage)
                        mdlInternalFilters.GaussianBlurApproximate(BlurredBackground, 32)
                        g.DrawImage(BlurredBackground.ImageData, TextArgs.ClipRegion.Location)
                        BlurredBackground.Dispose()
                        BlurredBackground = Nothing
                    End If
                Case Else
                    ' Any other background value throws, so no bitmap is returned.
                    Throw New NotImplementedException("Text background: " & TextArgs.Background.ToString)
            End Select

            ' Render effects
            Select Case TextArgs.Effect
                Case NPSTextEffect.None
                    g.DrawImage(TextCutoutBMP_Col.ImageData, 0, 0)
                Case NPSTextEffect.Outline, NPSTextEffect.Sticker
                    mdlDebug.DebMsg("Rendering vector outline text...")
                    g.SmoothingMode = SmoothingMode.HighQuality
                    g.PixelOffsetMode = PixelOffsetMode.Half
                    Dim StringLayout As New StringFormat
                    Using TextPath As New Drawing2D.GraphicsPath
                        StringLayout.Alignment = TextArgs.Alignment
                        StringLayout.LineAlignment = TextArgs.LineAlignment


                        Dim ClipRectangle As New RectangleF(0, 0, TextArgs.Bounds.Width, TextArgs.Bounds.Height)
                        Dim PathText As String = Text
                        ' AddString takes its size in pixels, so Font.Size is converted as points:
                        ' 12 pt at 96 dpi gives 16 px, which matches the size DrawString uses.
                        Dim PathFontSize As Single = TextArgs.Font.Size * g.DpiY / 72
                        TextPath.AddString(PathText, TextArgs.Font.FontFamily, CInt(TextArgs.Font.Style), PathFontSize, ClipRectangle, StringLayout)
                        ' The border is Font.Size/8, at least 1 and at most half the size; a 24 pt
                        ' font gives 3 and a 4 pt font gives 1. Sticker replaces it with the full
                        ' font size, giving a much wider stroke. The pen is centred on the glyph
                        ' outline, so half of the width falls outside the letters.
                        Dim BorderSize As Integer = CType(TextArgs.Font.Size / 8, Integer)

                        If BorderSize < 1 Then BorderSize = 1
                        If BorderSize > CLng(TextArgs.Font.Size) \ 2 Then BorderSize = CType(CLng(TextArgs.Font.Size) \ 2, Integer)
                        If TextArgs.Effect = NPSTextEffect.Sticker Then BorderSize = CInt(TextArgs.Font.Size)
                        Using pen As New Pen(TextArgs.Color, BorderSize)
                            pen.DashStyle = TextArgs.DashStyle
                            pen.LineJoin = LineJoin.Round
                            g.DrawPath(pen, TextPath)
                        End Using
                        ' SourceCopy makes the fill replace the pixels inside the glyphs rather
                        ' than blend with them. This covers the inner half of the stroke, and
                        ' transparent hatch cells punch through to transparency.
                        g.CompositingMode = Drawing2D.CompositingMode.SourceCopy
                        ' The enum value is compared to NPSPaintHatchStyle.None as an integer. On
                        ' a match the fill is solid SecondaryColor; otherwise a hatch uses
                        ' SecondaryColor on either Color or transparent, depending on
                        ' TwoColorBorderFill.
                        If CInt(TextArgs.HatchStyle) = NPSPaintHatchStyle.None Then
                            TextBrush = New SolidBrush(TextArgs.SecondaryColor)
                        Else
                            TextBrush = New HatchBrush(TextArgs.HatchStyle, TextArgs.SecondaryColor, CType(IIf(TextArgs.TwoColorBorderFill, TextArgs.Color, Color.Transparent), Color))
                        End If
                        g.FillPath(TextBrush, TextPath)
                        TextBrush.Dispose()
                        TextBrush = Nothing
                    End Using
                Case NPSTextEffect.Shadow
                    Dim ShadowLayer As FastBitmap
                    Dim BWArgs As mdlInternalFilters.NPSInternalFilterArgs

                    ' The shadow is built from a copy of the coloured layer. It goes through the
                    ' BlackAndWhite filter at threshold 255, a blur of radius Font.Size/8 and an
                    ' alpha adjustment of 128, then is drawn offset by Font.Size/10 (2 px for 20
                    ' pt) right and down, with the text drawn over it.
                    ShadowLayer = New FastBitmap(TextCutoutBMP_Col.ImageData)
                    BWArgs = New mdlInternalFilters.NPSInternalFilterArgs
                    BWArgs.Threshold = 255
                    mdlInternalFilters.ApplyInternalFilter(ShadowLayer.ImageData, mdlInternalFilters.NPSInternalFilter.BlackAndWhite, BWArgs, False)
                    mdlInternalFilters.GaussianBlurApproximate(ShadowLayer, CType(TextArgs.Font.Size / 8, Integer))
                    mdlInternalFilters.AdjustAlphaProportional(ShadowLayer, 128)
                    g.DrawImage(ShadowLayer.ImageData, TextArgs.Font.Size / 10, TextArgs.Font.Size / 10)
                    ShadowLayer.Dispose()
                    g.DrawImage(TextCutoutBMP_Col.ImageData, 0, 0)
                Case NPSTextEffect.Glow
                    Dim GlowLayer As FastBitmap
                    Dim BWArgs As mdlInternalFilters.NPSInternalFilterArgs

                    ' The glow uses a copy passed through TwoTone with the text colour as fore and
                    ' SecondaryColor as back, then blurred with radius Font.Size/4. It is drawn
                    ' unshifted beneath the text.
                    GlowLayer = New FastBitmap(TextCutoutBMP_Col.ImageData)
                    BWArgs = New mdlInternalFilters.NPSInternalFilterArgs
                    BWArgs.Threshold = 255
                    BWArgs.ForeColor = TextArgs.Color
                    BWArgs.BackColor = TextArgs.SecondaryColor
                    mdlInternalFilters.ApplyInternalFilter(GlowLayer.ImageData, mdlInternalFilters.NPSInternalFilter.TwoTone, BWArgs, False)
                    mdlInternalFilters.GaussianBlurApproximate(GlowLayer, CType(TextArgs.Font.Size / 4, Integer))
                    g.DrawImage(GlowLayer.ImageData, 0, 0)
                    GlowLayer.Dispose()
                    g.DrawImage(TextCutoutBMP_Col.ImageData, 0, 0)
                Case NPSTextEffect.GradientH, NPSTextEffect.GradientV
                    ' The coloured layer is rebuilt pixel by pixel from the untouched
                    ' black-on-white cutout, so the pass above is overwritten here.
                    For y = 0 To TextCutoutBMP_Col.Height - 1
                        For x = 0 To TextCutoutBMP_Col.Width - 1
                            Dim PixelStart As Integer
                            Dim blue As Integer
                            Dim green As Integer
                            Dim red As Integer
                            Dim srcAlpha As Integer
                            Dim P As Integer
                            Dim SourceVal As Integer

                            ' Rows are addressed through Stride, since a row may hold more bytes
                            ' than Width × 4.
                            PixelStart = y * TextCutoutBMP_Col.Stride + (x * 4)
                            blue = TextCutoutBMP.Pixels(PixelStart + 0)
                            green = TextCutoutBMP.Pixels(PixelStart + 1)
                            red = TextCutoutBMP.Pixels(PixelStart + 2)
                            srcAlpha = TextCutoutBMP.Pixels(PixelStart + 3)
                            SourceVal = 255 - CType((blue + green + red) \ 3, Byte)
                            If TextArgs.Effect = NPSTextEffect.GradientV Then
                                ' P is the position scaled to 0..256. With Width 200 and x = 100
                                ' it gives 128, about halfway. With Width 1000 and x = 999,
                                ' 255.744 rounds to 256, so the clamp below keeps it at 255.
                                P = CType((y / TextCutoutBMP_Col.Height) * 256, Integer)
                            Else
                                P = CType((x / TextCutoutBMP_Col.Width) * 256, Integer)
                            End If
                            If P > 255 Then P = 255
                            ' The channel blend gives Color at P = 0 and SecondaryColor at P =
                            ' 255.
                            blue = (TextArgs.SecondaryColor.B * P + TextArgs.Color.B * (255 - P)) \ 255
                            green = (TextArgs.SecondaryColor.G * P + TextArgs.Color.G * (255 - P)) \ 255
                            red = (TextArgs.SecondaryColor.R * P + TextArgs.Color.R * (255 - P)) \ 255
                            ' As in the first pass, alpha comes from coverage and Color.A only;
                            ' SecondaryColor's alpha is not used.
                            srcAlpha = CType(Math.Round(SourceVal * (TextArgs.Color.A / 255)), Byte)
                            TextCutoutBMP_Col.Pixels(PixelStart + 0) = CType(blue, Byte)
                            TextCutoutBMP_Col.Pixels(PixelStart + 1) = CType(green, Byte)
                            TextCutoutBMP_Col.Pixels(PixelStart + 2) = CType(red, Byte)
                            TextCutoutBMP_Col.Pixels(PixelStart + 3) = CType(srcAlpha, Byte)
                        Next
                    Next
                    g.DrawImage(TextCutoutBMP_Col.ImageData, 0, 0)
                Case NPSTextEffect.Sponge
                    ' Rnd() returns a value in [0,1), so roughly three pixels in ten lose all
                    ' alpha, and the pattern varies between calls.
                    For i = 0 To TextCutoutBMP_Col.Pixels.Length - 1 Step 4
                        TextCutoutBMP_Col.Pixels(i + 3) = CType(If(Rnd() > 0.7, 0, TextCutoutBMP_Col.Pixels(i + 3)), Byte)
                    Next
                    g.DrawImage(TextCutoutBMP_Col.ImageData, 0, 0)
                Case Else
                    Throw New ArgumentException("Invalid text effect: " & TextArgs.Effect.ToString)
            End Select
        End Using

        ' Only the scratch layers are disposed here; NewTextBMP passes to the caller.
        TextCutoutBMP.Dispose()
        TextCutoutBMP_Col.Dispose()
        mdlDebug.DebMsg("Text rendering complete.")
        RenderText = NewTextBMP
    End Function
    ''' <summary>
    ''' Performs the same cutout and colouring as RenderText's first passes, but works in place on
    ''' one bitmap through LockBits, with no background or effect.
    ''' </summary>
    Public Function RenderTextOld(Text As String, TextArgs As NPSTextToolArgs) As Bitmap
        ' First dry, ensure the strings and stuff aren't insane.
        If TextArgs.Bounds.Width < 1 Or TextArgs.Bounds.Height < 1 Then Return Nothing
        Dim TextBMP As New Bitmap(TextArgs.Bounds.Width, TextArgs.Bounds.Height)

        Using g As Graphics = Graphics.FromImage(TextBMP)
            ' Draw a text cutout by bitmap.
            g.Clear(Color.White)
            g.TextRenderingHint = TextArgs.RenderingHint
            Dim StringLayout As New StringFormat

            StringLayout.Alignment = TextArgs.Alignment
            StringLayout.LineAlignment = TextArgs.LineAlignment
            Using TextBrushBlack As New SolidBrush(Color.Black)
                g.DrawString(Text, TextArgs.Font, TextBrushBlack, New RectangleF(0, 0, TextArgs.Bounds.Width, TextArgs.Bounds.Height), StringLayout)
            End Using
        End Using
        Dim Args As New mdlInternalFilters.NPSInternalFilterArgs
        Dim bmd As Imaging.BitmapData

        Args.ForeColor = TextArgs.Color
        Args.BackColor = Color.White
        ' Locking as 32bppArgb gives four bytes per pixel in B, G, R, A order, which the loop's
        ' offsets assume.
        bmd = TextBMP.LockBits(New Rectangle(0, 0, TextBMP.Width, TextBMP.Height), Imaging.ImageLockMode.ReadWrite, Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim bmd_size = bmd.Stride * bmd.Height
        Dim PixelData(bmd_size) As Byte
        Runtime.InteropServices.Marshal.Copy(bmd.Scan0, PixelData, 0, bmd_size)
        For i = 0 To bmd_size - 1 Step 4
            Dim SourceVal As Byte

            SourceVal = CType((CInt(PixelData(i + 0)) + PixelData(i + 1) + PixelData(i + 2)) \ 3, Byte)
            SourceVal = CType(255 - SourceVal, Byte)
            PixelData(i + 0) = Args.ForeColor.B
            PixelData(i + 1) = Args.ForeColor.G
            PixelData(i + 2) = Args.ForeColor.R
            PixelData(i + 3) = CType(Math.Round(SourceVal * (Args.ForeColor.A / 255)), Byte)
        Next
        ' The edited bytes must be copied back before UnlockBits, or the bitmap keeps the
        ' black-on-white cutout.
        Runtime.InteropServices.Marshal.Copy(PixelData, 0, bmd.Scan0, bmd_size)
        TextBMP.UnlockBits(bmd)

        Return TextBMP
    End Function

    ''' <summary>
    ''' Returns True only for Blur and AverageColor, whose output depends on BackgroundImage; the
    ''' other backgrounds depend only on TextArgs.
    ''' </summary>
    Public Function TextToolNeedsUpdate(TextArgs As NPSTextToolArgs) As Boolean
        If TextArgs.Background = NPSTextBackground.Blur OrElse TextArgs.Background = NPSTextBackground.AverageColor Then
            Return True
        End If
        Return False
    End Function

End Module
