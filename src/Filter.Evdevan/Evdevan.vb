' Applies a two-pass colour transform to a pixel array indexed by column, row and channel, and
' writes the result into a separate destination array. The constructor creates the parameter
' dictionary and fills in defaults. ApplyFilter reads those string entries back as numbers and
' flags on each call. It also polls the public CancelFilter flag every sixteen rows, when it
' reports progress.
Imports System.Drawing
Imports Zentavia
Imports Zentavia.NPS.ExtensionModel

Public Class Evdevan
    Implements INPSFilter, INPSHostedExtension

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter
    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        ' The values are stored as strings through implicit conversion, so the booleans become
        ' text that CBool reads back in ApplyFilter.
        Parameters("Level") = 128
        Parameters("FirstPass.Red") = 235
        Parameters("FirstPass.Green") = 225
        Parameters("FirstPass.Blue") = 215
        Parameters("SecondPass.Red") = 255
        Parameters("SecondPass.Green") = 245
        Parameters("SecondPass.Blue") = 255
        Parameters("Channels.Red") = True
        Parameters("Channels.Green") = True
        Parameters("Channels.Blue") = True
        Parameters("Channels.Alpha") = False
    End Sub

    Public Function ApplyFilter(source As Byte(,,), dest As Byte(,,), srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        ' Level is shifted down by 255, so the default of 128 gives -127.
        Dim level As Integer = CInt(Parameters("Level")) - 255
        Dim firstRed As Integer = CInt(Parameters("FirstPass.Red"))
        Dim firstGreen As Integer = CInt(Parameters("FirstPass.Green"))
        Dim firstBlue As Integer = CInt(Parameters("FirstPass.Blue"))
        Dim secondRed As Integer = CInt(Parameters("SecondPass.Red"))
        Dim secondGreen As Integer = CInt(Parameters("SecondPass.Green"))
        Dim secondBlue As Integer = CInt(Parameters("SecondPass.Blue"))

        Dim applyRed As Boolean = CBool(Parameters("Channels.Red"))
        Dim applyGreen As Boolean = CBool(Parameters("Channels.Green"))
        Dim applyBlue As Boolean = CBool(Parameters("Channels.Blue"))
        Dim applyAlpha As Boolean = CBool(Parameters("Channels.Alpha"))

        Dim srcRed As Integer = 0
        Dim srcGreen As Integer = 0
        Dim srcBlue As Integer = 0
        Dim offsetRed As Integer = 0
        Dim offsetGreen As Integer = 0
        Dim offsetBlue As Integer = 0
        Dim blue As Integer = 0
        Dim green As Integer = 0
        Dim red As Integer = 0
        Dim alpha As Integer = 0

        For y = 0 To srcSize.Height - 1
            ' Index x is the column and y the row. Channel 0 is handled as blue, 2 as red and 3 as
            ' alpha.
            For x = 0 To srcSize.Width - 1
                ' First pass
                srcBlue = source(x, y, 0)
                srcGreen = source(x, y, 1)
                srcRed = source(x, y, 2)

                ' These offsets do not depend on the pixel. With the defaults, red gets (-127 -
                ' 235) \ 2 = -181, green gets -176 and blue gets -171, because integer division
                ' truncates toward zero.
                offsetRed = (level - firstRed) \ 2
                offsetGreen = (level - firstGreen) \ 2
                offsetBlue = (level - firstBlue) \ 2

                ' Abs folds negative sums back up: with the default offset, a red source of 200
                ' becomes 19 and a red source of 100 becomes 81.
                red = Math.Abs(srcRed + offsetRed)
                green = Math.Abs(srcGreen + offsetGreen)
                blue = Math.Abs(srcBlue + offsetBlue)


                ' Second pass
                red = Math.Abs(red - secondRed)
                green = Math.Abs(green - secondGreen)
                blue = Math.Abs(blue - secondBlue)

                ' A disabled channel keeps its source value and discards both passes.
                If Not applyRed Then red = srcRed
                If Not applyGreen Then green = srcGreen
                If Not applyBlue Then blue = srcBlue

                alpha = source(x, y, 3)

                ' Clamping keeps each value within Byte range, since large parameter values can
                ' push a channel past 255.
                dest(x, y, 0) = If(blue < 0, 0, If(blue > 255, 255, blue))
                dest(x, y, 1) = If(green < 0, 0, If(green > 255, 255, green))
                dest(x, y, 2) = If(red < 0, 0, If(red > 255, 255, red))
                dest(x, y, 3) = If(alpha < 0, 0, If(alpha > 255, 255, alpha))
            Next

            ' Rows 0, 16, 32 and so on report progress, so at row 48 of a 100-row image the report
            ' is 48. A cancel returns False and leaves the rows already processed in dest.
            If (y Mod 16) = 0 Then
                ProgressNotifier.Progress = CInt(CDbl(y) / srcSize.Height * 100.0)
                If CancelFilter Then
                    Return False
                End If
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
