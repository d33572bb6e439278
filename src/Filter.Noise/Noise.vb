' Adds random noise to a four-channel 8-bit image for the host's filter interface. The constructor
' fills Parameters with defaults, and ApplyFilter reads them back. ApplyFilter then walks the
' source pixel by pixel and can convert each pixel to HSV, HSL or YUV through the mdlColor
' functions. It offsets the components, converts back and writes clamped bytes into dest. Progress
' is reported and CancelFilter is polled every sixteen rows.
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class Noise
    Implements INPSFilter
    Implements INPSHostedExtension

    Public Enum NPSColorSpace As Integer
        RGB = 0
        HSV = 1
        HSL = 2
        YUV = 3
    End Enum

    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost
    Public Property InternalName As String Implements INPSFilter.InternalName

    Public Property Parameters As New Dictionary(Of String, String) Implements INPSFilter.Parameters

    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier

    Public Sub New()
        SetDefaultParams()
    End Sub

    ''' <summary>
    ''' Values become strings in the dictionary and are converted back in ApplyFilter, so the keys
    ''' must match there, where a missing key throws KeyNotFoundException. With these defaults,
    ''' Intensity 0 and RGB, each pixel is copied unchanged.
    ''' </summary>
    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Parameters("Intensity") = 0
        Parameters("ColorSpace") = NPSColorSpace.RGB
        Parameters("Monochrome") = False
        Parameters("Channels.Red") = True
        Parameters("Channels.Green") = True
        Parameters("Channels.Blue") = True
        Parameters("Channels.Alpha") = False
    End Sub

    ' Implementation of ApplyFilter, which applies the actual noise filter to the output image.
    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        ' The offset span is twice the Intensity parameter, centered on zero: Intensity 10 gives a
        ' span of 20, Int(Rnd() * 20) yields 0 to 19, and subtracting 10 gives offsets from -10 to
        ' 9.
        Dim Intensity As Integer = Parameters("Intensity") * 2
        Dim CS As NPSColorSpace = Parameters("ColorSpace")
        Dim Monochrome As Boolean = Parameters("Monochrome")
        Dim R As Boolean = Parameters("Channels.Red")
        Dim G As Boolean = Parameters("Channels.Green")
        Dim B As Boolean = Parameters("Channels.Blue")
        Dim A As Boolean = Parameters("Channels.Alpha")

        Dim B2, G2, R2, A2 As Integer

        For y As Integer = 0 To srcSize.Height - 1
            For x As Integer = 0 To srcSize.Width - 1
                ' B2 holds channel 0 and R2 holds channel 2, so FromArgb(A2, R2, G2, B2) passes
                ' channel 2 as red and channel 0 as blue.
                B2 = source(x, y, 0)
                G2 = source(x, y, 1)
                R2 = source(x, y, 2)
                A2 = source(x, y, 3)

                Dim v1 As Integer
                Dim v2 As Integer
                Dim v3 As Integer
                Dim v4 As Integer

                ' Each space keeps its conversion's units, so one offset weighs differently per
                ' component: HSV hue is in degrees and HSV saturation spans 0..360, while RGB and
                ' HSL saturation and lightness use 0..255.
                Select Case CS
                    Case NPSColorSpace.RGB
                        v1 = R2
                        v2 = G2
                        v3 = B2
                    Case NPSColorSpace.HSV
                        Dim Data As HSVDATA = ColorToHSV(System.Drawing.Color.FromArgb(A2, R2, G2, B2))
                        v1 = Data.Hue
                        v2 = Data.Saturation
                        v3 = Data.Value
                    Case NPSColorSpace.HSL
                        Dim Data As HSLDATA = ColorToHSL(System.Drawing.Color.FromArgb(A2, R2, G2, B2))
                        v1 = Data.Hue
                        v2 = Data.Saturation
                        v3 = Data.Lightness
                    Case NPSColorSpace.YUV
                        Dim Data As YUVDATA = ColorToYUV(System.Drawing.Color.FromArgb(A2, R2, G2, B2))
                        v1 = Data.Y
                        v2 = Data.U
                        v3 = Data.V
                End Select

                ' Alpha gets an offset in every space but is written back only in the RGB case,
                ' and only when the Alpha flag is set.
                v4 = A2

                ' Monochrome draws one offset per pixel and adds it to all four components, so RGB
                ' channels shift together; otherwise each component draws its own offset.
                If Monochrome Then
                    Dim Num As Integer = Int(Rnd() * Intensity) - Intensity / 2
                    v1 += Num
                    v2 += Num
                    v3 += Num
                    v4 += Num
                Else
                    v1 = v1 + Int(Rnd() * Intensity) - Intensity / 2
                    v2 = v2 + Int(Rnd() * Intensity) - Intensity / 2
                    v3 = v3 + Int(Rnd() * Intensity) - Intensity / 2
                    v4 = v4 + Int(Rnd() * Intensity) - Intensity / 2
                End If

                ' The conversions return colors with alpha 255, so only R, G and B are taken from
                ' them and the source alpha is kept.
                Select Case CS
                    Case NPSColorSpace.RGB
                        ' The Red flag governs v1, the red component, which is stored in R2 for
                        ' channel 2.
                        If R Then R2 = ToByte(v1)
                        If G Then G2 = ToByte(v2)
                        If B Then B2 = ToByte(v3)
                        If A Then A2 = ToByte(v4)
                    Case NPSColorSpace.HSV
                        Dim Data As Color = HSV(v1, v2, v3)
                        If R Then R2 = Data.R
                        If G Then G2 = Data.G
                        If B Then B2 = Data.B
                    Case NPSColorSpace.HSL
                        Dim Data As Color = HSL(v1, v2, v3)
                        If R Then R2 = Data.R
                        If G Then G2 = Data.G
                        If B Then B2 = Data.B
                    Case NPSColorSpace.YUV
                        Dim Data As Color = YUV(v1, v2, v3)
                        If R Then R2 = Data.R
                        If G Then G2 = Data.G
                        If B Then B2 = Data.B
                End Select

                ' Clamps before the narrowing to Byte, which throws on values outside 0..255.
                dest(x, y, 0) = If(B2 < 0, 0, If(B2 > 255, 255, B2))
                dest(x, y, 1) = If(G2 < 0, 0, If(G2 > 255, 255, G2))
                dest(x, y, 2) = If(R2 < 0, 0, If(R2 > 255, 255, R2))
                dest(x, y, 3) = If(A2 < 0, 0, If(A2 > 255, 255, A2))
            Next

            ' Progress is the percentage of rows done, so row 32 of 128 reports 25. A cancel
            ' returns False with dest only partly written.
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = (CDbl(y) / CDbl(srcSize.Height)) * 100

                If CancelFilter = True Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Clamps an Integer into 0..255, e.g. 270 gives 255 and -4 gives 0.
    ''' </summary>
    Public Function ToByte(Value As Integer) As Byte
        If Value < 0 Then
            Return 0
        ElseIf Value > 255 Then
            Return 255
        Else
            Return Value
        End If
    End Function
End Class
