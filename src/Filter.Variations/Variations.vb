' Shifts each colour channel by ten times its integer setting, clamping to 0–255 and copying
' alpha. The constructor creates Parameters with zero settings; ApplyFilter parses them and fills
' dest row by row, reporting progress and checking CancelFilter every sixteenth row.
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class Variations
    Implements INPSFilter, INPSHostedExtension

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Parameters("Red") = CStr(0)
        Parameters("Green") = CStr(0)
        Parameters("Blue") = CStr(0)
    End Sub

    Public Function ApplyFilter(source As Byte(,,), dest As Byte(,,), srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        ' CInt parses the stored strings; each unit shifts a channel by 10.
        Dim vR As Integer = CInt(Parameters("Red"))
        Dim vG As Integer = CInt(Parameters("Green"))
        Dim vB As Integer = CInt(Parameters("Blue"))
        Dim b, g, r, a As Integer
        For y As Integer = 0 To srcSize.Height - 1
            For x As Integer = 0 To srcSize.Width - 1
                ' Index 0 is blue, 1 green, 2 red, 3 alpha.
                b = source(x, y, 0)
                g = source(x, y, 1)
                r = source(x, y, 2)
                a = source(x, y, 3)
                r = r + (vR * 10)
                g = g + (vG * 10)
                b = b + (vB * 10)
                ' Example: Blue 3 turns 250 into 280, stored as 255; Blue -5 turns 30 into -20,
                ' stored as 0.
                dest(x, y, 0) = CByte(If(b < 0, 0, If(b > 255, 255, b)))
                dest(x, y, 1) = CByte(If(g < 0, 0, If(g > 255, 255, g)))
                dest(x, y, 2) = CByte(If(r < 0, 0, If(r > 255, 255, r)))
                dest(x, y, 3) = CByte(If(a < 0, 0, If(a > 255, 255, a)))
            Next
            ' Runs on rows 0, 16, 32…; with height 100, row 32 reports 32, and cancelling returns
            ' False with earlier rows already written.
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = CInt((CDbl(y) / CDbl(srcSize.Height)) * 100)
                If CancelFilter Then Return False
            End If
        Next
        Return True
    End Function

    Public Property DisplayName As String Implements INPSFilter.DisplayName

    Public Property InternalName As String Implements INPSFilter.InternalName

    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier

    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

    Public Sub New()
        ' Parameters must exist before SetDefaultParams indexes into it.
        Parameters = New Dictionary(Of String, String)()
        SetDefaultParams()
    End Sub
End Class
