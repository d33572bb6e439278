' Turns each pixel into black or white by comparing its red, green and blue average against a
' threshold, writing the result into the selected colour channels of a destination buffer while
' copying alpha unchanged. The constructor creates the parameter dictionary and fills in defaults,
' which ApplyFilter reads back and converts on each call. Rows are processed top to bottom, with
' progress reporting and a cancellation check every 16 rows.
Imports System.Drawing

Imports Zentavia.NPS.ExtensionModel

'Threshold Filter
Public Class Threshold
    Implements INPSFilter

    Private Const BYTES_PER_PIXEL As Integer = 4

    ''' <summary>
    ''' Channel indexes for the third array dimension, in B, G, R, A order.
    ''' </summary>
    Private Const CH_B As Integer = 0
    Private Const CH_G As Integer = 1
    Private Const CH_R As Integer = 2
    Private Const CH_A As Integer = 3

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        ' The dictionary holds strings, so 128 and True are stored as text and converted back with
        ' CType in ApplyFilter.
        Parameters("Threshold") = 128
        Parameters("Channels.Red") = True
        Parameters("Channels.Green") = True
        Parameters("Channels.Blue") = True
    End Sub

    ''' <summary>
    ''' Arrays are indexed (x, y, channel); every pixel from (0,0) to srcSize is processed.
    ''' </summary>
    Public Function ApplyFilter(source As Byte(,,), dest As Byte(,,), srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        Dim threshold As Integer = CType(Parameters("Threshold"), Integer)
        Dim red = CType(Parameters("Channels.Red"), Boolean)
        Dim green = CType(Parameters("Channels.Green"), Boolean)
        Dim blue = CType(Parameters("Channels.Blue"), Boolean)

        Dim i, j, k As Integer
        'Src values
        Dim origR, origG, origB, origA As Integer
        Dim avg As Integer

        'For every row in the footrpint
        For j = 0 To srcSize.Height - 1

            'Filter every pixel
            For i = 0 To srcSize.Width - 1
                origB = source(i, j, CH_B)
                origG = source(i, j, CH_G)
                origR = source(i, j, CH_R)
                origA = source(i, j, CH_A)

                ' Integer division, e.g. B=100, G=150, R=200 gives 150, which is above 128, so
                ' 255; an average equal to the threshold becomes 0.
                avg = (origB + origG + origR) \ 3
                If avg > threshold Then avg = 255 Else avg = 0

                ' Channels that are not selected keep their source value.
                If red Then origR = avg
                If green Then origG = avg
                If blue Then origB = avg

                'Set colors
                dest(i, j, CH_B) = origB
                dest(i, j, CH_G) = origG
                dest(i, j, CH_R) = origR
                dest(i, j, CH_A) = origA
            Next i

            'Report progress and check for cancellation every 16 rows.
            If j Mod 16 = 0 Then
                ProgressNotifier.Progress = CInt(j / srcSize.Height * 100)
                ' Returning False leaves dest written only up to the current row.
                If CancelFilter Then Return False
            End If
        Next j

        Return True
    End Function

    Public Sub New()
        Parameters = New Dictionary(Of String, String)()
        SetDefaultParams()
    End Sub
End Class
