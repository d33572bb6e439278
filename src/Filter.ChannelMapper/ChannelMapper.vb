' Remaps pixel channels. For each pixel it computes normalized channel values in several colour
' models and picks one of them, or a constant, for each of three output channels and alpha. It can
' invert each pick, then rebuilds the pixel in a chosen destination colour space. Settings are
' kept as strings in the Parameters dictionary, which the constructor creates and fills with an
' identity mapping through SetDefaultParams. ApplyFilter reads those settings once and walks the
' source pixel by pixel into dest, reporting progress and checking CancelFilter every 16 rows.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports Zentavia.NPS.ExtensionModel
Imports Filter.ChannelMapper.ColorSpaces

Public Class ChannelMapper
    Implements INPSFilter, INPSHostedExtension
    ''' <summary>
    ''' The colour model in which the three selected channels are put back together; ApplyFilter's
    ''' Select Case handles each member, and any other stored integer falls to the fixed-colour
    ''' branch.
    ''' </summary>
    Enum NPSFilterDestinationColorspace
        RGB
        HSV
        HSL
        YUV
        XYZ
        Lab
        HCL
    End Enum

    ''' <summary>
    ''' Member ordinals are also indexes into the srcData array built in ApplyFilter, so reordering
    ''' or inserting members changes which value each selection reads; Pre_0, Pre_50 and Pre_100
    ''' select the constants 0, 0.5 and 1.
    ''' </summary>
    Enum NPSFilterSourceChannel
        Red
        Green
        Blue
        Alpha
        Hue
        Saturation_HSV
        Saturation_HSL
        Value
        Lightness
        YUV_Y
        YUV_U
        YUV_V
        X
        Y
        Z
        Lab_Luminance
        Lab_a
        Lab_b
        Lab_Hue
        Lab_Chroma
        Pre_0
        Pre_50
        Pre_100
    End Enum

    ''' <summary>
    ''' The defaults give back the input unchanged: an RGB destination fed Red, Green, Blue and
    ''' Alpha with no inversion. Values are stored as strings, so the integers become text such as
    ''' "0" and the flags "False", which ApplyFilter turns back into values with CInt and CBool.
    ''' </summary>
    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Parameters("DestinationColorSpace") = CInt(NPSFilterDestinationColorspace.RGB)
        Parameters("SourceA") = CInt(NPSFilterSourceChannel.Red)
        Parameters("SourceB") = CInt(NPSFilterSourceChannel.Green)
        Parameters("SourceC") = CInt(NPSFilterSourceChannel.Blue)
        Parameters("SourceAlpha") = CInt(NPSFilterSourceChannel.Alpha)

        Parameters("InvertA") = False
        Parameters("InvertB") = False
        Parameters("InvertC") = False
        Parameters("InvertAlpha") = False
    End Sub
    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Function ApplyFilter(source As Byte(,,), dest As Byte(,,), srcSize As Drawing.Size, fullSize As Drawing.Size, clipRegion As Drawing.Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        ' Each setting is parsed from its string on every call; a missing key throws
        ' KeyNotFoundException and non-numeric text fails CInt before any pixel is written.
        Dim destType As NPSFilterDestinationColorspace = CInt(Parameters("DestinationColorSpace"))

        Dim A_Chan As NPSFilterSourceChannel = CInt(Parameters("SourceA"))
        Dim B_Chan As NPSFilterSourceChannel = CInt(Parameters("SourceB"))
        Dim C_Chan As NPSFilterSourceChannel = CInt(Parameters("SourceC"))
        Dim Alpha_Chan As NPSFilterSourceChannel = CInt(Parameters("SourceAlpha"))
        Dim A_Inv As Boolean = CBool(Parameters("InvertA"))
        Dim B_Inv As Boolean = CBool(Parameters("InvertB"))
        Dim C_Inv As Boolean = CBool(Parameters("InvertC"))
        Dim Alpha_Inv As Boolean = CBool(Parameters("InvertAlpha"))

        ' Working pixel in the source's channel order: index 0 blue, 1 green, 2 red, 3 alpha. It
        ' is reused for every pixel, read from source and then overwritten with the result.
        Dim RGBA As Integer() = {0, 0, 0, 255}
        Dim HSVDATA As mdlColor.HSVDATA
        Dim HSLDATA As mdlColor.HSLDATA
        Dim YUVDATA As mdlColor.YUVDATA
        Dim XYZDATA As mdlColor.GenericChannelTuple
        Dim LabDATA As mdlColor.GenericChannelTuple
        Dim HCLDATA As mdlColor.GenericChannelTuple

        For y As Integer = 0 To srcSize.Height - 1
            For x As Integer = 0 To srcSize.Width - 1
                RGBA(0) = source(x, y, 0)
                RGBA(1) = source(x, y, 1)
                RGBA(2) = source(x, y, 2)
                RGBA(3) = source(x, y, 3)

                ' Alpha is left out, so the conversions below see an opaque colour and alpha
                ' reaches the mapping only through srcData index 3.
                Dim origColor As Color = Color.FromArgb(RGBA(2), RGBA(1), RGBA(0))

                HSVDATA = mdlColor.ColorToHSV(origColor)
                HSLDATA = mdlColor.ColorToHSL(origColor)
                YUVDATA = mdlColor.ColorToYUV(origColor)

                ColorSpaces.XYZ.RGBtoXYZ(RGBA(2), RGBA(1), RGBA(0), XYZDATA.A, XYZDATA.B, XYZDATA.C)
                ColorSpaces.Lab.RGBToLab(RGBA(2), RGBA(1), RGBA(0), LabDATA.A, LabDATA.B, LabDATA.C)
                ColorSpaces.HCL.RGBtoHCL(RGBA(2), RGBA(1), RGBA(0), HCLDATA.A, HCLDATA.B, HCLDATA.C)

                ' Each channel is scaled toward 0..1 so that any channel can feed any output; a*
                ' of 0 gives (0 + 128) / 256 = 0.5. The destination branches below undo the same
                ' divisors.
                Dim srcData As Double() = {
                    RGBA(2) / 255.0, ' 0 - RED ' 
                    RGBA(1) / 255.0, ' 1 - GREEN '
                    RGBA(0) / 255.0, ' 2 - BLUE '
                    RGBA(3) / 255.0, ' 3 - ALPHA '
                    HSVDATA.Hue / 360, ' 4 - HUE ' 
                    HSVDATA.Saturation / 360, ' 5 - SATURATION (HSV) '
                    HSLDATA.Saturation / 255, ' 6 - SATURATION (HSL) '
                    HSVDATA.Value / 255, ' 7 - VALUE '
                    HSLDATA.Lightness / 255, ' 8 - LIGHTNESS '
                    (YUVDATA.Y - 16) / 219, ' 9 - YUV_Y ' 
                    (YUVDATA.U - 16) / 223, ' 10 - YUV_U '
                    (YUVDATA.V - 16) / 223, ' 11 - YUV_V '
                    XYZDATA.A / 95, ' 12 - X ' 
                    XYZDATA.B / 100.0, ' 13 - Y '
                    XYZDATA.C / 108.0, ' 14 - Z '
                    LabDATA.A / 100.0, ' 15 - L* ' 
                    (LabDATA.B + 128) / 256.0, ' 16 - a* '
                    (LabDATA.C + 128) / 256.0, ' 17 - b* '
                    HCLDATA.A / 360.0, ' 18 - Hcl ' 
                    HCLDATA.B / 100.0, ' 19 - Cl'
                    0.0, ' 20 - Fixed 0% ' 
                    0.5, ' 21 - Fixed 50% '
                    1.0 ' 22 - Fixed 100% '
                }

                ' Slots 0..2 feed the destination model's first, second and third channel, and
                ' slot 3 feeds alpha; an enum value outside 0..22 throws IndexOutOfRangeException.
                Dim destData As Double() = {
                    srcData(A_Chan),
                    srcData(B_Chan),
                    srcData(C_Chan),
                    srcData(Alpha_Chan)
                }

                ' Inversion mirrors within the 0..1 range, so 0.25 becomes 0.75 and an inverted
                ' Pre_0 yields 1.
                If A_Inv Then destData(0) = 1.0 - destData(0)
                If B_Inv Then destData(1) = 1.0 - destData(1)
                If C_Inv Then destData(2) = 1.0 - destData(2)
                If Alpha_Inv Then destData(3) = 1.0 - destData(3)

                ' Example: with Hue mapped to A and an RGB destination, hue 120 gives 120/360 ≈
                ' 0.333, so red = CInt(0.333 × 255) = 85.
                Select Case destType
                    Case NPSFilterDestinationColorspace.RGB
                        RGBA(2) = CInt(destData(0) * 255)
                        RGBA(1) = CInt(destData(1) * 255)
                        RGBA(0) = CInt(destData(2) * 255)
                        RGBA(3) = CInt(destData(3) * 255)

                    Case NPSFilterDestinationColorspace.HSV
                        HSVDATA.Hue = CInt(destData(0) * 360)
                        HSVDATA.Saturation = CInt(destData(1) * 360)
                        HSVDATA.Value = CInt(destData(2) * 255)

                        Dim destColor As Color = mdlColor.HSVToColor(HSVDATA)

                        RGBA(0) = destColor.B
                        RGBA(1) = destColor.G
                        RGBA(2) = destColor.R
                        RGBA(3) = CInt(destData(3) * 255)

                    Case NPSFilterDestinationColorspace.HSL
                        HSLDATA.Hue = CInt(destData(0) * 360)
                        HSLDATA.Saturation = CInt(destData(1) * 255)
                        HSLDATA.Lightness = CInt(destData(2) * 255)

                        Dim destColor As Color = mdlColor.HSLToColor(HSLDATA)

                        RGBA(0) = destColor.B
                        RGBA(1) = destColor.G
                        RGBA(2) = destColor.R
                        RGBA(3) = CInt(destData(3) * 255)

                    Case NPSFilterDestinationColorspace.YUV
                        ' Adds back the 16 offset removed when normalizing, so 0 maps to Y 16 and
                        ' 1 maps to Y 235.
                        YUVDATA.Y = CInt(16 + destData(0) * 219)
                        YUVDATA.U = CInt(16 + destData(1) * 223)
                        YUVDATA.V = CInt(16 + destData(2) * 223)

                        Dim destColor As Color = mdlColor.YUV(YUVDATA.Y, YUVDATA.U, YUVDATA.V)

                        RGBA(0) = destColor.B
                        RGBA(1) = destColor.G
                        RGBA(2) = destColor.R
                        RGBA(3) = CInt(destData(3) * 255)

                    Case NPSFilterDestinationColorspace.XYZ
                        XYZDATA.A = destData(0) * 95
                        XYZDATA.B = destData(1) * 100
                        XYZDATA.C = destData(2) * 108

                        ColorSpaces.XYZ.XYZtoRGB(XYZDATA.A, XYZDATA.B, XYZDATA.C, RGBA(2), RGBA(1), RGBA(0))

                        RGBA(3) = CInt(destData(3) * 255)

                    Case NPSFilterDestinationColorspace.Lab
                        LabDATA.A = destData(0) * 100
                        ' Reverses the +128 / 256 normalization, so 0.5 becomes 0 on the a* axis.
                        LabDATA.B = destData(1) * 256 - 128
                        LabDATA.C = destData(2) * 256 - 128

                        ColorSpaces.Lab.LabToRGB(LabDATA.A, LabDATA.B, LabDATA.C, RGBA(2), RGBA(1), RGBA(0))
                        RGBA(3) = CInt(destData(3) * 255)
                    Case NPSFilterDestinationColorspace.HCL
                        HCLDATA.A = destData(0) * 360
                        HCLDATA.B = destData(1) * 100
                        HCLDATA.C = destData(2) * 100

                        ColorSpaces.HCL.HCLtoRGB(HCLDATA.A, HCLDATA.B, HCLDATA.C, RGBA(2), RGBA(1), RGBA(0))
                        RGBA(3) = CInt(destData(3) * 255)
                    ' An unrecognized destination value writes a fixed opaque pixel with red 255,
                    ' green 0 and blue 255.
                    Case Else
                        RGBA(2) = 255
                        RGBA(1) = 0
                        RGBA(0) = 255
                        RGBA(3) = 255
                End Select

                ' Results pass through mdlColor.ToBounds with limits 0 and 255 before CByte, which
                ' raises OverflowException for any value outside the byte range.
                dest(x, y, 0) = CByte(mdlColor.ToBounds(RGBA(0), 0, 255))
                dest(x, y, 1) = CByte(mdlColor.ToBounds(RGBA(1), 0, 255))
                dest(x, y, 2) = CByte(mdlColor.ToBounds(RGBA(2), 0, 255))
                dest(x, y, 3) = CByte(mdlColor.ToBounds(RGBA(3), 0, 255))
            Next
            'Optimization: report progress only every N rows, avoiding excessive notifications
            If y Mod 16 = 0 Then
                ' Runs on rows 0, 16, 32 and so on; with a height of 200, row 32 reports 16
                ' percent. ProgressNotifier is used at row 0, so the host must assign it first. A
                ' cancel returns False, and rows already processed stay written to dest.
                ProgressNotifier.Progress = CInt(y / srcSize.Height * 100.0)
                'Check if the filter was cancelled
                If CancelFilter Then Return False
            End If
        Next
        Return True

    End Function
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    ''' <summary>
    ''' Read only at the progress checkpoints, so setting it takes effect at the next multiple of 16
    ''' rows.
    ''' </summary>
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost
    ''' <summary>
    ''' Parameters must exist before SetDefaultParams writes into it, which is why this order is
    ''' needed.
    ''' </summary>
    Public Sub New()
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub
End Class
