' Renders a linear, reflected, square or round gradient and combines it with a source pixel array
' in one of three ways: painted over the image, replacing the image, or used as an alpha mask.
' Settings are kept as strings in the Parameters dictionary, which the constructor fills with
' defaults. ApplyFilter draws the gradient into a square bitmap whose side is the source diagonal,
' rotates it with RotateImage, and centers it on the source. ExtensionHost and FormsHost must be
' set before ApplyFilter runs, because it resolves colors and converts between bitmaps and pixel
' arrays through them.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class RenderGradient : Implements INPSFilter, INPSHostedExtension, INPSFormsHostedExtension

    Public Enum NPSGradientType
        Linear = 0
        Reflected = 1
        Square = 2
        Round = 3
    End Enum

    Public Enum NPSGradientColorMode
        Overlay = 0
        Replace = 1
        Mask = 2
    End Enum

    Public Enum NPSResizeMode
        None = 0
        AutoGrow = 1
    End Enum

    ''' <summary>
    ''' Bundles the settings of one rotation for RotateImage; Angle is in degrees.
    ''' </summary>
    Public Structure NPSImageRotateArgs
        Public Angle As Double
        Public ResizeMode As NPSResizeMode
        Public FillColor As Color
        Public InterpolationMode As InterpolationMode
        Public DialogResult As System.Windows.Forms.DialogResult
    End Structure

#Region "Parameter Methods"
    ''' <summary>
    ''' Values are stored as strings and parsed back in ApplyFilter. The constructor calls this
    ''' before any host can be assigned, so a fresh instance starts with "Black" and "White" rather
    ''' than the host's paint colors.
    ''' </summary>
    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Parameters("GradientType") = NPSGradientType.Linear
        Parameters("Angle") = 0
        Parameters("ColorMode") = NPSGradientColorMode.Overlay
        Parameters("ScaleFactor") = 100
        Parameters("FillEdges") = True

        If ExtensionHost IsNot Nothing Then
            Parameters("Color1") = ExtensionHost.ColorToString(ExtensionHost.PaintForegroundColor)
            Parameters("Color2") = ExtensionHost.ColorToString(ExtensionHost.PaintBackgroundColor)
        Else
            Parameters("Color1") = "Black"
            Parameters("Color2") = "White"
        End If
    End Sub
#End Region

