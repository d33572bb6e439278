Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel
Imports Zentavia.NPS.ExtensionModel.Data
''' <summary>
''' Applies a power-curve gamma correction to each selected channel of a four-byte-per-pixel image,
''' copying unselected channels unchanged.
''' </summary>
Public Class Gamma
    Implements INPSFilter
    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter
    ''' <summary>
    ''' The third array index picks the channel in B, G, R, A order, matching the CH_ constants
    ''' below.
    ''' </summary>
    Const BYTES_PER_PIXEL = 4
    Const CH_B = 0
    Const CH_G = 1
    Const CH_R = 2
    Const CH_A = 3

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        ' Values are stored as strings and converted back when ApplyFilter reads them, so a
        ' non-numeric Gamma fails there.
        Parameters("Gamma") = 220
        Parameters("Channels.Red") = True
        Parameters("Channels.Green") = True
        Parameters("Channels.Blue") = True
        Parameters("Channels.Alpha") = False
    End Sub

    Public Function ApplyFilter(ByVal source(,,) As Byte, ByVal dest(,,) As Byte, ByVal srcSize As Size, ByVal fullSize As Size, ByVal clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        Dim GammaLevel As Integer = Parameters("Gamma")
        Dim RedChannel As Boolean = Parameters("Channels.Red")
        Dim GreenChannel As Boolean = Parameters("Channels.Green")
        Dim BlueChannel As Boolean = Parameters("Channels.Blue")
        Dim AlphaChannel As Boolean = Parameters("Channels.Alpha")

        Dim b, g, r, a As Integer

        ' Only the srcSize area is walked, with x as the first array index and y as the second.
        For y = 0 To srcSize.Height - 1
            For x = 0 To srcSize.Width - 1
                b = source(x, y, CH_B)
                g = source(x, y, CH_G)
                r = source(x, y, CH_R)
                a = source(x, y, CH_A)

                ' apply filter
                If BlueChannel Then b = (((b / 255.0) ^ (220 / GammaLevel)) * 255.0)
                If GreenChannel Then g = (((g / 255.0) ^ (220 / GammaLevel)) * 255.0)
                If RedChannel Then r = (((r / 255.0) ^ (220 / GammaLevel)) * 255.0)
                If AlphaChannel Then a = (((a / 255.0) ^ (220 / GammaLevel)) * 255.0)

                ' Clamping to 0..255 keeps each result within byte range before it is written to
                ' dest.
                dest(x, y, CH_B) = If(b < 0, 0, If(b > 255, 255, b))
                dest(x, y, CH_G) = If(g < 0, 0, If(g > 255, 255, g))
                dest(x, y, CH_R) = If(r < 0, 0, If(r > 255, 255, r))
                dest(x, y, CH_A) = If(a < 0, 0, If(a > 255, 255, a))
            Next
            ' Progress and cancellation are checked only every 16th row. A cancelled run returns
            ' False with the rows already written left filtered in dest.
            If y Mod 16 = 0 Then
                ' Progress is the fraction of rows started, so with a height of 100 the update at
                ' y = 96 reports 96.
                ProgressNotifier.Progress = (y / srcSize.Height) * 100
                If CancelFilter Then Return False
            End If
        Next

        ' True is returned only after every row has been written without cancellation.
        Return True
    End Function

    Public Sub New()
        ' The dictionary must exist before SetDefaultParams writes into it.
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub
End Class
