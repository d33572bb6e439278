' Darkens an image with a night tint by scaling red down most and green less, while copying blue
' and alpha unchanged. The constructor loads the default Parameters. ApplyFilter parses those
' strings on each run, walks the source row by row into dest, and reports progress and checks for
' cancellation every 16 rows.
Option Strict On

Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel


Public Class NightFilter : Implements INPSFilter, INPSHostedExtension

    Public Property Parameters As New Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As Zentavia.NPS.ExtensionModel.IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter
    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

    Public Sub New()
        SetDefaultParams()
    End Sub

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        ' Values are stored as text and parsed with CType in ApplyFilter, so any replacement must
        ' stay parseable.
        Parameters("Strength") = CStr(64)
        Parameters("Channels.Red") = CStr(True)
        Parameters("Channels.Green") = CStr(True)
        Parameters("Channels.Blue") = CStr(True)
        Parameters("Channels.Alpha") = CStr(False)
    End Sub

    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        Dim si As Integer = CType(Parameters("Strength"), Integer)
        Dim channels(3) As Boolean

        channels(0) = CType(Parameters("Channels.Red"), Boolean)
        channels(1) = CType(Parameters("Channels.Green"), Boolean)
        channels(2) = CType(Parameters("Channels.Blue"), Boolean)
        channels(3) = CType(Parameters("Channels.Alpha"), Boolean)

        Dim rr, gg, bb, aa, desat As Integer

        For y As Integer = 0 To srcSize.Height - 1
            For x As Integer = 0 To srcSize.Width - 1
                ' Channel index 0 is blue, 1 green, 2 red and 3 alpha.
                rr = source(x, y, 2)
                gg = source(x, y, 1)
                bb = source(x, y, 0)
                aa = source(x, y, 3)
                desat = (bb + gg + rr) \ 3
                bb = bb
                ' At the default Strength of 64, green keeps 1 - 64/447 ≈ 0.857 and red keeps 1 -
                ' 64/255 ≈ 0.749, so a value of 200 becomes 171 and 150.
                gg = CInt(gg * (1.0 - si / (511.0 - si)))
                rr = CInt(rr * (1.0 - si / 255.0))
                ' A Strength above 255 makes the red factor negative, and clamping turns the
                ' result into 0 instead of overflowing CByte.
                dest(x, y, 2) = CByte(If(rr < 0, 0, If(rr > 255, 255, rr))) '保留取值范围检查
                dest(x, y, 1) = CByte(If(gg < 0, 0, If(gg > 255, 255, gg)))
                dest(x, y, 0) = CByte(If(bb < 0, 0, If(bb > 255, 255, bb)))
                dest(x, y, 3) = CByte(If(aa < 0, 0, If(aa > 255, 255, aa)))
            Next
            If y Mod 16 = 0 Then
                ' Row 0 reaches this line, so ProgressNotifier must be set first, and cancelling
                ' leaves the later rows of dest unwritten.
                ProgressNotifier.Progress = CInt(CDbl(y) / CDbl(srcSize.Height) * 100.0)
                If CancelFilter Then Return False
            End If
        Next
        Return True
    End Function

End Class
