' Shifts an image's color balance by a temperature parameter, writing each BGRA pixel from the
' source array into the destination array. The constructor fills Parameters with defaults, and
' ApplyFilter converts them back from strings on each run. By default, colorTemperatureToRGB turns
' the temperature into an RGB tint and each color channel is scaled by it; legacy mode adds fixed
' offsets instead. Alpha is copied unchanged.
Imports Zentavia.NPS.ExtensionModel

Public Class ColorTemp
    Implements INPSFilter

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    ''' <summary>
    ''' Arrays are indexed (x, y, channel), with channels stored in blue, green, red, alpha order.
    ''' </summary>
    Const BYTES_PER_PIXEL = 4
    Const CH_B = 0
    Const CH_G = 1
    Const CH_R = 2
    Const CH_A = 3

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        ' The values are stored as the strings "65" and "False" and converted back in ApplyFilter.
        Parameters("Temperature") = 65
        Parameters("Legacy") = False
    End Sub

    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        Dim Temperature As Integer = CInt(Parameters("Temperature"))
        Dim Legacy As Boolean = Parameters("Legacy")

        ' Legacy offsets grow with distance from 65: Temperature 75 gives red and green -10 and
        ' blue +20.
        Dim RedOffset = -(Temperature - 65)
        Dim GreenOffset = -(Temperature - 65)
        Dim BlueOffset = (Temperature - 65) * 2

        ' The parameter is in hundreds of kelvin: the default 65 gives 6500 K, which yields about
        ' (255, 254, 250), so the channels are scaled only slightly.
        Dim filterColor = colorTemperatureToRGB(Temperature * 100)
        Dim R = filterColor.R / 255
        Dim G = filterColor.G / 255
        Dim B = filterColor.B / 255

        Dim ch0, ch1, ch2, ch3 As Integer

        For y = 0 To srcSize.Height - 1
            For x = 0 To srcSize.Width - 1
                ch0 = source(x, y, CH_B)
                ch1 = source(x, y, CH_G)
                ch2 = source(x, y, CH_R)
                ch3 = source(x, y, CH_A)

                If Legacy Then
                    ch2 = ToByte(ch2 + RedOffset)
                    ch1 = ToByte(ch1 + GreenOffset)
                    ch0 = ToByte(ch0 + BlueOffset)
                Else
                    ch2 = ToByte(ch2 * R)
                    ch1 = ToByte(ch1 * G)
                    ch0 = ToByte(ch0 * B)
                End If

                dest(x, y, CH_B) = If(ch0 < 0, 0, If(ch0 > 255, 255, ch0))
                dest(x, y, CH_G) = If(ch1 < 0, 0, If(ch1 > 255, 255, ch1))
                dest(x, y, CH_R) = If(ch2 < 0, 0, If(ch2 > 255, 255, ch2))
                dest(x, y, CH_A) = If(ch3 < 0, 0, If(ch3 > 255, 255, ch3))
            Next x

            ' Progress and cancellation are checked only every 16 rows, so a cancel returns False
            ' with dest partly written.
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = CInt((CDbl(y) / CDbl(srcSize.Height)) * 100)

                If CancelFilter Then
                    Return False
                End If
            End If
        Next y

        Return True
    End Function

    Private Function colorTemperatureToRGB(ByVal kelvin As Double) As System.Drawing.Color

        Dim temp As Double = kelvin / 100
        Dim red, green, blue As Integer

        ' Up to 6600 K, red stays full and green and blue follow log curves, with blue zero at or
        ' below 1900 K; above that, red and green fall by a power law and blue is full.
        If temp <= 66 Then
            red = 255
            green = temp
            green = 99.4708025861 * Math.Log(green) - 161.1195681661

            If temp <= 19 Then
                blue = 0
            Else
                blue = temp - 10
                blue = 138.5177312231 * Math.Log(blue) - 305.0447927307
            End If

        Else
            red = temp - 60
            red = 329.698727446 * (red ^ -0.1332047592)
            green = temp - 60
            green = 288.1221695283 * (green ^ -0.0755148492)
            blue = 255
        End If

        Return Drawing.Color.FromArgb(clamp(red, 0, 255), clamp(green, 0, 255), clamp(blue, 0, 255))
    End Function

    Public Function clamp(ByVal x, ByVal min, ByVal max)
        If x < min Then
            Return min
        End If
        If x > max Then
            Return max
        End If
        Return x
    End Function

    Public Function ToByte(ByVal Value As Integer) As Byte
        If Value < 0 Then Return 0
        If Value > 255 Then Return 255
        Return CType(Value, Byte)
    End Function

    Public Sub New()
        ' Parameters must exist before SetDefaultParams writes into it.
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub

End Class
