' Gives an image a frosted-glass look by replacing each pixel with a randomly chosen nearby pixel.
' The constructor creates the string-valued Parameters dictionary and fills it with defaults, and
' ApplyFilter converts those strings back to numbers, an enum and booleans. ApplyFilter walks the
' source row by row and picks a random offset for each pixel. It resolves offsets that fall
' outside the image by the edge mode, optionally averages the result with the original, and writes
' the enabled channels to dest. It reports progress and checks CancelFilter every 16 rows.
Option Explicit On
Option Infer Off

Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class FrostedGlass
    Implements INPSFilter

    'Basic properies of the filter
    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    ''' <summary>
    ''' Only read by ApplyFilter every 16 rows, so a cancel takes effect at the next such row.
    ''' </summary>
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    'Constants
    Const BYTES_PER_PIXEL As Integer = 4
    Const CH_B As Integer = 0
    Const CH_G As Integer = 1
    Const CH_R As Integer = 2
    Const CH_A As Integer = 3

    ''' <summary>
    ''' Chooses what ApplyFilter does when the random offset lands outside the image.
    ''' </summary>
    Public Enum NPSBlurEdgeMode
        Edge = 0
        Reflection
        White
        Black
        Transparency
    End Enum

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Parameters("Amount") = 2
        Parameters("EdgeMode") = NPSBlurEdgeMode.Edge
        Parameters("Smooth") = False

        Parameters("Channels.Red") = True
        Parameters("Channels.Green") = True
        Parameters("Channels.Blue") = True
        Parameters("Channels.Alpha") = False
    End Sub

    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter

        ' Parameters
        Dim amount As Integer = Parameters("Amount")
        Dim edgeMode As NPSBlurEdgeMode = Parameters("EdgeMode")
        Dim smooth As Boolean = Parameters("Smooth")

        'Handle zooming a preview
        If Not (srcSize = fullSize OrElse srcSize = clipRegion.Size) Then
            ' Averages the width and height scale so the scatter distance looks the same in a
            ' scaled preview; e.g. 200x100 shown from 800x400 gives 0.25, so amount 8 becomes 2.
            Dim factor As Double = (srcSize.Width / fullSize.Width + srcSize.Height / fullSize.Height) / 2
            amount = CInt(amount * factor)
        End If

        ' Channel mixing

        ' Get Red checkbox
        Dim r, g, b, a As Integer
        Dim cr As Boolean
        cr = CBool(Parameters("Channels.Red"))
        Dim cg As Boolean
        cg = CBool(Parameters("Channels.Green"))
        Dim cb As Boolean
        cb = CBool(Parameters("Channels.Blue"))
        Dim ca As Boolean
        ca = CBool(Parameters("Channels.Alpha"))

        For y As Integer = 0 To srcSize.Height - 1
            For x As Integer = 0 To srcSize.Width - 1
                b = source(x, y, CH_B)
                g = source(x, y, CH_G)
                r = source(x, y, CH_R)
                a = source(x, y, CH_A)

                ' CInt(Rnd() * amount) is 0..amount, and subtracting amount/2 centres it; with
                ' amount 2 the offset is -1, 0 or +1.
                Dim fx As Integer = CInt(x + CInt(Rnd() * amount) - amount / 2)
                Dim fy As Integer = CInt(y + CInt(Rnd() * amount) - amount / 2)

                If edgeMode = NPSBlurEdgeMode.Edge Then
                    If fx < 0 Then fx = 0
                    If fy < 0 Then fy = 0
                    If fx > srcSize.Width - 1 Then fx = srcSize.Width - 1
                    If fy > srcSize.Height - 1 Then fy = srcSize.Height - 1
                ElseIf edgeMode = NPSBlurEdgeMode.Reflection Then
                    ' Mirrors across the borders; with width 10, fx -2 becomes 2 and fx 11 becomes
                    ' 7. An offset larger than the image can still leave fx out of range.
                    fx = Math.Abs(fx)
                    fy = Math.Abs(fy)
                    If fx > srcSize.Width - 1 Then fx = 2 * (srcSize.Width - 1) - fx
                    If fy > srcSize.Height - 1 Then fy = 2 * (srcSize.Height - 1) - fy
                End If

                ' Never true in Edge mode after clamping; in Reflection mode an offset still out
                ' of range keeps the pixel's own colour.
                If fx < 0 Or fy < 0 Or fx > srcSize.Width - 1 Or fy > srcSize.Height - 1 Then
                    If edgeMode = NPSBlurEdgeMode.Black Then
                        b = 0 : g = 0 : r = 0 : a = 255
                    ElseIf edgeMode = NPSBlurEdgeMode.White Then
                        b = 255 : g = 255 : r = 255 : a = 255
                    ElseIf edgeMode = NPSBlurEdgeMode.Transparency Then
                        b = 0 : g = 0 : r = 0 : a = 0
                    End If
                Else
                    If smooth Then
                        ' Smooth halves the scatter by averaging the neighbour with the original
                        ' pixel.
                        b = CInt((source(fx, fy, CH_B) + b) / 2)
                        g = CInt((source(fx, fy, CH_G) + g) / 2)
                        r = CInt((source(fx, fy, CH_R) + r) / 2)
                        a = CInt((source(fx, fy, CH_A) + a) / 2)
                    Else
                        b = source(fx, fy, CH_B)
                        g = source(fx, fy, CH_G)
                        r = source(fx, fy, CH_R)
                        a = source(fx, fy, CH_A)
                    End If
                End If

                ' Disabled channels copy the source byte unchanged; enabled ones are clamped to
                ' 0..255 before CByte.
                dest(x, y, CH_B) = If(cb, CByte(If(b < 0, 0, If(b > 255, 255, b))), source(x, y, CH_B))
                dest(x, y, CH_G) = If(cg, CByte(If(g < 0, 0, If(g > 255, 255, g))), source(x, y, CH_G))
                dest(x, y, CH_R) = If(cr, CByte(If(r < 0, 0, If(r > 255, 255, r))), source(x, y, CH_R))
                dest(x, y, CH_A) = If(ca, CByte(If(a < 0, 0, If(a > 255, 255, a))), source(x, y, CH_A))
            Next

            'calculate progress
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = CInt(y / srcSize.Height * 100)

                ' Returns early, leaving the remaining rows of dest unwritten.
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
