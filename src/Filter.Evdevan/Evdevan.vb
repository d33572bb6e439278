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
        ' Values are stored as strings and read back through CInt and CBool in ApplyFilter.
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
        ' Level is shifted down by 255, so the default 128 becomes -127, and any level up to 255
        ' gives a non-positive base for the offsets.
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

        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim n As Integer = 0
        Dim o As Integer = 0
        Dim p As Integer = 0
        Dim q As Integer = 0
        Dim r As Integer = 0
        Dim s As Integer = 0
        Dim te As Integer = 0
        Dim u As Integer = 0

        For b = 0 To srcSize.Height - 1
            ' Index a is the column and b the row. Channel 0 is handled as blue, 2 as red and 3 as
            ' alpha.
            For a = 0 To srcSize.Width - 1
                ' First pass
                n = source(a, b, 0)
                y = source(a, b, 1)
                x = source(a, b, 2)

                ' Integer division truncates toward zero, so with the defaults red gets (-127 -
                ' 235) \ 2 = -181.
                o = (level - firstRed) \ 2
                p = (level - firstGreen) \ 2
                q = (level - firstBlue) \ 2

                ' Abs folds a negative sum back upward instead of clipping it. With the defaults,
                ' red 100 becomes |100 - 181| = 81, and red 200 becomes 19, which the second pass
                ' turns into |19 - 255| = 236.
                te = Math.Abs(x + o)
                s = Math.Abs(y + p)
                r = Math.Abs(n + q)


                ' Second pass
                te = Math.Abs(te - secondRed)
                s = Math.Abs(s - secondGreen)
                r = Math.Abs(r - secondBlue)

                ' A disabled channel keeps its source value and ignores both passes.
                If Not applyRed Then te = x
                If Not applyGreen Then s = y
                If Not applyBlue Then r = n

                u = source(a, b, 3)

                ' The clamp keeps results from out-of-range parameters within a byte.
                dest(a, b, 0) = If(r < 0, 0, If(r > 255, 255, r))
                dest(a, b, 1) = If(s < 0, 0, If(s > 255, 255, s))
                dest(a, b, 2) = If(te < 0, 0, If(te > 255, 255, te))
                dest(a, b, 3) = If(u < 0, 0, If(u > 255, 255, u))
            Next

            ' Cancel is only checked every sixteenth row, so up to fifteen more rows are written
            ' after it is set, and dest is left partly filled when False is returned. Row 0
            ' reports 0, and the last report stays below 100.
            If (b Mod 16) = 0 Then
                ProgressNotifier.Progress = CInt(CDbl(b) / srcSize.Height * 100.0)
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
