' Embossing (relief) filter that sharpens each pixel against its upper-left diagonal neighbour.
' The constructor creates the parameter dictionary and fills in defaults, and ApplyFilter reads
' those parameters once before walking the image row by row. Results go into a separate
' destination buffer, so each pixel is computed from unmodified source values.
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class Relief
    Implements INPSFilter
    Implements INPSHostedExtension

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter
    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

    Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        ' Values are stored as strings, so 48 becomes "48" and True becomes "True", and they are
        ' converted back when read.
        Parameters("Amount") = 48
        Parameters("Channels.Red") = True
        Parameters("Channels.Green") = True
        Parameters("Channels.Blue") = True
        Parameters("Channels.Alpha") = False
    End Sub

    Function ApplyFilter(ByVal source(,,) As Byte, ByVal dest(,,) As Byte, ByVal srcSize As Size, ByVal fullSize As Size, ByVal clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter

        ' "48"/50 gives 0.96, plus 3 is 3.96, and the conversion to Integer rounds it to a gain of
        ' 4.
        Dim p As Integer = Parameters("Amount") / 50 + 3
        Dim computeRed As Boolean = Parameters("Channels.Red")
        Dim computeGreen As Boolean = Parameters("Channels.Green")
        Dim computeBlue As Boolean = Parameters("Channels.Blue")
        Dim computeAlpha As Boolean = Parameters("Channels.Alpha")
        Dim red As Integer, green As Integer, blue As Integer, alpha As Integer

        For j As Integer = 0 To srcSize.Height - 1
            For i As Integer = 0 To srcSize.Width - 1
                ' Buffers are indexed (x, y, channel) with channel order blue, green, red, alpha.
                blue = source(i, j, 0)
                green = source(i, j, 1)
                red = source(i, j, 2)
                alpha = source(i, j, 3)

                ' Pixels in the first row or column have no upper-left neighbour and are copied
                ' unchanged.
                If (j - 1) >= 0 And (i - 1) >= 0 Then

                    ' For example, a value of 100 with a neighbour of 90 gives 100 + 4*10 = 140.
                    If computeBlue Then blue = source(i, j, 0) + p * (CInt(source(i, j, 0)) - source(i - 1, j - 1, 0))
                    If computeGreen Then green = source(i, j, 1) + p * (CInt(source(i, j, 1)) - source(i - 1, j - 1, 1))
                    If computeRed Then red = source(i, j, 2) + p * (CInt(source(i, j, 2)) - source(i - 1, j - 1, 2))
                    If computeAlpha Then alpha = source(i, j, 3) + p * (CInt(source(i, j, 3)) - source(i - 1, j - 1, 3))

                End If

                ' Clamps the result, so 200 with a neighbour of 150 gives 400, which becomes 255.
                dest(i, j, 0) = If(blue < 0, 0, If(blue > 255, 255, blue))
                dest(i, j, 1) = If(green < 0, 0, If(green > 255, 255, green))
                dest(i, j, 2) = If(red < 0, 0, If(red > 255, 255, red))
                dest(i, j, 3) = If(alpha < 0, 0, If(alpha > 255, 255, alpha))
            Next
            ' Progress and cancellation are checked every 16 rows, and a cancelled run returns
            ' False.
            If j Mod 16 = 0 Then
                ProgressNotifier.Progress = (j / srcSize.Height) * 100
                If CancelFilter Then Return False
            End If
        Next

        Return True

    End Function
    Public Function ToByte(Value As Integer) As Byte
        ToByte = If(Value < 0, 0, If(Value > 255, 255, Value))
    End Function

    Public Sub New()
        ' The dictionary must exist before SetDefaultParams writes into it.
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub

End Class
