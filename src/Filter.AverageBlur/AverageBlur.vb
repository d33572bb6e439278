Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

''' <summary>
''' Filter that blurs by averaging each pixel with its neighbours, first along rows, then along
''' columns.
''' </summary>
Public Class AverageBlur
    Implements INPSFilter

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Parameters("BlurRadius") = 2
        Parameters("EdgeFillMode") = NPSExtensionEdgeFillMode.Ignore
        Parameters("Channels.Red") = True
        Parameters("Channels.Green") = True
        Parameters("Channels.Blue") = True
        Parameters("Channels.Alpha") = True
    End Sub
    Public Function ApplyFilter(ByVal source As Byte(,,), ByVal dest As Byte(,,), ByVal srcSize As Size, ByVal fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        ' Parameters holds strings, so these reads convert text back to numbers, enum and Boolean;
        ' a value that does not parse throws here.
        Dim BlurRadius As Integer = Parameters("BlurRadius")
        Dim EdgeFillMode As NPSExtensionEdgeFillMode = Parameters("EdgeFillMode")


        ' A preview smaller than the full image gets a proportionally smaller radius, e.g. 400x300
        ' of 800x600 gives scale 0.5 and radius 2 becomes 1.
        If srcSize <> fullSize AndAlso srcSize <> clipRegion.Size Then
            Dim scale As Double = (srcSize.Width / fullSize.Width + srcSize.Height / fullSize.Height) / 2
            ' Assigning the Double rounds to the nearest integer with halves to even, so 1.5
            ' becomes 2 and 2.5 also becomes 2; a small scale can bring the radius down to 0.
            BlurRadius = BlurRadius * scale
        End If

        Dim Channel_Red, Channel_Green, Channel_Blue, Channel_Alpha As Boolean
        Channel_Red = Parameters("Channels.Red")
        Channel_Green = Parameters("Channels.Green")
        Channel_Blue = Parameters("Channels.Blue")
        Channel_Alpha = Parameters("Channels.Alpha")


        ' Radius 2 gives a window of 5 samples, each weighted 0.2.
        Dim diameter As Integer = BlurRadius * 2 + 1
        Dim weights(diameter - 1) As Double
        For index As Integer = 0 To diameter - 1
            weights(index) = 1.0 / diameter
        Next

        ' The horizontal pass writes here so that the vertical pass reads fully row-blurred data.
        Dim tempBuffer As Byte(,,) = New Byte(srcSize.Width - 1, srcSize.Height - 1, 4) {}
        For y = 0 To srcSize.Height - 1
            For x = 0 To srcSize.Width - 1
                BlurPixel(tempBuffer, source, x, y, srcSize, False, Channel_Blue, Channel_Green, Channel_Red, Channel_Alpha, BlurRadius, EdgeFillMode, weights)
            Next
            ' Progress and cancel are checked every 16 rows; this pass covers 0 to 50, e.g. row
            ' 160 of 320 reports 25.
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = (y / srcSize.Height) * 50
                If CancelFilter Then Return False
            End If
        Next


        ' Cancelling during this pass returns with dest already holding some blurred columns.
        For x = 0 To srcSize.Width - 1
            For y = 0 To srcSize.Height - 1
                BlurPixel(dest, tempBuffer, x, y, srcSize, True, Channel_Blue, Channel_Green, Channel_Red, Channel_Alpha, BlurRadius, EdgeFillMode, weights)
            Next
            If x Mod 16 = 0 Then
                ProgressNotifier.Progress = (x / srcSize.Width) * 50 + 50
                If CancelFilter Then Return False
            End If
        Next


        Return True
    End Function

    ''' <summary>
    ''' Averages one pixel along a row, or along a column when isVertical is set. Arrays are indexed
    ''' (x, y, channel) with channels 0 to 3 in blue, green, red, alpha order.
    ''' </summary>
    Private Sub BlurPixel(ByRef dest(,,) As Byte, ByRef source(,,) As Byte, x As Integer, y As Integer, srcSize As Size, isVertical As Boolean, Channel_Blue As Boolean, Channel_Green As Boolean, Channel_Red As Boolean, Channel_Alpha As Boolean, BlurRadius As Integer, EdgeFillMode As NPSExtensionEdgeFillMode, weights As Double())
        'get original pixel color

        Dim blue As Byte = source(x, y, CH_B)
        Dim green As Byte = source(x, y, CH_G)
        Dim red As Byte = source(x, y, CH_R)
        Dim alpha As Byte = source(x, y, CH_A)


        ' A radius of 0 or below copies the pixel unchanged.
        If BlurRadius <= 0 Then
            dest(x, y, CH_B) = blue
            dest(x, y, CH_G) = green
            dest(x, y, CH_R) = red
            dest(x, y, CH_A) = alpha
            Return
        End If

        Dim ba As Double = 0
        Dim ga As Double = 0
        Dim ra As Double = 0
        Dim aa As Double = 0


        Dim currentPoint As Point

        ' Counts the samples actually added. The centre pixel is always in range, so this is at
        ' least 1 and the division below never divides by zero. With Ignore it drops near edges,
        ' e.g. radius 2 at column 0 gives 3.
        Dim blurRadiusSum As Double = 0
        ba = 0
        ga = 0
        ra = 0
        aa = 0
        'average the current pixel and the ones around it
        Dim y_ As Integer = IIf(isVertical, y, x)
        Dim xy_limit As Integer = IIf(isVertical, srcSize.Height, srcSize.Width)
        For iy = y_ - BlurRadius To y_ + BlurRadius
            If isVertical Then
                currentPoint = New Point(x, iy)
            Else
                currentPoint = New Point(iy, y)
            End If
            'might be a performance problem, consider changing if/if to select case

            If (isVertical AndAlso (iy >= 0 And iy < srcSize.Height)) OrElse (Not isVertical AndAlso (iy >= 0 And iy < srcSize.Width)) Then
                'pixel is regular
                ba += source(currentPoint.X, currentPoint.Y, CH_B)
                ga += source(currentPoint.X, currentPoint.Y, CH_G)
                ra += source(currentPoint.X, currentPoint.Y, CH_R)
                aa += source(currentPoint.X, currentPoint.Y, CH_A)
                blurRadiusSum += 1
            Else
                'invalid pixel, use edge fill mode

                Select Case EdgeFillMode
                    ''' <summary>
                    ''' Invalid pixels are ignored
                    ''' </summary> 
                    Case NPSExtensionEdgeFillMode.Ignore
                        'do nothing pixel is ignored
                    ''' <summary>
                    ''' Invalid pixels are replaced by the color of the edge pixel
                    ''' </summary> 
                    Case NPSExtensionEdgeFillMode.OutermostColor
                        Dim srcy As Integer
                        ' Out-of-range positions are either negative or at least xy_limit, so iy >
                        ' 0 means past the far edge.
                        If iy > 0 Then
                            srcy = xy_limit - 1
                        Else
                            srcy = 0
                        End If
                        Dim currentPoint2 As Point
                        If isVertical Then
                            currentPoint2 = New Point(x, srcy)
                        Else
                            currentPoint2 = New Point(srcy, y)
                        End If

                        ba += source(currentPoint2.X, currentPoint2.Y, CH_B)
                        ga += source(currentPoint2.X, currentPoint2.Y, CH_G)
                        ra += source(currentPoint2.X, currentPoint2.Y, CH_R)
                        aa += source(currentPoint2.X, currentPoint2.Y, CH_A)
                        blurRadiusSum += 1
                    ''' <summary>
                    ''' Invalid pixels are replaced with reflections of valid ones
                    ''' </summary>
                    Case NPSExtensionEdgeFillMode.Reflection
                        'pixel is invalid, so we add the reflection of the nearest valid pixel within the image


                        Dim srcy As Integer
                        ' With limit 10, iy 10 maps to 8 and 11 to 7; on the near side, -1 maps to
                        ' 1. A reflection that still falls outside the image is clamped to the nearest edge.
                        If iy > 0 Then
                            'reflect from edge
                            srcy = xy_limit - 1 - Math.Abs(iy - (xy_limit - 1))

                        Else
                            'reflect from edge 
                            srcy = Math.Abs(iy)

                        End If
                        srcy = Math.Max(0, Math.Min(xy_limit - 1, srcy))
                        'reflection:
                        'we take our current position, which in this case is at (iy, y)
                        'we reflect it off of the nearest edge and map it onto valid image data
                        Dim currentPoint2 As Point
                        If isVertical Then
                            currentPoint2 = New Point(x, srcy)
                        Else
                            currentPoint2 = New Point(srcy, y)
                        End If

                        ba += source(currentPoint2.X, currentPoint2.Y, CH_B)
                        ga += source(currentPoint2.X, currentPoint2.Y, CH_G)
                        ra += source(currentPoint2.X, currentPoint2.Y, CH_R)
                        aa += source(currentPoint2.X, currentPoint2.Y, CH_A)
                        blurRadiusSum += 1
                    ''' <summary>
                    ''' Invalid pixels have a zero alpha value
                    ''' </summary>
                    Case NPSExtensionEdgeFillMode.Transparency
                        'We treat the pixel as if it were the same as this one, except for alpha, which is zero
                        ba += blue
                        ga += green
                        ra += red
                        ' Alpha adds nothing but the sample still counts, so at an edge with 2 of
                        ' 5 samples missing, alpha is scaled by 3/5 while colour is unchanged.
                        aa += 0
                        blurRadiusSum += 1
                End Select

            End If
        Next
        'get the average x y color
        If Channel_Blue Then blue = ToByte(CInt(ba / blurRadiusSum))
        If Channel_Green Then green = ToByte(CInt(ga / blurRadiusSum))
        If Channel_Red Then red = ToByte(CInt(ra / blurRadiusSum))
        If Channel_Alpha Then alpha = ToByte(CInt(aa / blurRadiusSum))


        ' Unselected channels keep the source value, and both passes skip them, so they pass
        ' through unchanged.
        dest(x, y, CH_B) = blue
        dest(x, y, CH_G) = green
        dest(x, y, CH_R) = red
        dest(x, y, CH_A) = alpha
    End Sub

    ''' <summary>
    ''' Clamps to 0..255.
    ''' </summary>
    Function ToByte(Value As Integer) As Byte
        If Value < 0 Then
            Return 0
        ElseIf Value > 255 Then
            Return 255
        Else
            Return CType(Value, Byte)
        End If
    End Function
    <CLSCompliant(False)>
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters

    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier

    Const BYTES_PER_PIXEL As Integer = 4
    Const CH_B As Integer = 0
    Const CH_G As Integer = 1
    Const CH_R As Integer = 2
    Const CH_A As Integer = 3

    Public Enum NPSExtensionEdgeFillMode As Integer
        ''' <summary>
        ''' Invalid pixels are ignored
        ''' </summary> 
        Ignore = 0
        ''' <summary>
        ''' Invalid pixels are replaced by the color of the edge pixel
        ''' </summary> 
        OutermostColor = 1
        ''' <summary>
        ''' Invalid pixels are replaced with reflections of valid ones
        ''' </summary>
        Reflection = 2
        ''' <summary>
        ''' Invalid pixels have a zero alpha value
        ''' </summary>
        Transparency = 3
    End Enum

    Public Sub New()
        ' Must exist before SetDefaultParams writes into it.
        Parameters = New Dictionary(Of String, String)


        SetDefaultParams()
    End Sub

    Public Property DisplayName As String Implements INPSFilter.DisplayName

    Public Property InternalName As String Implements INPSFilter.InternalName
End Class
