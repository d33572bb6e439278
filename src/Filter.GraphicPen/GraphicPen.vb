' Turns an image into a noisy black-and-white pen rendering. Each pixel's color is blended toward
' a random level, averaged to gray, and each enabled channel is set to 0 or 255 by a threshold at
' 127. Settings are stored as strings in Parameters, filled by the constructor and parsed at the
' start of ApplyFilter. During the row loop the host sees progress and can request cancellation
' through the shared properties.
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class GraphicPen
    Implements INPSFilter, INPSHostedExtension
    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean Implements INPSFilter.CancelFilter
    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost


    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Parameters("Jitter") = CStr(30)
        Parameters("Channels.Red") = CStr(True)
        Parameters("Channels.Green") = CStr(True)
        Parameters("Channels.Blue") = CStr(True)
        Parameters("Channels.Alpha") = CStr(False)
    End Sub

    Public Function ApplyFilter(source As Byte(,,), dest As Byte(,,), srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        'Changes vars to params
        Dim colorWeight As Integer = CInt(255 - CDbl(Parameters("Jitter")))
        Dim RedChan As Boolean = CBool(Parameters("Channels.Red"))
        Dim GreenChan As Boolean = CBool(Parameters("Channels.Green"))
        Dim BlueChan As Boolean = CBool(Parameters("Channels.Blue"))
        Dim AlphaChan As Boolean = CBool(Parameters("Channels.Alpha"))


        'declare variables
        Dim gray As Integer

        Dim b As Integer
        Dim g As Integer
        Dim r As Integer
        Dim a As Integer
        For y As Integer = 0 To srcSize.Height - 1

            For x As Integer = 0 To srcSize.Width - 1
                b = source(x, y, 0)
                g = source(x, y, 1)
                r = source(x, y, 2)
                a = source(x, y, 3)
                Dim grained As Integer = CInt(Rnd() * 255)

                ' For example, with weight 225, r=200 and grained=100 give (45000+3000)\255 = 188.
                r = ((r * colorWeight) + (grained * (255 - colorWeight))) \ 255
                g = ((g * colorWeight) + (grained * (255 - colorWeight))) \ 255
                b = ((b * colorWeight) + (grained * (255 - colorWeight))) \ 255

                gray = (r + g + b) \ 3

                ' Disabled channels keep their blended value, and alpha keeps its source value
                ' unless it is enabled.
                If RedChan Then r = CInt(IIf(gray > 127, 255, 0))
                If GreenChan Then g = CInt(IIf(gray > 127, 255, 0))
                If BlueChan Then b = CInt(IIf(gray > 127, 255, 0))
                If AlphaChan Then a = CInt(IIf(gray > 127, 255, 0))

                ' Clamping matters when Jitter is outside 0..255, because that pushes the blend
                ' weights out of range.
                dest(x, y, 0) = CByte(If(b < 0, 0, If(b > 255, 255, b)))
                dest(x, y, 1) = CByte(If(g < 0, 0, If(g > 255, 255, g)))
                dest(x, y, 2) = CByte(If(r < 0, 0, If(r > 255, 255, r)))
                dest(x, y, 3) = CByte(If(a < 0, 0, If(a > 255, 255, a)))
            Next
            ' Progress and cancellation are checked only on every 16th row, so a cancel can take
            ' up to 16 rows to act and leaves dest partly written.
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = CInt((y / srcSize.Height) * 100)
                If CancelFilter Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    Public Sub New()

        CancelFilter = False
        ' The dictionary has to exist before SetDefaultParams writes into it.
        Parameters = New Dictionary(Of String, String)()
        SetDefaultParams()
    End Sub
End Class
