' Applies a separable blur to a BGRA pixel array in two passes. ApplyFilter reads the radius, edge
' mode and channel switches from Parameters, then builds one weight table. It runs a horizontal
' pass from source into a temporary buffer and a vertical pass from that buffer into dest.
' BlurPixel computes a weighted average along one axis for a single pixel and handles samples that
' fall outside the image according to the edge mode. Progress is reported in two halves, and
' cancellation is checked every 16 rows or columns.
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class DiffractionBlur
    Implements INPSFilter

    ''' <summary>
    ''' Channel indices give a byte order of blue, green, red, alpha within each pixel's third array
    ''' dimension.
    ''' </summary>
    Private Const BYTES_PER_PIXEL As Integer = 4
    Private Const CH_B As Integer = 0
    Private Const CH_G As Integer = 1
    Private Const CH_R As Integer = 2
    Private Const CH_A As Integer = 3
    ''' <summary>
    ''' The enum chooses how BlurPixel treats samples that lie beyond the image edge along the
    ''' current axis.
    ''' </summary>
    Public Enum NPSExtensionEdgeFillMode
        Ignore = 0
        OutermostColor = 1
        Reflection = 2
        Transparency = 3
    End Enum

    ''' <summary>
    ''' Values are stored as strings, so SetDefaultParams and ApplyFilter depend on implicit
    ''' conversion between strings, numbers and booleans.
    ''' </summary>
    Public Property Parameters As New Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        ' The default is a radius of 2, the Ignore edge mode (0), and all four channels enabled.
        Parameters("BlurRadius") = 2
        Parameters("EdgeFillMode") = NPSExtensionEdgeFillMode.Ignore
        Parameters("Channels.Red") = True
        Parameters("Channels.Green") = True
        Parameters("Channels.Blue") = True
        Parameters("Channels.Alpha") = True
    End Sub

    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        Dim BlurRadius As Integer = Parameters("BlurRadius")
        Dim EdgeFillMode As NPSExtensionEdgeFillMode = Parameters("EdgeFillMode")

        ' When a scaled preview is processed, the radius shrinks by the mean of the width and
        ' height ratios. For example, a radius of 2 on a 50x50 image with a full size of 100x100
        ' gives a rate of 0.5 and a radius of 1. Assigning the result back to an Integer rounds
        ' it.
        If Not srcSize = fullSize AndAlso Not srcSize = clipRegion.Size Then
            Dim rateXY = (srcSize.Width / fullSize.Width + srcSize.Height / fullSize.Height) / 2
            BlurRadius *= rateXY
        End If

        Dim Channel_Red As Boolean = Parameters("Channels.Red")
        Dim Channel_Green As Boolean = Parameters("Channels.Green")
        Dim Channel_Blue As Boolean = Parameters("Channels.Blue")
        Dim Channel_Alpha As Boolean = Parameters("Channels.Alpha")

        ' ガウスフィルタの場合は特にピクセルの重みを計算する必要がある
        Dim BlurDiameter As Integer = BlurRadius * 2 + 1

        ' Each weight is the distance from the kernel centre. For a radius of 2 the weights are
        ' 2,1,0,1,2, so the centre sample contributes nothing and the farthest samples count most.
        Dim weights(BlurDiameter - 1) As Double
        For i As Integer = 0 To BlurDiameter - 1
            weights(i) = Math.Abs(i - BlurRadius)
        Next

        ' This buffer holds the horizontally blurred image and is the only input to the second
        ' pass.
        Dim BufferBitmap(srcSize.Width - 1, srcSize.Height - 1, BYTES_PER_PIXEL) As Byte

        '一時領域にブラー1回目の結果を書き込む
        For y As Integer = 0 To srcSize.Height - 1
            For x As Integer = 0 To srcSize.Width - 1
                ' The first pass goes row by row and samples along x, because isVertical is False.
                BlurPixel(BufferBitmap, source, x, y, srcSize, False, Channel_Blue, Channel_Green, Channel_Red, Channel_Alpha, BlurRadius, EdgeFillMode, weights)
            Next
            ' Progress is checked only on every 16th row, so a cancel request can lag by up to 16
            ' rows. The first pass maps onto 0 to 50.
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = (y / srcSize.Height) * 50
                If CancelFilter Then Return False
            End If
        Next

        '出力先にブラー2回目の結果を書き込む
        For x As Integer = 0 To srcSize.Width - 1
            For y As Integer = 0 To srcSize.Height - 1
                ' The second pass goes column by column and samples along y. Only this pass writes
                ' to dest.
                BlurPixel(dest, BufferBitmap, x, y, srcSize, True, Channel_Blue, Channel_Green, Channel_Red, Channel_Alpha, BlurRadius, EdgeFillMode, weights)
            Next
            If x Mod 16 = 0 Then
                ProgressNotifier.Progress = (x / srcSize.Width) * 50 + 50
                ' If the filter is cancelled here, dest is left partly written and the method
                ' returns False.
                If CancelFilter Then Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' 指定された座標のピクセルのぼかし結果を出力先に書き込みます
    ''' </summary>
    Private Sub BlurPixel(ByRef dest(,,) As Byte, ByRef source(,,) As Byte, x As Integer, y As Integer, srcSize As Size, isVertical As Boolean, Channel_Blue As Boolean, Channel_Green As Boolean, Channel_Red As Boolean, Channel_Alpha As Boolean, BlurRadius As Integer, EdgeFillMode As NPSExtensionEdgeFillMode, weights() As Double)
        ' ブラー後の色を保持する 
        Dim rB As Byte = source(x, y, CH_B)
        ' The original pixel values are the fallback result. They are kept when the radius is 0,
        ' when a channel is disabled, or when no sample carried any weight.
        Dim rG As Byte = source(x, y, CH_G)
        Dim rR As Byte = source(x, y, CH_R)
        Dim rA As Byte = source(x, y, CH_A)

        ' ぼかし半径=0の場合はいじらない
        If BlurRadius > 0 Then

            ' ブラー後+重みつけされた色の累計
            Dim tmpB As Double = 0
            Dim tmpG As Double = 0
            Dim tmpR As Double = 0
            Dim tmpA As Double = 0

            tmpB = 0
            tmpG = 0
            tmpR = 0
            tmpA = 0

            Dim tmpW As Double = 0

            ' current is the pixel's position along the axis being blurred, and maxSidePos is the
            ' length of that axis.
            Dim current As Integer = IIf(isVertical, y, x)
            Dim maxSidePos As Integer = IIf(isVertical, srcSize.Height, srcSize.Width)

            ' 縦横周りのデータをサンプリングして重みつけ。
            For i As Integer = 0 To BlurRadius * 2

                ' For i from 0 to 2*radius, sidePos covers current-radius through current+radius,
                ' so i also indexes weights.
                Dim sidePos As Integer = i + current - BlurRadius

                Dim sampleXY As Point
                If isVertical Then
                    sampleXY = New Point(x, sidePos)
                Else
                    sampleXY = New Point(sidePos, y)
                End If

                ' Samples inside the image add their weighted value. Outside samples are handled
                ' by the edge mode below.
                If (isVertical AndAlso (sidePos >= 0 And sidePos < srcSize.Height)) OrElse (Not isVertical AndAlso (sidePos >= 0 And sidePos < srcSize.Width)) Then
                    tmpB += source(sampleXY.X, sampleXY.Y, CH_B) * weights(i)
                    tmpG += source(sampleXY.X, sampleXY.Y, CH_G) * weights(i)
                    tmpR += source(sampleXY.X, sampleXY.Y, CH_R) * weights(i)
                    tmpA += source(sampleXY.X, sampleXY.Y, CH_A) * weights(i)
                    tmpW += weights(i)
                Else
                    ' レイヤーエッジよりも外側は考慮に入れない、
                    ' あるいは端点のピクセル値を使用する
                    Select Case EdgeFillMode
                        ' With Ignore, outside samples add no weight at all. On a 1-pixel-wide
                        ' image only the centre is inside, and its weight is 0, so tmpW stays 0
                        ' and the pixel keeps its original value.
                        Case NPSExtensionEdgeFillMode.Ignore
                            ' 外側は考慮に入れない
                        Case NPSExtensionEdgeFillMode.OutermostColor
                            ' 外縁色(最端点の色)で延長
                            Dim outerPos As Integer = IIf(sidePos <= 0, 0, maxSidePos - 1)
                            Dim outerXY As Point
                            If isVertical Then
                                outerXY = New Point(x, outerPos)
                            Else
                                outerXY = New Point(outerPos, y)
                            End If
                            tmpB += source(outerXY.X, outerXY.Y, CH_B) * weights(i)
                            tmpG += source(outerXY.X, outerXY.Y, CH_G) * weights(i)
                            tmpR += source(outerXY.X, outerXY.Y, CH_R) * weights(i)
                            tmpA += source(outerXY.X, outerXY.Y, CH_A) * weights(i)
                            tmpW += weights(i)
                        ' The image is mirrored about the edge pixel. With width 10, sidePos -2
                        ' maps to 2 and sidePos 11 maps to 7.
                        Case NPSExtensionEdgeFillMode.Reflection
                            ' 端点から対称位置の色で延長
                            Dim otherPos As Integer = IIf(sidePos <= 0, Math.Abs(sidePos), maxSidePos - 1 - Math.Abs(sidePos - (maxSidePos - 1)))
                            ' 十分に大きい半径のときは範囲内に収める
                            otherPos = Math.Max(0, Math.Min(maxSidePos - 1, otherPos))
                            ' Because of the clamp above, a 3-pixel axis with sidePos -5 mirrors
                            ' to 5 and is then limited to 2.
                            Dim otherXY As Point
                            If isVertical Then
                                otherXY = New Point(x, otherPos)
                            Else
                                otherXY = New Point(otherPos, y)
                            End If
                            tmpB += source(otherXY.X, otherXY.Y, CH_B) * weights(i)
                            tmpG += source(otherXY.X, otherXY.Y, CH_G) * weights(i)
                            tmpR += source(otherXY.X, otherXY.Y, CH_R) * weights(i)
                            tmpA += source(otherXY.X, otherXY.Y, CH_A) * weights(i)
                            tmpW += weights(i)
                        ' Outside samples reuse this pixel's own colour values but add an alpha of
                        ' only 1 per unit of weight. This pulls alpha toward zero near the edges.
                        Case NPSExtensionEdgeFillMode.Transparency
                            ' 透過扱い
                            tmpB += rB * weights(i)
                            tmpG += rG * weights(i)
                            tmpR += rR * weights(i)
                            tmpA += 1 * weights(i)
                            tmpW += weights(i)
                    End Select
                End If
            Next

            ' 重みつけし整数値に変換した後、ブラー後の色とする。
            If tmpW > 0 Then
            ' The weighted average is converted to Integer, which rounds it, and ToByte then
            ' limits it to 0 to 255. Disabled channels keep their source value.
            If Channel_Blue Then rB = ToByte(tmpB / tmpW)
            If Channel_Green Then rG = ToByte(tmpG / tmpW)
            If Channel_Red Then rR = ToByte(tmpR / tmpW)
            If Channel_Alpha Then rA = ToByte(tmpA / tmpW)
            End If
        End If

        ' dest receives all four channels on every call, so unchanged channels are copied through
        ' from the source as well.
        dest(x, y, CH_B) = rB
        dest(x, y, CH_G) = rG
        dest(x, y, CH_R) = rR
        dest(x, y, CH_A) = rA
    End Sub

    ''' <summary>
    ''' なんかByteにキャストできるようにした。
    ''' </summary>
    Public Function ToByte(Value As Integer) As Byte
        ' Values are clamped to the byte range rather than overflowing. For example, -3 becomes 0
        ' and 300 becomes 255.
        If Value < 0 Then
            Return 0
        ElseIf 255 < Value Then
            Return 255
        Else
            Return CType(Value, Byte)
        End If
    End Function

    ''' <summary>
    ''' Defaults are set on construction, so ApplyFilter can read every key without checking whether
    ''' it exists.
    ''' </summary>
    Public Sub New()
        SetDefaultParams()
    End Sub
End Class