#Region "ApplyFilter"
    Public Function ApplyFilter(ByVal source(,,) As Byte, ByVal dest(,,) As Byte, ByVal srcSize As Size, ByVal fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter

        Dim GradientType As NPSGradientType = CInt(Parameters("GradientType"))
        Dim GradientAngle As Integer = CInt(Parameters("Angle"))
        Dim ColorMode As NPSGradientColorMode = CInt(Parameters("ColorMode"))
        ' ScaleFactor is a percentage: 50 gives 0.5, which narrows the gradient band or shape to
        ' half the overlay and leaves the rest to the edge fill.
        Dim Scale As Double = CDbl(Parameters("ScaleFactor")) / 100
        Dim FillEdges As Boolean = CBool(Parameters("FillEdges"))

        Dim InnerColor As System.Drawing.Color = ExtensionHost.ResolveColor(Parameters("Color1"))
        Dim OuterColor As System.Drawing.Color = ExtensionHost.ResolveColor(Parameters("Color2"))

        ' The overlay stays square and is rotated about its center, so with the diagonal as its
        ' side it still covers the whole source. For example, a 300 by 400 source gives sqrt(90000
        ' + 160000) = 500.
        Dim GradientSize As Integer = System.Math.Sqrt(System.Math.Pow(srcSize.Width, 2) + System.Math.Pow(srcSize.Height, 2))

        Dim GradientOverlay As New Bitmap(GradientSize, GradientSize)
        Dim GradOverlay As Graphics = Graphics.FromImage(GradientOverlay)
        Dim InnerBrush As New SolidBrush(InnerColor)
        Dim OuterBrush As New SolidBrush(OuterColor)

        Select Case GradientType
            Case NPSGradientType.Linear
                ' The band is centered: with a 500 overlay and Scale 0.5, GradWidth = 250 and
                ' GradOffset = ceil(125) = 125, so the band spans 125 to 375 and each edge strip
                ' is 125 wide.
                Dim GradWidth As Integer = System.Math.Ceiling(GradientSize * Scale)
                Dim GradOffset As Integer = System.Math.Ceiling(GradientSize * (1 - Scale) / 2)
                Dim GradPosition2 As Integer = GradOffset + GradWidth

                ' The gradient axis is horizontal, starting one pixel left of the band, so colors
                ' vary only with x; the angle is applied afterwards by rotating the whole overlay.
                Dim GradBrush As New LinearGradientBrush(New Point(GradOffset - 1, 0), New Point(GradOffset + GradWidth, 0), InnerColor, OuterColor)

                ' With FillEdges on, the left strip takes Color1 and the right strip Color2,
                ' extending the band's end colors to the border. With it off, those strips keep
                ' the bitmap's initial contents.
                If FillEdges Then GradOverlay.FillRectangle(InnerBrush, New Rectangle(0, 0, GradOffset, GradientSize))
                GradOverlay.FillRectangle(GradBrush, New Rectangle(GradOffset, 0, GradWidth, GradientSize))
                GradBrush.Dispose()
                If FillEdges Then GradOverlay.FillRectangle(OuterBrush, New Rectangle(GradPosition2, 0, GradOffset, GradientSize))

            Case NPSGradientType.Reflected
                Dim GradWidth As Integer = System.Math.Ceiling(GradientSize * Scale)
                Dim GradOffset As Integer = System.Math.Ceiling(GradientSize * (1 - Scale) / 2)
                Dim GradPosition2 As Integer = GradOffset + GradWidth

                If FillEdges Then GradOverlay.FillRectangle(InnerBrush, New Rectangle(0, 0, GradOffset, GradientSize))

                ' Two half-bands mirror each other: Color1 to Color2 across the first GradWidth \
                ' 2 pixels, then Color2 back to Color1. Both outer edges therefore end in Color1,
                ' which is why both edge strips use InnerBrush.
                Dim GradBrush As New LinearGradientBrush(New Point(GradOffset - 1, 0), New Point(GradOffset + GradWidth \ 2, 0), InnerColor, OuterColor)
                GradOverlay.FillRectangle(GradBrush, New Rectangle(GradOffset, 0, GradWidth \ 2, GradientSize))
                GradBrush.Dispose()

                GradBrush = New LinearGradientBrush(New Point((GradOffset - 1 + GradWidth / 2), 0), New Point(GradOffset + GradWidth, 0), OuterColor, InnerColor)
                ' The second half's width is rounded up so odd widths leave no gap. For GradWidth
                ' 251, the first half covers 125 pixels and this one covers 126, starting at
                ' offset + 125.
                GradOverlay.FillRectangle(GradBrush, New Rectangle((GradOffset + GradWidth \ 2), 0, System.Math.Ceiling(GradWidth / 2), GradientSize))
                GradBrush.Dispose()

                If FillEdges Then GradOverlay.FillRectangle(InnerBrush, New Rectangle(GradPosition2, 0, GradOffset, GradientSize))
            Case NPSGradientType.Square
                ' The same centering as the linear band, applied on both axes. A Scale above 1
                ' makes the offset negative and the shape larger than the overlay.
                Dim GradOffset As Integer = System.Math.Ceiling(GradientSize * (1 - Scale) / 2)
                Dim GradSize As Integer = System.Math.Ceiling(GradientSize * Scale)
                Dim GradPath As New GraphicsPath()

                GradPath.AddRectangle(New Rectangle(GradOffset, GradOffset, GradSize, GradSize))
                Dim GradBrush As New PathGradientBrush(GradPath)

                ' The path brush puts Color2 at the shape's center and Color1 along its boundary.
                GradBrush.CenterColor = OuterColor
                GradBrush.SurroundColors = New Color() {InnerColor}

                If FillEdges Then
                    ' An infinite region minus the path covers everything outside the shape.
                    ' Filling it with Color1 matches the boundary color.
                    Dim FillReg As New Region()
                    FillReg.MakeInfinite()
                    FillReg.Exclude(GradPath)
                    GradOverlay.FillRegion(InnerBrush, FillReg)
                    FillReg.Dispose()
                End If

                GradOverlay.FillRectangle(GradBrush, New Rectangle(GradOffset, GradOffset, GradSize, GradSize))
                GradBrush.Dispose()
                GradPath.Dispose()
            ' Same as the square case, but the path is an ellipse inscribed in a GradSize by
            ' GradSize square, which makes it a circle.
            Case NPSGradientType.Round
                Dim GradOffset As Integer = System.Math.Ceiling(GradientSize * (1 - Scale) / 2)
                Dim GradSize As Integer = System.Math.Ceiling(GradientSize * Scale)
                Dim GradPath As New GraphicsPath()

                GradPath.AddEllipse(New Rectangle(GradOffset, GradOffset, GradSize, GradSize))
                Dim GradBrush As New PathGradientBrush(GradPath)

                GradBrush.CenterColor = OuterColor
                GradBrush.SurroundColors = New Color() {InnerColor}

                If FillEdges Then
                    Dim FillReg As New Region()
                    FillReg.MakeInfinite()
                    FillReg.Exclude(GradPath)
                    GradOverlay.FillRegion(InnerBrush, FillReg)
                    FillReg.Dispose()
                End If

                GradOverlay.FillRectangle(GradBrush, New Rectangle(GradOffset, GradOffset, GradSize, GradSize))
                GradBrush.Dispose()
                GradPath.Dispose()
        End Select
        GradOverlay.Dispose()
        InnerBrush.Dispose()
        OuterBrush.Dispose()

        Dim UnrotatedOverlay As Bitmap = GradientOverlay
        ' ResizeMode None keeps the overlay square, and corners exposed by rotation become
        ' transparent. The old reference is kept because the returned bitmap is a new one, so the
        ' unrotated bitmap must still be disposed.
        GradientOverlay = RotateImage(GradientOverlay, GradientAngle, Color.Transparent, NPSResizeMode.None, InterpolationMode.NearestNeighbor)
        UnrotatedOverlay.Dispose()

        Dim GradientData As BitmapData = Nothing
        Dim GradientPixels As Byte(,,) = FormsHost.GetPixels(GradientOverlay, GradientData)

        ' Overlay draws the gradient onto a 32-bit ARGB copy of the source, so gradient
        ' transparency lets the image show through. Replace clears the copy first, so the result
        ' holds only the gradient.
        If ColorMode = NPSGradientColorMode.Overlay Or ColorMode = NPSGradientColorMode.Replace Then
            Dim ImageOverlay As Bitmap = FormsHost.GetBitmap(source, PixelFormat.Format32bppArgb, Nothing)
            Using ImageGraphics As Graphics = Graphics.FromImage(ImageOverlay)
                If ColorMode = NPSGradientColorMode.Replace Then ImageGraphics.Clear(Color.Transparent)

                ' The negative offset centers the larger overlay on the source. For example, 300
                ' by 400 with a 500 overlay is drawn at (-100, -50), cropping equal margins on
                ' each side.
                ImageGraphics.DrawImage(GradientOverlay, New Point((srcSize.Width - GradientSize) / 2, (srcSize.Height - GradientSize) / 2))
            End Using

            Dim ImageData As New BitmapData()
            Dim ImagePixels = FormsHost.GetPixels(ImageOverlay, ImageData)

            ' Arrays are indexed (x, y, channel); all four channels are copied, including channel
            ' 3, which the Mask branch treats as alpha.
            For i As Integer = 0 To ImageOverlay.Width - 1
                For j As Integer = 0 To ImageOverlay.Height - 1
                    dest(i, j, 2) = ImagePixels(i, j, 2)
                    dest(i, j, 1) = ImagePixels(i, j, 1)
                    dest(i, j, 0) = ImagePixels(i, j, 0)
                    dest(i, j, 3) = ImagePixels(i, j, 3)
                Next
            Next
            ImageOverlay.Dispose()
        ElseIf ColorMode = NPSGradientColorMode.Mask Then
            ' Here the gradient goes onto an empty bitmap of source size instead of onto the
            ' image, and only its channel values are used.
            Dim ImageMask As New Bitmap(srcSize.Width, srcSize.Height)
            Using ImageGraphics As Graphics = Graphics.FromImage(ImageMask)
                ImageGraphics.DrawImage(GradientOverlay, New Point((srcSize.Width - GradientSize) / 2, (srcSize.Height - GradientSize) / 2))
            End Using

            Dim MaskData As BitmapData = Nothing
            Dim MaskPixels = FormsHost.GetPixels(ImageMask, MaskData)

            ' Color channels are copied unchanged; only alpha changes, scaled by the mask value at
            ' each pixel.
            For i As Integer = 0 To srcSize.Width - 1
                For j As Integer = 0 To srcSize.Height - 1
                    dest(i, j, 2) = source(i, j, 2)
                    dest(i, j, 1) = source(i, j, 1)
                    dest(i, j, 0) = source(i, j, 0)
                    ' Only channel 1 of the mask is used, and it scales the alpha. For example,
                    ' 255 with 128 gives 128, and 128 with 128 gives 64.
                    dest(i, j, 3) = CByte(CInt(source(i, j, 3)) * MaskPixels(i, j, 1) \ 255)
                Next
            Next
            ImageMask.Dispose()
        End If

        GradientOverlay.Dispose()
        ' Every path through the method returns True.
        Return True
    End Function
#End Region

#Region "Image Rotation Methods"
    ''' <summary>
    ''' Packs the separate arguments into NPSImageRotateArgs for the overload that does the work.
    ''' </summary>
    Public Function RotateImage(ByRef pBitmap As Bitmap, ByVal Angle As Double, ByVal FillColor As Color, ByVal ResizeMode As NPSResizeMode, ByVal InterpolationMode As InterpolationMode) As Bitmap
        Dim RotateArgs As New NPSImageRotateArgs()

        RotateArgs.Angle = Angle
        RotateArgs.FillColor = FillColor
        RotateArgs.InterpolationMode = InterpolationMode
        RotateArgs.ResizeMode = ResizeMode

        Return RotateImage(pBitmap, RotateArgs)
    End Function


    Public Function RotateImage(ByRef pBitmap As Bitmap, ByVal rotateargs As NPSImageRotateArgs) As Bitmap
        Dim Width As Integer
        Dim Height As Integer

        ' The angle is negated and converted to radians. Combined with RotatePoint, this makes a
        ' positive Angle turn the image clockwise on screen, as traced below.
        Dim Angle As Double = -rotateargs.Angle * (System.Math.PI / 180)

        If rotateargs.ResizeMode = NPSResizeMode.AutoGrow Then
            ' AutoGrow sizes the output to the rotated rectangle's bounding box; for example, a
            ' 100 by 50 bitmap at 90 degrees gives 50 by 100. Otherwise the input size is kept and
            ' rotated corners are cut off.
            Width = pBitmap.Width * Math.Abs(System.Math.Cos(Angle)) + pBitmap.Height * Math.Abs(System.Math.Sin(Angle))
            Height = pBitmap.Width * Math.Abs(System.Math.Sin(Angle)) + pBitmap.Height * Math.Abs(System.Math.Cos(Angle))
        Else
            Width = pBitmap.Width
            Height = pBitmap.Height
        End If

        Dim NewCenter As New System.Drawing.Point(Width / 2, Height / 2)
        ' These are three corners relative to the center in a y-up frame: upper-left, upper-right
        ' and lower-left. That is the point order DrawImage takes for a parallelogram destination.
        Dim OriginalMin As New System.Drawing.Point(-pBitmap.Width / 2, pBitmap.Height / 2)
        Dim OriginalMax As New System.Drawing.Point(pBitmap.Width / 2, pBitmap.Height / 2)
        Dim OriginalMax2 As New System.Drawing.Point(-pBitmap.Width / 2, -pBitmap.Height / 2)

        ' At Angle 90 (radians -pi/2), the upper-left corner (-w/2, h/2) maps to (h/2, -w/2),
        ' which is right of and above the center on screen. The top-left corner thus moves to the
        ' top right, a clockwise turn.
        Dim RotatedMin As System.Drawing.Point = RotatePoint(OriginalMin, Angle)
        Dim RotatedMax As System.Drawing.Point = RotatePoint(OriginalMax, Angle)
        Dim RotatedMax2 As System.Drawing.Point = RotatePoint(OriginalMax2, Angle)

        ' Adding NewCenter converts center-relative corners to output pixel coordinates, so the
        ' image turns about the output's center.
        Dim ActualRotated() As System.Drawing.Point = _
            {RotatedMin + NewCenter, RotatedMax + NewCenter, RotatedMax2 + NewCenter}

        Dim rotatedImage As New Bitmap(Width, Height)
        Dim g As Graphics = Graphics.FromImage(rotatedImage)

        g.InterpolationMode = rotateargs.InterpolationMode
        ' Clearing with FillColor first colors whatever the rotated image does not cover.
        g.Clear(rotateargs.FillColor)

        g.DrawImage(pBitmap, ActualRotated)
        g.Dispose()

        Return rotatedImage
    End Function

    ''' <summary>
    ''' Rotates counterclockwise by angle in a y-up frame and negates y to give screen coordinates;
    ''' at angle 0, (x, y) becomes (x, -y). Results are rounded to integers.
    ''' </summary>
    Public Function RotatePoint(ByVal p As Point, ByVal angle As Double) As Point
        With p
            RotatePoint = New System.Drawing.Point(p.X * System.Math.Cos(angle) - p.Y * Math.Sin(angle), (-p.X) * System.Math.Sin(angle) - p.Y * Math.Cos(angle))
        End With
    End Function

    ''' <summary>
    ''' Rotates around Center without flipping y; for example, with Center (0,0) and angle pi/2,
    ''' (1,0) becomes (0,-1) after rounding.
    ''' </summary>
    Public Function RotatePoint(ByVal p As Point, ByVal angle As Double, ByVal Center As Point) As Point
        With p
            RotatePoint = New Point(((p.X - Center.X) * Math.Cos(angle)) _
                                    + ((p.Y - Center.Y) * Math.Sin(angle)), _
                                    ((p.Y - Center.Y) * Math.Cos(angle)) _
                                    - ((p.X - Center.X) * Math.Sin(angle)))

            RotatePoint.X = RotatePoint.X + Center.X
            RotatePoint.Y = RotatePoint.Y + Center.Y
        End With
    End Function
#End Region

#Region "INPSFilter Implementation"
    ''' <summary>
    ''' ApplyFilter reads GradientType, Angle, ColorMode, ScaleFactor, FillEdges, Color1 and Color2.
    ''' All values are strings, parsed with CInt, CDbl, CBool or the host's ResolveColor.
    ''' </summary>
    Public Property Parameters As System.Collections.Generic.Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    ''' <summary>
    ''' Parameters must exist before SetDefaultParams writes to it.
    ''' </summary>
    Public Sub New()
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub

    ''' <summary>
    ''' Neither host is assigned here. ApplyFilter uses both without checking for Nothing, so the
    ''' caller must set them first.
    ''' </summary>
    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost
    Public Property FormsHost As INPSFormsHost Implements INPSFormsHostedExtension.FormsHost
#End Region

End Class
