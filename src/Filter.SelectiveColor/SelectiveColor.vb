' Keeps the colours whose hue lies near a chosen hue and turns every other pixel grey. Each BGRA
' source pixel is converted to HSL through mdlFunctions, has its saturation adjusted or zeroed,
' and is converted back into dest with alpha copied unchanged. Settings are held as strings in
' Parameters, which the constructor creates and fills before ApplyFilter reads them.
Imports System.Drawing
Imports Filter.SelectiveColor.mdlFunctions
Imports Zentavia.NPS.ExtensionModel
Public Class SelectiveColor
    Implements INPSFilter
    Implements INPSHostedExtension
    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters

    Public Property DisplayName As String Implements INPSFilter.DisplayName

    Public Property InternalName As String Implements INPSFilter.InternalName

    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier


    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Parameters("HLevel") = 0
        Parameters("SLevel") = 0
        Parameters("Range") = 30
        Parameters("Softness") = 1

    End Sub

    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As System.Drawing.Size, fullSize As System.Drawing.Size, clipRegion As System.Drawing.Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        Dim _HLevel As Integer = Parameters("HLevel")
        Dim _SLevel As Integer = Parameters("SLevel") + 100
        Dim _Range As Integer = Parameters("Range")
        Dim _Softness As Integer = Parameters("Softness")
        Dim HSL As HSLDATA
        Dim Color As Color
        Dim R As Integer, G As Integer, B As Integer, A As Integer
        For Y As Integer = 0 To srcSize.Height - 1
            For X As Integer = 0 To srcSize.Width - 1
                B = source(X, Y, 0)
                G = source(X, Y, 1)
                R = source(X, Y, 2)
                A = source(X, Y, 3)
                HSL = ColorToHSL(System.Drawing.Color.FromArgb(R, G, B))
                ' Hue distance is measured around the circle: hue 350 against HLevel 10 gives 340,
                ' and 360-340=20, so with the default Range of 30 the pixel is in range.
                If Math.Min(Math.Abs(HSL.Hue - _HLevel) Mod 360, 360 - Math.Abs(HSL.Hue - _HLevel) Mod 360) < _Range Then
                    ' Saturation is first lowered by Softness percent of |HLevel-Range| clamped to
                    ' 0..300 (defaults: 1/100*30 = 0.3). It is then scaled by (2*SLevel+100)/100,
                    ' because _SLevel already carries +100: SLevel 0 keeps it, 50 doubles it and
                    ' -50 removes it.
                    HSL.Saturation -= (_Softness / 100 * ToBounds(Math.Abs(_HLevel - _Range), 0, 300))
                    HSL.Saturation = (HSL.Saturation / 255) * (((_SLevel - 100) * 2 + 100) / 100) * 255
                Else
                    ' Zero saturation makes HSLToColor return r=g=b=lightness, so the pixel
                    ' becomes grey.
                    HSL.Saturation = 0
                End If
                Color = mdlFunctions.HSL(HSL.Hue, HSL.Saturation, HSL.Lightness)
                R = Color.R
                G = Color.G
                B = Color.B
                dest(X, Y, 0) = CByte(If(B < 0, 0, If(B > 255, 255, B)))
                dest(X, Y, 1) = CByte(If(G < 0, 0, If(G > 255, 255, G)))
                dest(X, Y, 2) = CByte(If(R < 0, 0, If(R > 255, 255, R)))
                dest(X, Y, 3) = CByte(If(A < 0, 0, If(A > 255, 255, A)))
            Next
            ' Cancellation is checked only every 16 rows, so up to 16 more rows can be written
            ' after CancelFilter is set, and a False return leaves dest partly filled.
            If Y Mod 16 = 0 Then
                ProgressNotifier.Progress = (Y / srcSize.Height) * 100
                If CancelFilter Then
                    Return False

                End If
            End If
        Next
        Return True
    End Function
    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

    Sub New()
        ' The dictionary has to exist before SetDefaultParams assigns into it.
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()

    End Sub
End Class
