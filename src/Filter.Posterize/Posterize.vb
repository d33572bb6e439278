' Posterizes an image for a filter host by snapping each selected channel of every pixel to fewer
' levels. Settings live as strings in the Parameters dictionary. The constructor fills it with
' defaults, and ApplyFilter parses it back at the start. ApplyFilter reads BGRA bytes from source,
' passes the enabled channels through PosterizeValue, clamps them with ToByte and writes the
' result to dest. Every 16 rows it reports percentage progress, and it stops with False once
' CancelFilter is set.
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class Posterize
    Implements INPSFilter, INPSHostedExtension

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter
    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        ' Values are stored as text, so CStr(True) becomes "True", which CBool in ApplyFilter
        ' parses back to a Boolean.
        Parameters("BitDepth") = CStr(1)
        Parameters("Channels.Red") = CStr(True)
        Parameters("Channels.Green") = CStr(True)
        Parameters("Channels.Blue") = CStr(True)
        Parameters("Channels.Alpha") = CStr(False)
    End Sub

    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        Dim bitDepth As Integer = CInt(Parameters("BitDepth"))
        Dim r As Boolean = CBool(Parameters("Channels.Red"))
        Dim g As Boolean = CBool(Parameters("Channels.Green"))
        Dim b As Boolean = CBool(Parameters("Channels.Blue"))
        Dim a As Boolean = CBool(Parameters("Channels.Alpha"))

        Dim pixel_B, pixel_G, pixel_R, pixel_A As Integer
        For Y As Integer = 0 To srcSize.Height - 1
            For X As Integer = 0 To srcSize.Width - 1

                'get pixels for processing
                pixel_B = source(X, Y, 0)
                pixel_G = source(X, Y, 1)
                pixel_R = source(X, Y, 2)
                pixel_A = source(X, Y, 3)

                If r = True Then
                    pixel_R = PosterizeValue(CByte(pixel_R), CByte(bitDepth))
                End If
                If g = True Then
                    pixel_G = PosterizeValue(CByte(pixel_G), CByte(bitDepth))
                End If
                If b = True Then
                    pixel_B = PosterizeValue(CByte(pixel_B), CByte(bitDepth))
                End If
                If a = True Then
                    pixel_A = PosterizeValue(CByte(pixel_A), CByte(bitDepth))
                End If

                dest(X, Y, 0) = ToByte(pixel_B)
                dest(X, Y, 1) = ToByte(pixel_G)
                dest(X, Y, 2) = ToByte(pixel_R)
                dest(X, Y, 3) = ToByte(pixel_A)
            Next
            ' Row 0 also matches, so progress is first reported as 0; with a height of 64, row 16
            ' reports 25.
            If Y Mod 16 = 0 Then
                ProgressNotifier.Progress = CInt(CDbl(Y) / srcSize.Height * 100)
                If CancelFilter Then
                    Return False
                End If
            End If
        Next
        Return True

    End Function

    Private Function PosterizeValue(Input As Byte, bitdepth As Byte) As Byte
        Dim level As Integer
        Dim intv As Integer = 8 - CInt(bitdepth)
        ' The divisor is 2^(8 - bitdepth). With bitdepth 1 it is 128, so input 200 gives level 1,
        ' which is raised to 2 because 1 > 0.5, and 256 then clamps to 255. Input 100 gives level
        ' 0 and stays 0.
        Dim divisor As Integer = CInt(Math.Pow(2, intv))
        level = Math.Round(Input \ divisor)
        If level > bitdepth / 2 Then level += 1
        Return ToByte(level * divisor)
    End Function

    ''' <summary>
    ''' Clamps out-of-range results, such as 256 from PosterizeValue, into the byte range instead of
    ''' letting CByte throw.
    ''' </summary>
    Public Function ToByte(ByVal Value As Integer) As Byte
        If Value < 0 Then
            Return 0
        ElseIf Value > 255 Then
            Return 255
        Else
            Return CByte(Value)
        End If
    End Function

    Public Sub New()
        ' The dictionary must exist before SetDefaultParams runs, because that method writes into
        ' it.
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub

End Class
