' Implements a colorizing filter plug-in that shifts each pixel's hue, saturation and lightness by
' user parameters, with optional random jitter per component. The constructor creates the
' parameter dictionary and fills in defaults. ApplyFilter then parses those string values and
' walks the source buffer row by row. Each pixel is converted to HSL through UtilityFunctions,
' adjusted, converted back and written to dest, with progress reported and cancellation checked
' every 16 rows.
Imports Zentavia.NPS.ExtensionModel
Imports System.Drawing

Public Class ArtsyColorize
    Implements INPSFilter

    Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        ' Integer zeros are stored as the string "0"; zero for every parameter leaves colors
        ' unchanged apart from HSL round-trip rounding.
        Parameters("Hue") = 0
        Parameters("Vibrance") = 0
        Parameters("Brightness") = 0
        Parameters("Distortion") = 0
    End Sub

    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    Const BYTES_PER_PIXEL As Integer = 4

    Const CH_B As Integer = 0
    Const CH_G As Integer = 1
    Const CH_R As Integer = 2
    Const CH_A As Integer = 3

    Public Function ApplyFilter(source As Byte(,,), dest As Byte(,,), srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter

        Dim HueShift As Integer = CType(Parameters("Hue"), Integer)
        ' Vibrance and Brightness become percentage factors: a parameter of 0 gives 100 (×1.0), 50
        ' gives 150 (×1.5), -100 gives 0.
        Dim VibranceShift As Integer = CType(Parameters("Vibrance"), Double) + 100
        Dim BrightnessShift As Integer = CType(Parameters("Brightness"), Double) + 100
        Dim DistortionAmount As Integer = CType(Parameters("Distortion"), Integer)

        Dim hsl As UtilityFunctions.HSLDATA
        Dim c As Drawing.Color
        Dim b, g, r, a As Integer
        For y As Integer = 0 To srcSize.Height - 1
            For x As Integer = 0 To srcSize.Width - 1
                ' Buffers are indexed (x, y, channel) with channels in B, G, R, A order; alpha
                ' passes through unchanged.
                b = source(x, y, CH_B)
                g = source(x, y, CH_G)
                r = source(x, y, CH_R)
                a = source(x, y, CH_A)

                hsl = UtilityFunctions.ColorToHSL(Drawing.Color.FromArgb(r, g, b))
                ' Distortion D adds a separate random offset in [-D/2, D/2) to each component. Mod
                ' keeps the sign, so 350 + 20 gives 10, while -10 stays -10 and is lifted to 350
                ' on the next line.
                hsl.Hue = (hsl.Hue + HueShift + Rnd() * DistortionAmount - DistortionAmount / 2) Mod 360
                If hsl.Hue < 0 Then hsl.Hue += 360
                hsl.Saturation = (hsl.Saturation / 255) * ((VibranceShift + Rnd() * DistortionAmount - DistortionAmount / 2) / 100) * 255
                ' Above 100 the factor is squared so brightening grows faster: Brightness 50 gives
                ' 1.5² = 2.25, while -50 gives a linear 0.5. Saturation or lightness past 255 is
                ' clamped inside HSLToColor.
                If BrightnessShift <= 100 Then
                    hsl.Lightness = (hsl.Lightness / 255) * ((BrightnessShift + Rnd() * DistortionAmount - DistortionAmount / 2) / 100) * 255
                Else
                    hsl.Lightness = (hsl.Lightness / 255) * (((BrightnessShift + Rnd() * DistortionAmount - DistortionAmount / 2) / 100) ^ 2) * 255
                End If
                c = UtilityFunctions.HSL(hsl.Hue, hsl.Saturation, hsl.Lightness)
                r = c.R
                g = c.G
                b = c.B

                dest(x, y, CH_B) = CByte(If(b < 0, 0, If(b > 255, 255, b)))
                dest(x, y, CH_G) = CByte(If(g < 0, 0, If(g > 255, 255, g)))
                dest(x, y, CH_R) = CByte(If(r < 0, 0, If(r > 255, 255, r)))
                dest(x, y, CH_A) = CByte(If(a < 0, 0, If(a > 255, 255, a)))

            Next

            ' Cancellation is checked only here, every 16 rows; returning False leaves dest partly
            ' written.
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = (y / srcSize.Height) * 100
                If CancelFilter Then Return False
            End If

        Next

        Return True

    End Function

    Public Sub New()
        ' The dictionary must exist before SetDefaultParams writes into it.
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub
End Class
