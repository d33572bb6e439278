' Shifts or replaces the red, green and blue channels of a four-byte-per-pixel image and copies
' its alpha channel unchanged. The constructor creates Parameters and fills it with defaults. The
' host may then change those settings before calling ApplyFilter. ApplyFilter reads the seven
' settings once, then walks the image row by row, writing clamped results into dest. Every 16th
' row it reports progress and checks CancelFilter, so a cancelled run returns False with dest only
' partly written.
Imports Zentavia.NPS.ExtensionModel
Imports System.Drawing
Public Class RGBMixer
    Implements INPSFilter, INPSHostedExtension
    Public Property CancelFilter As Boolean Implements INPSFilter.CancelFilter
    Private Enum ChannelAdjustmentMethod
        Proportional = 0
        Additive = 1
    End Enum
    ''' <summary>
    ''' Values are stored as strings in the Parameters dictionary, so ApplyFilter converts each back
    ''' to Integer, Boolean or the enum when it reads it.
    ''' </summary>
    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Parameters("Red") = 0
        Parameters("Green") = 0
        Parameters("Blue") = 0
        Parameters("AdjustmentMethod") = ChannelAdjustmentMethod.Proportional
        Parameters("AbsoluteRed") = False
        Parameters("AbsoluteGreen") = False
        Parameters("AbsoluteBlue") = False
    End Sub
    ''' <summary>
    ''' Pixels are indexed as (column, row, channel), with channel 0 blue, 1 green, 2 red and 3
    ''' alpha; only srcSize bounds the loops.
    ''' </summary>
    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        Dim Rside As Integer = Parameters("Red")
        Dim Gside As Integer = Parameters("Green")
        Dim Bside As Integer = Parameters("Blue")
        Dim ajmethod As ChannelAdjustmentMethod = Parameters("AdjustmentMethod")
        Dim absR As Boolean = Parameters("AbsoluteRed")
        Dim absG As Boolean = Parameters("AbsoluteGreen")
        Dim absB As Boolean = Parameters("AbsoluteBlue")
        Dim blue, green, red, Opacity As Integer
        For j = 0 To srcSize.Height - 1
            For i = 0 To srcSize.Width - 1
                blue = source(i, j, 0)
                green = source(i, j, 1)
                red = source(i, j, 2)
                Opacity = source(i, j, 3)
                ' An absolute flag replaces the channel with the setting itself; otherwise the
                ' chosen method adjusts the existing value.
                If absR Then
                    red = Rside
                Else
                    If ajmethod = ChannelAdjustmentMethod.Proportional Then
                        ' Scales the channel by (setting + 255) / 255 in floating point, then
                        ' rounds on assignment; red 100 with setting 51 gives 100 × 306 / 255 =
                        ' 120, and a setting of -255 gives 0.
                        red = (red / 255) * ((Rside + 255) / 255) * 255
                    Else
                        ' Adds the setting as an offset, so red 100 with setting 51 becomes 151.
                        red = red + Rside
                    End If
                End If

                If absG Then
                    green = Gside
                Else
                    If ajmethod = ChannelAdjustmentMethod.Proportional Then
                        green = (green / 255) * ((Gside + 255) / 255) * 255
                    Else
                        green = green + Gside
                    End If
                End If

                If absB Then
                    blue = Bside
                Else
                    If ajmethod = ChannelAdjustmentMethod.Proportional Then
                        blue = (blue / 255) * ((Bside + 255) / 255) * 255
                    Else
                        blue = blue + Bside
                    End If
                End If

                ' Clamping is needed because storing an Integer outside 0–255 into a Byte raises
                ' an overflow error.
                If red < 0 Then red = 0
                If red > 255 Then red = 255

                If green < 0 Then green = 0
                If green > 255 Then green = 255

                If blue < 0 Then blue = 0
                If blue > 255 Then blue = 255

                dest(i, j, 0) = If(blue < 0, 0, If(blue > 255, 255, blue))
                dest(i, j, 1) = If(green < 0, 0, If(green > 255, 255, green))
                dest(i, j, 2) = If(red < 0, 0, If(red > 255, 255, red))
                dest(i, j, 3) = If(Opacity < 0, 0, If(Opacity > 255, 255, Opacity))
            Next
            ' At j = 32 of 128 rows this reports 25; row 0 reports 0.
            If j Mod 16 = 0 Then
                ProgressNotifier.Progress = j / srcSize.Height * 100
                If CancelFilter Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function
    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters


    Public Property DisplayName As String Implements INPSFilter.DisplayName


    Public Property InternalName As String Implements INPSFilter.InternalName


    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier


    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

    ''' <summary>
    ''' The dictionary must exist before SetDefaultParams writes into it.
    ''' </summary>
    Public Sub New()
        CancelFilter = False
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub
End Class
