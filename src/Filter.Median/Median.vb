' Applies a median filter to a pixel array indexed (x, y, channel), with channel 0 blue, 1 green,
' 2 red and 3 alpha. ApplyFilter walks every pixel, gathers its neighbours from a square window,
' and uses InsertSorted to keep each enabled channel's samples in ascending order in one scratch
' array. The middle sample is then written to dest. The constructor must fill Parameters before
' ApplyFilter reads them back as text. Progress is reported every fourth row, and that is also
' where a set CancelFilter stops the run with False.
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class Median
    Implements INPSFilter, INPSHostedExtension

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter
    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        ' Values are converted to strings such as "3" and "True", which ApplyFilter parses back
        ' with CInt and CBool.
        Parameters("Radius") = 3
        Parameters("Channels.Red") = True
        Parameters("Channels.Green") = True
        Parameters("Channels.Blue") = True
        Parameters("Channels.Alpha") = False
    End Sub

    Public Function ApplyFilter(ByVal source As Byte(,,), ByVal dest As Byte(,,), ByVal srcSize As Size, ByVal fullSize As Size, ByVal clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        ' Parameters
        Dim radius As Integer = CInt(Parameters("Radius"))
        ' The cap bounds the scratch array; radius 10 gives 401 rows.
        If radius > 10 Then radius = 10
        Dim reds As Boolean = CBool(Parameters("Channels.Red"))
        Dim greens As Boolean = CBool(Parameters("Channels.Green"))
        Dim blues As Boolean = CBool(Parameters("Channels.Blue"))
        Dim alphas As Boolean = CBool(Parameters("Channels.Alpha"))

        Dim count As Integer
        ' A VB array's bounds are inclusive upper bounds, so this has radius*radius*4+1 rows,
        ' enough for the 2r by 2r window; radius 3 gives 37 rows for at most 36 samples.
        Dim medianValue(radius * radius * 4, 4) As Byte
        Dim x As Integer, y As Integer, i As Integer, j As Integer
        Dim newRed As Integer, newGreen As Integer, newBlue As Integer, newAlpha As Integer


        For y = 0 To srcSize.Height - 1
            For x = 0 To srcSize.Width - 1

                newBlue = source(x, y, 0)
                newGreen = source(x, y, 1)
                newRed = source(x, y, 2)
                newAlpha = source(x, y, 3)

                ' The scratch array is not cleared, because only its first count entries per
                ' channel are ever read.
                count = 0
                For j = -radius To radius - 1
                    For i = -radius To radius - 1
                        ' Near edges fewer samples fit; with radius 3, pixel (0,0) takes i and j
                        ' in 0..2, so 9 samples.
                        If (x + i >= 0) AndAlso (y + j >= 0) AndAlso (x + i < srcSize.Width) AndAlso (y + j < srcSize.Height) Then
                            If blues Then InsertSorted(0, count, medianValue, source, x, y, i, j)
                            If greens Then InsertSorted(1, count, medianValue, source, x, y, i, j)
                            If reds Then InsertSorted(2, count, medianValue, source, x, y, i, j)
                            If alphas Then InsertSorted(3, count, medianValue, source, x, y, i, j)
                            ' Each channel's insert used the same count, so every enabled column
                            ' now holds count sorted values.
                            count += 1
                        End If
                    Next i
                Next j

                ' Copying first keeps disabled channels, and any pixel with no samples, unchanged.
                dest(x, y, 0) = source(x, y, 0)
                dest(x, y, 1) = source(x, y, 1)
                dest(x, y, 2) = source(x, y, 2)
                dest(x, y, 3) = source(x, y, 3)

                ' count >> 1 picks the middle entry: 9 samples give index 4, and 36 give index 18.
                If blues AndAlso count > 0 Then dest(x, y, 0) = medianValue(count >> 1, 0)

                If greens AndAlso count > 0 Then dest(x, y, 1) = medianValue(count >> 1, 1)

                If reds AndAlso count > 0 Then dest(x, y, 2) = medianValue(count >> 1, 2)

                If alphas AndAlso count > 0 Then dest(x, y, 3) = medianValue(count >> 1, 3)

            Next x
            If y Mod 4 = 0 Then
                ' Division here is floating point, so the value runs from 0 up to below 100.
                ProgressNotifier.Progress = ((y / srcSize.Height) * 100)
                If CancelFilter Then
                    Return False
                End If
            End If
        Next y
        Return True
    End Function

    Private Sub InsertSorted(ByVal Channel As Integer, ByVal count As Integer, ByRef values As Byte(,), ByRef source As Byte(,,), ByVal x As Integer, ByVal y As Integer, ByVal i As Integer, ByVal j As Integer)
        ' When the new value exceeds the current largest, it is appended without shifting.
        If (count = 0) OrElse (values(count - 1, Channel) < source(x + i, y + j, Channel)) Then
            values(count, Channel) = source(x + i, y + j, Channel)
        Else
            Dim k As Integer
            For k = 0 To count - 1
                ' The fast path failed, so some entry is >= the new value; entries from k on shift
                ' right one slot to open position k.
                If values(k, Channel) >= source(x + i, y + j, Channel) Then
                    Dim l As Integer
                    For l = count - 1 To k Step -1
                        values(l + 1, Channel) = values(l, Channel)
                    Next l
                    values(k, Channel) = source(x + i, y + j, Channel)
                    Exit For
                End If
            Next k
        End If
    End Sub

    Public Sub New()
        ' The dictionary must exist before SetDefaultParams writes into it.
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub
End Class
