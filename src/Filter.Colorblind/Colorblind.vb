' Simulates colour-vision deficiencies on a pixel buffer. ApplyFilter reads each pixel's B, G, R
' and A bytes, mixes the colour channels with a fixed weight set chosen by the ColorblindType
' stored in Parameters, clamps the results into dest, and copies alpha unchanged. The constructor
' creates Parameters and stores a default type, so ApplyFilter can read the entry at once.
' ProgressNotifier must be set before filtering, and CancelFilter is polled during the pixel loop.
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class Colorblind
    Implements INPSFilter

    Public Enum ColorblindType
        Protanopia
        Deuteranopia
        Tritanopia
        Protanomaly
        Deuteranomaly
        Tritanomaly
        Achromatopsia
        Achromatomaly
    End Enum

    ''' <summary>
    ''' Offsets into the third array dimension: each pixel holds blue, green, red and alpha bytes in
    ''' that order.
    ''' </summary>
    Private Const BYTES_PER_PIXEL As Integer = 4
    Private Const CH_B As Integer = 0
    Private Const CH_G As Integer = 1
    Private Const CH_R As Integer = 2
    Private Const CH_A As Integer = 3

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    'Algorithm based on an existing colorblind simulator,
    'ported to VB.NET with extensions and additional algorithms.

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        ' Assigning the enum to a String entry stores its numeric text, so the entry holds digits
        ' rather than the member name.
        Parameters("ColorblindType") = ColorblindType.Protanopia
    End Sub

    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        ' The conversion goes through the enum's underlying integer, so the "ColorblindType" entry
        ' must hold a number.
        Dim selectedType As ColorblindType = CType(Parameters("ColorblindType"), ColorblindType)
        Dim temp_b As Integer, temp_g As Integer, temp_r As Integer
        Dim b As Integer, g As Integer, r As Integer, a As Integer
        ' Covers the whole srcSize area, indexed as (x, y, channel).
        For y As Integer = 0 To srcSize.Height - 1
            For x As Integer = 0 To srcSize.Width - 1
                b = source(x, y, CH_B)
                g = source(x, y, CH_G)
                r = source(x, y, CH_R)
                a = source(x, y, CH_A)

                Select Case selectedType
                    Case ColorblindType.Protanopia
                        ' For pure red (r=255, g=0, b=0): red becomes round(144.5085)=145, green
                        ' round(142.37)=142, blue 0.
                        temp_r = Math.Round(0.5667 * r + 0.4333 * g + 0 * b)
                        temp_g = Math.Round(0.55833 * r + 0.44167 * g + 0 * b)
                        temp_b = Math.Round(0 * r + 0.125 * g + 0.875 * b)
                    Case ColorblindType.Deuteranopia
                        temp_r = Math.Round(0.625 * r + 0.375 * g + 0 * b)
                        temp_g = Math.Round(0.7 * r + 0.3 * g + 0 * b)
                        temp_b = Math.Round(0 * r + 0.3 * g + 0.7 * b)
                    Case ColorblindType.Tritanopia
                        temp_r = Math.Round(0.95 * r + 0.05 * g + 0 * b)
                        temp_g = Math.Round(0 * r + 0.43333 * g + 0.56667 * b)
                        temp_b = Math.Round(0 * r + 0.475 * g + 0.525 * b)
                    Case ColorblindType.Protanomaly
                        temp_r = Math.Round(0.81667 * r + 0.18333 * g + 0 * b)
                        temp_g = Math.Round(0.33333 * r + 0.66667 * g + 0 * b)
                        temp_b = Math.Round(0 * r + 0.125 * g + 0.875 * b)
                    Case ColorblindType.Deuteranomaly
                        temp_r = Math.Round(0.8 * r + 0.2 * g)
                        temp_g = Math.Round(0.25833 * r + 0.74167 * g)
                        temp_b = Math.Round(0.14167 * g + 0.85833 * b)
                    Case ColorblindType.Tritanomaly
                        temp_r = Math.Round(0.96667 * r + 0.03333 * g)
                        temp_g = Math.Round(0.73333 * g + 0.26667 * b)
                        temp_b = Math.Round(0.18333 * g + 0.81667 * b)
                    Case ColorblindType.Achromatopsia
                        ' All three channels get the same luma sum, so every pixel comes out grey.
                        temp_r = Math.Round(0.299 * r + 0.587 * g + 0.114 * b)
                        temp_g = Math.Round(0.299 * r + 0.587 * g + 0.114 * b)
                        temp_b = Math.Round(0.299 * r + 0.587 * g + 0.114 * b)
                    Case ColorblindType.Achromatomaly
                        temp_r = Math.Round(0.618 * r + 0.32 * g + 0.062 * b)
                        temp_g = Math.Round(0.163 * r + 0.775 * g + 0.062 * b)
                        temp_b = Math.Round(0.163 * r + 0.32 * g + 0.516 * b)
                End Select

                ' Every weight row is non-negative and sums to about 1, so results stay within
                ' 0..255. The clamp only guards the byte range.
                dest(x, y, CH_B) = If(temp_b < 0, 0, If(temp_b > &HFF, &HFF, temp_b))
                dest(x, y, CH_G) = If(temp_g < 0, 0, If(temp_g > &HFF, &HFF, temp_g))
                dest(x, y, CH_R) = If(temp_r < 0, 0, If(temp_r > &HFF, &HFF, temp_r))
                dest(x, y, CH_A) = source(x, y, CH_A)
            Next
            ' Reports only on every 16th row. With a height of 100, row 48 reports 48, and 100 is
            ' never sent from inside the loop.
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = CInt(y / srcSize.Height * 100)
                ' Returning False leaves dest only partly written, up to the current row.
                If CancelFilter Then Return False
            End If
        Next
        Return True
    End Function

    Public Sub New()
        ' The dictionary must exist before SetDefaultParams writes through its indexer.
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub

End Class
