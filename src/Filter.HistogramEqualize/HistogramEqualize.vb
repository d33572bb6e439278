' Equalizes an image's histogram channel by channel in a chosen color model. ApplyFilter reads the
' model and three channel switches from the string-keyed Parameters dictionary. It converts every
' source pixel through ConvertColorSpace into values from 0 to 255 and counts each channel's
' values. The counts become cumulative lookup tables. A second pass remaps the enabled channels
' through those tables, converts back with ConvertColorSpaceBack into dest and copies alpha. Both
' passes poll CancelFilter once per row.
#Region "Using directives"
Imports System
Imports System.Collections.Generic
Imports Zentavia.NPS.ExtensionModel
Imports System.Drawing
#End Region

Public Class HistogramEqualize
    Implements INPSFilter
    Implements INPSHostedExtension

    ''' <summary>
    ''' The numeric values are what SetDefaultParams stores under the "ColorSpace" key, and
    ''' ApplyFilter converts that text back to pick a case in both conversion routines.
    ''' </summary>
    Enum ColorSpace
        RGB = 0
        HSV = 1
        HSL = 2
        YUV = 3
        XYZ = 4
        Lab = 5
        HCL = 6
    End Enum

#Region "INPSFilter interface"

    ''' <summary>
    ''' 获取或设置用于应用滤镜的参数。参数意义由滤镜定义。
    ''' </summary>
    Public Property Parameters() As Dictionary(Of String, String) Implements INPSFilter.Parameters

    ''' <summary>
    ''' Parameters holds strings, so the enum and Boolean values here are stored as text and
    ''' converted back implicitly when ApplyFilter reads them. With all three channels False,
    ''' ApplyFilter only round-trips pixels through the chosen color model.
    ''' </summary>
    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Me.Parameters.Item("ColorSpace") = ColorSpace.RGB

        Me.Parameters.Item("ChannelA") = False
        Me.Parameters.Item("ChannelB") = False
        Me.Parameters.Item("ChannelC") = False
    End Sub

    ''' <summary>
    ''' 应用滤镜
    ''' </summary>
    Public Function ApplyFilter(ByVal source(,,) As Byte, ByVal dest(,,) As Byte, ByVal srcSize As Size, ByVal fullSize As Size, ByVal clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        ' Reading a missing key throws KeyNotFoundException, so all four keys set by
        ' SetDefaultParams must stay present.
        Dim cs As ColorSpace = Parameters.Item("ColorSpace")

        Dim c1 As Boolean = Parameters.Item("ChannelA")
        Dim c2 As Boolean = Parameters.Item("ChannelB")
        Dim c3 As Boolean = Parameters.Item("ChannelC")

        Dim x As Integer
        Dim y As Integer
        Dim a As Integer
        Dim b As Integer
        Dim c As Integer
        Dim ia As Integer
        Dim ib As Integer
        Dim ic As Integer
        ' There is one histogram column per channel, indexed by the scaled channel value from 0 to
        ' 255. The first pass counts pixels here, and the next loops turn those counts into output
        ' levels.
        Dim steps(255, 3) As Integer
        For y = 0 To srcSize.Height - 1
            If CancelFilter Then Return False
            For x = 0 To srcSize.Width - 1
                ' Source planes are read with index 2 as red, 1 as green and 0 as blue, and dest
                ' is written in the same order.
                Call ConvertColorSpace(cs, source(x, y, 2), source(x, y, 1), source(x, y, 0), ia, ib, ic)
                steps(ia, 0) += 1
                steps(ib, 1) += 1
                steps(ic, 2) += 1
            Next
        Next

        ' This is a running sum: afterwards steps(i, n) counts the pixels whose channel n value is
        ' at most i, so steps(255, n) equals the pixel count.
        For i As Integer = 1 To 255
            steps(i, 0) += steps(i - 1, 0)
            steps(i, 1) += steps(i - 1, 1)
            steps(i, 2) += steps(i - 1, 2)
        Next

        For i As Integer = 0 To 255
            ' CLng widens before multiplying by 255, since an Integer product would overflow once
            ' the count passes about 8.4 million pixels. The Double quotient rounds on assignment:
            ' in a 100-pixel image, a cumulative 50 gives 127.5, stored as 128.
            steps(i, 0) = CLng(steps(i, 0)) * 255 / (srcSize.Width * srcSize.Height)
            steps(i, 1) = CLng(steps(i, 1)) * 255 / (srcSize.Width * srcSize.Height)
            steps(i, 2) = CLng(steps(i, 2)) * 255 / (srcSize.Width * srcSize.Height)
        Next

        For y = 0 To srcSize.Height - 1
            If CancelFilter Then Return False
            ' Integer division keeps this below 100; with a height of 200 the last row reports 99.
            Me.ProgressNotifier.Progress = 100 * y \ srcSize.Height

            For x = 0 To srcSize.Width - 1
                Call ConvertColorSpace(cs, source(x, y, 2), source(x, y, 1), source(x, y, 0), ia, ib, ic)
                a = steps(ia, 0)
                b = steps(ib, 1)
                c = steps(ic, 2)

                ' Disabled channels keep their converted input value, so only the selected
                ' channels are equalized.
                If Not c1 Then
                    a = ia
                End If
                If Not c2 Then
                    b = ib
                End If
                If Not c3 Then
                    c = ic
                End If

                ConvertColorSpaceBack(cs, a, b, c, dest(x, y, 2), dest(x, y, 1), dest(x, y, 0))
                ' Alpha is copied from the source and is not equalized.
                dest(x, y, 3) = source(x, y, 3)
            Next
        Next

        ' A cancel partway through returns False earlier and leaves dest only partly written.
        Return True
    End Function


#Region "Color Convertion"

    ''' <summary>
    ''' Converts one RGB pixel into the chosen model, rescaling channels into 0 to 255 so they can
    ''' index the histogram. Hue in degrees scales by 255/360, so 180 becomes 127.5 and rounds to
    ''' 128. YUV stretches luma 16 to 235 and chroma 16 to 239, XYZ divides by 95, 100 and 108, and
    ''' Lab scales L from 0 to 100 and shifts a and b by 128. The second and third HSV, HSL and HCL
    ''' channels pass through unscaled.
    ''' </summary>
    Private Sub ConvertColorSpace(ByVal ColorSpace As ColorSpace, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, ByRef ChannelAValue As Integer, ByRef ChannelBValue As Integer, ByRef ChannelCValue As Integer)
        Dim ChannelA As Double
        Dim ChannelB As Double
        Dim ChannelC As Double
        Dim ia As Integer
        Dim ib As Integer
        Dim ic As Integer
        Dim l As Single
        Dim ll As Single
        Dim lc As Single
        Select Case ColorSpace
            Case ColorSpace.RGB
                ChannelAValue = r
                ChannelBValue = g
                ChannelCValue = b
            Case ColorSpace.HSV
                ColorSpaces.HSV.RGBtoHSV(r, g, b, ia, ib, ic)
                ChannelC = ic
                ChannelB = ib
                ChannelA = ia
                ChannelAValue = ChannelA / 360 * 255
                ChannelBValue = ChannelB
                ChannelCValue = ChannelC
            Case ColorSpace.HSL
                ColorSpaces.HSL.RGBtoHSL(r, g, b, ia, ib, ic)
                ChannelC = ic
                ChannelB = ib
                ChannelA = ia
                ChannelAValue = ChannelA / 360 * 255
                ChannelBValue = ChannelB
                ChannelCValue = ChannelC
            Case ColorSpace.YUV
                ColorSpaces.YUV.RGBtoYUV(r, g, b, ia, ib, ic)
                ChannelC = ic
                ChannelB = ib
                ChannelA = ia
                ChannelAValue = (ChannelA - 16) / 219 * 255
                ChannelBValue = (ChannelB - 16) / 223 * 255
                ChannelCValue = (ChannelC - 16) / 223 * 255
            Case ColorSpace.XYZ
                ' XYZ and Lab return Single values and the other models Integers, hence the
                ' separate locals.
                ColorSpaces.XYZ.RGBtoXYZ(r, g, b, l, ll, lc)
                ChannelC = lc
                ChannelB = ll
                ChannelA = l
                ChannelAValue = ChannelA / 95 * 255
                ChannelBValue = ChannelB / 100 * 255
                ChannelCValue = ChannelC / 108 * 255
            Case ColorSpace.Lab
                ColorSpaces.Lab.RGBToLab(r, g, b, l, ll, lc)
                ChannelC = lc
                ChannelB = ll
                ChannelA = l
                ChannelAValue = ChannelA / 100 * 255
                ChannelBValue = ChannelB + 128
                ChannelCValue = ChannelC + 128

            Case ColorSpace.HCL
                ColorSpaces.HCL.RGBtoHCL(r, g, b, ia, ib, ic)
                ChannelC = ic
                ChannelB = ib
                ChannelA = ia
                ChannelAValue = ChannelA / 360 * 255
                ChannelBValue = ChannelB
                ChannelCValue = ChannelC
        End Select

        ' Only the upper bound is capped, keeping results within the 256 rows of the histogram
        ' table.
        If ChannelAValue > 255 Then
            ChannelAValue = 255
        End If
        If ChannelBValue > 255 Then
            ChannelBValue = 255
        End If
        If ChannelCValue > 255 Then
            ChannelCValue = 255
        End If
    End Sub

    ''' <summary>
    ''' Undoes each scaling applied in ConvertColorSpace before calling the model's conversion back
    ''' to RGB; for example, a Lab channel value of 128 becomes 0. Values arrive as Integers, so
    ''' precision lost to the forward rounding is not recovered.
    ''' </summary>
    Private Sub ConvertColorSpaceBack(ByVal ColorSpace As ColorSpace, ByVal ChannelAValue As Integer, ByVal ChannelBValue As Integer, ByVal ChannelCValue As Integer, ByRef r As Integer, ByRef g As Integer, ByRef b As Integer)
        Dim ChannelA As Double
        Dim ChannelB As Double
        Dim ChannelC As Double

        Select Case ColorSpace
            Case ColorSpace.RGB
                r = ChannelAValue
                g = ChannelBValue
                b = ChannelCValue
            Case ColorSpace.HSV
                ChannelA = ChannelAValue / 255 * 360
                ChannelB = ChannelBValue
                ChannelC = ChannelCValue
                ColorSpaces.HSV.HSVtoRGB(ChannelA, ChannelB, ChannelC, r, g, b)
            Case ColorSpace.HSL
                ChannelA = ChannelAValue / 255 * 360
                ChannelB = ChannelBValue
                ChannelC = ChannelCValue
                ColorSpaces.HSL.HSLtoRGB(ChannelA, ChannelB, ChannelC, r, g, b)
            Case ColorSpace.YUV
                ChannelA = ChannelAValue / 255 * 219 + 16
                ChannelB = ChannelBValue / 255 * 223 + 16
                ChannelC = ChannelCValue / 255 * 223 + 16
                ColorSpaces.YUV.YUVtoRGB(ChannelA, ChannelB, ChannelC, r, g, b)
            Case ColorSpace.XYZ
                ChannelA = ChannelAValue / 255 * 95
                ChannelB = ChannelBValue / 255 * 100
                ChannelC = ChannelCValue / 255 * 108
                ColorSpaces.XYZ.XYZtoRGB(ChannelA, ChannelB, ChannelC, r, g, b)
            Case ColorSpace.Lab
                ChannelA = ChannelAValue / 255 * 100
                ChannelB = ChannelBValue - 128
                ChannelC = ChannelCValue - 128
                ColorSpaces.Lab.LabToRGB(ChannelA, ChannelB, ChannelC, r, g, b)
            Case ColorSpace.HCL
                ChannelA = ChannelAValue / 255 * 360
                ChannelB = ChannelBValue
                ChannelC = ChannelCValue
                ColorSpaces.HCL.HCLtoRGB(ChannelA, ChannelB, ChannelC, r, g, b)
        End Select
    End Sub

#End Region

#End Region


#Region "INPSHostedExtension interface"

    ''' <summary>
    ''' 获取或设置滤镜的显示名称
    ''' </summary>
    Public Property DisplayName() As String Implements INPSFilter.DisplayName

    ''' <summary>
    ''' 获取或设置滤镜的内部名称
    ''' </summary>
    Public Property InternalName() As String Implements INPSFilter.InternalName

    ''' <summary>
    ''' 获取或设置rpgSP用于显示当前进度的 IProgressNotifier 接口。
    ''' </summary>
    Public Property ProgressNotifier() As IProgressNotifier Implements INPSFilter.ProgressNotifier

    ''' <summary>
    ''' 获取或设置当前请求取消操作执行的值。
    ''' </summary>
    Public Property CancelFilter() As Boolean = False Implements INPSFilter.CancelFilter

    ''' <summary>
    ''' 获取rpgSP提供的用数据交换的 INPSExtensionHost 接口。
    ''' </summary>
    Public Property ExtensionHost() As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

#End Region

    ''' <summary>
    ''' Parameters must exist before SetDefaultParams writes into it; otherwise the first write
    ''' would hit Nothing.
    ''' </summary>
    Public Sub New()
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub

End Class
