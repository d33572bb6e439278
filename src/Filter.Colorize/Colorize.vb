Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class Colorize
    Implements INPSFilter, INPSHostedExtension

    Public Property Parameters As Generic.Dictionary(Of String, String) Implements INPSFilter.Parameters

    Public Property DisplayName As String Implements INPSFilter.DisplayName

    Public Property InternalName As String Implements INPSFilter.InternalName

    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier

    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

    ''' <summary>
    ''' Third array index selects the channel, stored in B, G, R, A order.
    ''' </summary>
    Private Const BYTES_PER_PIXEL As Integer = 4
    Private Const CH_B As Integer = 0
    Private Const CH_G As Integer = 1
    Private Const CH_R As Integer = 2
    Private Const CH_A As Integer = 3

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        'Yes, we're type-safe... eventually... just hang on til then.
        Parameters("Intensity") = 128
        Parameters("Monochrome") = True
        Parameters("Color") = "red"
    End Sub

    ''' <summary>
    ''' An attempt to replicate the coloring algorithm used in Curve Dreams (long ago).
    ''' It shades all the color channels by a percentage of their values if each is 0.
    ''' This is rather simple, but still useful.
    ''' Also, desaturate the image by this same amount.
    ''' </summary>
    ''' <param name="source"></param>
    ''' <param name="dest"></param>
    ''' <param name="srcSize">Size of source buffer and clipRect (if not empty)</param>
    ''' <param name="fullSize">The full size of the image being processed (to allow for proper tiling).</param>
    ''' <param name="clipRegion">The region of source and dest to process.  If empty, process entire source.</param>
    ''' <returns>True on success, false on cancel or failure.</returns>
    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        ' Parameters hold strings, so these lines rely on implicit conversion back to numbers,
        ' booleans and colour names.
        Dim intensity As Integer = Parameters("Intensity")
        Dim desaturate As Boolean = Parameters("Monochrome")
        Dim intensityIsAlpha As Boolean = True
        Dim colorizeColor As Color = ExtensionHost.ResolveColor(Parameters("Color"))
        Dim r, g, b, a As Integer

        For y As Integer = 0 To srcSize.Height - 1
            For x As Integer = 0 To srcSize.Width - 1
                r = source(x, y, CH_R)
                g = source(x, y, CH_G)
                b = source(x, y, CH_B)
                a = source(x, y, CH_A)
                If intensityIsAlpha Then
                    If desaturate Then
                        ' Grey is the plain mean of the three channels before tinting, e.g. (30 +
                        ' 60 + 90) \ 3 = 60.
                        r = (r + g + b) \ 3
                        g = r
                        b = r
                    End If
                    ' Weighted blend of tint and pixel: 255 gives pure tint, 0 leaves the pixel.
                    ' With red 255, r 0 and intensity 128: (255*128 + 0*127) \ 255 = 128.
                    r = (colorizeColor.R * intensity + r * (255 - intensity)) \ 255
                    g = (colorizeColor.G * intensity + g * (255 - intensity)) \ 255
                    b = (colorizeColor.B * intensity + b * (255 - intensity)) \ 255
                Else
                    If desaturate Then
                        r = (r + g + b) \ 3
                        g = r
                        b = r
                    End If
                    r = (colorizeColor.R / 255 + (r / 255) * (intensity / 128)) * 255
                    g = (colorizeColor.G / 255 + (g / 255) * (intensity / 128)) * 255
                    b = (colorizeColor.B / 255 + (b / 255) * (intensity / 128)) * 255
                End If
                dest(x, y, CH_B) = If(b < 0, 0, If(b > 255, 255, b))
                dest(x, y, CH_G) = If(g < 0, 0, If(g > 255, 255, g))
                dest(x, y, CH_R) = If(r < 0, 0, If(r > 255, 255, r))
                ' Alpha is passed through unchanged.
                dest(x, y, CH_A) = If(a < 0, 0, If(a > 255, 255, a))
            Next
            ' Progress and cancel are checked only every 16 rows, so up to 15 more rows are
            ' written after a cancel, and dest is left partly filled.
            If y Mod 16 = 0 Then
                ' Division here is floating-point, so row 32 of 64 reports 50.
                ProgressNotifier.Progress = CInt(y / srcSize.Height * 100)
                If CancelFilter Then Return False
            End If
        Next
        Return True
    End Function

    Public Sub New()
        Parameters = New Generic.Dictionary(Of String, String)
        ' Fills every key ApplyFilter reads, since a missing key throws on lookup.
        SetDefaultParams() 'QUESTION: Might it be possible that a real constructor might not call the default constructor automatically?!?!
    End Sub
End Class
