' Inverts the chosen color channels of a four-channel pixel array, writing each pixel from source
' to dest. The constructor creates Parameters and fills in defaults, which ApplyFilter reads back
' as Booleans, so Red, Green, Blue and Alpha must hold Boolean text before filtering. ApplyFilter
' walks rows, reporting progress and honoring CancelFilter every sixteenth row.
Imports Zentavia.NPS
Imports Zentavia.NPS.ExtensionModel
Imports System.Drawing
Imports System.Collections.Generic

Public Class InvertColors
    Implements INPSFilter, INPSHostedExtension

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean Implements INPSFilter.CancelFilter
    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

    ''' <summary>
    ''' Sets the filter parameters to their default values.
    ''' </summary>
    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        ' The Boolean values are stored as their string form, which CBool in ApplyFilter turns
        ' back into flags; by default color is inverted and alpha kept.
        Parameters("Red") = True
        Parameters("Green") = True
        Parameters("Blue") = True
        Parameters("Alpha") = False
    End Sub

    Public Function ApplyFilter(source As Byte(,,), dest As Byte(,,), srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        ' Flags are read once before the loop, so changing Parameters during a run does not affect
        ' this pass.
        Dim ir As Boolean = CBool(Parameters("Red"))
        Dim ig As Boolean = CBool(Parameters("Green"))
        Dim ib As Boolean = CBool(Parameters("Blue"))
        Dim ia As Boolean = CBool(Parameters("Alpha"))

        Dim b As Integer
        Dim g As Integer
        Dim r As Integer
        Dim a As Integer
        For y = 0 To srcSize.Height - 1
            For x = 0 To srcSize.Width - 1
                'Grab a pixel from the source image.
                b = source(x, y, 0)
                g = source(x, y, 1)
                r = source(x, y, 2)
                a = source(x, y, 3)

                'Invert the selected color values.
                If ir Then r = r Xor 255
                If ig Then g = g Xor 255
                If ib Then b = b Xor 255
                If ia Then a = a Xor 255

                'Clip the values (remember to not allow wrap-around).
                dest(x, y, 0) = If(b < 0, 0, If(b > 255, 255, b))
                dest(x, y, 1) = If(g < 0, 0, If(g > 255, 255, g))
                dest(x, y, 2) = If(r < 0, 0, If(r > 255, 255, r))
                dest(x, y, 3) = If(a < 0, 0, If(a > 255, 255, a))
            Next x

            ' Checked only on rows 0, 16, 32 and so on; with a height of 200, row 32 reports 16
            ' percent. A cancel returns False with dest only partly written.
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = y / srcSize.Height * 100

                ' Check if cancel requested. If not, keep looping.
                If CancelFilter = True Then
                    Return False
                End If
            End If
        Next y

        Return True
    End Function

    Public Sub New()
        'start in a safe state
        CancelFilter = False

        ' The dictionary must exist before SetDefaultParams, which indexes into it.
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub
End Class
