' Sharpens an image by pushing each pixel's value away from its upper-left diagonal neighbour,
' using settings from the string-keyed Parameters dictionary that the constructor fills through
' SetDefaultParams. ApplyFilter walks the source row by row and writes clamped results into dest.
' Every sixteen rows it reports progress and checks CancelFilter.
Imports Zentavia.NPS.ExtensionModel
Imports System.Drawing

Public Class Sharpen
    Implements INPSFilter
    Implements INPSHostedExtension

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        ' Amount is a percentage stored as a string. ApplyFilter divides it by 100, so the default
        ' 48 becomes a factor of 0.48.
        Me.Parameters("Amount") = 50 - 2
        Me.Parameters("Channels.Red") = True
        Me.Parameters("Channels.Green") = True
        Me.Parameters("Channels.Blue") = True
        Me.Parameters("Channels.Alpha") = False
    End Sub

    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        Dim amt As Double = Me.Parameters("Amount") / 100.0
        Dim effR As Boolean = Me.Parameters("Channels.Red")
        Dim effG As Boolean = Me.Parameters("Channels.Green")
        Dim effB As Boolean = Me.Parameters("Channels.Blue")
        Dim effA As Boolean = Me.Parameters("Channels.Alpha")

        Dim b, g, r, a As Integer

        For y As Integer = 0 To srcSize.Height - 1
            For x As Integer = 0 To srcSize.Width - 1
                ' Channel indices are 0 blue, 1 green, 2 red and 3 alpha. Starting from the source
                ' values means the top row, the left column and any disabled channel are copied
                ' unchanged.
                b = source(x, y, 0)
                g = source(x, y, 1)
                r = source(x, y, 2)
                a = source(x, y, 3)

                If y - 1 >= 0 And x - 1 >= 0 Then
                    If effB = True Then
                        ' With a factor of 0.48, a pixel of 200 beside a neighbour of 100 gives
                        ' 200 + 0.48 × 100 = 248. Beside a neighbour of 0 it gives 296, which the
                        ' clamp below limits to 255.
                        b = CInt(source(x, y, 0) + amt * (CInt(source(x, y, 0)) - source(x - 1, y - 1, 0)))
                    End If
                    If effG = True Then
                        g = CInt(source(x, y, 1) + amt * (CInt(source(x, y, 1)) - source(x - 1, y - 1, 1)))
                    End If
                    If effR = True Then
                        r = CInt(source(x, y, 2) + amt * (CInt(source(x, y, 2)) - source(x - 1, y - 1, 2)))
                    End If
                    If effA = True Then
                        a = CInt(source(x, y, 3) + amt * (CInt(source(x, y, 3)) - source(x - 1, y - 1, 3)))
                    End If
                End If

                dest(x, y, 0) = If(b < 0, 0, If(b > 255, 255, b))
                dest(x, y, 1) = If(g < 0, 0, If(g > 255, 255, g))
                dest(x, y, 2) = If(r < 0, 0, If(r > 255, 255, r))
                dest(x, y, 3) = If(a < 0, 0, If(a > 255, 255, a))
            Next

            ' Update progress
            If y Mod 16 = 0 Then
                ' Progress is the share of rows reached, so row 16 of 100 gives 16. A cancel
                ' returns False and leaves dest only partly written.
                ProgressNotifier.Progress = (y / srcSize.Height) * 100
                If CancelFilter Then Return False
            End If
        Next

        Return True
    End Function

    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier


    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters

    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    Public Sub New()
        ' The dictionary must exist before SetDefaultParams writes into it.
        Me.Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub

    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost
End Class
