' Draws a grid of lines over a BGRA image held in arrays indexed by x, y and channel. The host
' fills the string-valued Parameters, either itself or through SetDefaultParams, and sets
' ExtensionHost before calling ApplyFilter. ApplyFilter then reads every setting back, marks each
' pixel as on or off a line, and combines the line colour with the pixels that are marked.
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class RenderGridlines
    Implements INPSFilter
    Implements INPSHostedExtension

    ''' <summary>
    ''' Members take the values 0 to 4 in this order. ApplyFilter turns the stored "ColorMode" text
    ''' into an integer and then into this enum.
    ''' </summary>
    Enum NPSColorBlendMode01
        Blend
        Overwrite
        [AND]
        [OR]
        [XOR]
    End Enum

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters
    ''' <summary>
    ''' Parameters must already exist, which the constructor ensures. Each indexer assignment adds
    ''' or replaces its key.
    ''' </summary>
    Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Parameters("Horizontal") = True
        Parameters("Vertical") = True
        Parameters("NESW") = False
        Parameters("NWSE") = False
        Parameters("XSpacing") = 2
        Parameters("YSpacing") = 2
        Parameters("LockSliders") = True
        Parameters("LineThickness") = 1
        Parameters("Offset") = False
        Parameters("ColorMode") = NPSColorBlendMode01.Blend
        Parameters("Invert") = False
        Parameters("ExcludeIntersections") = False
        ' Uses the host's foreground colour when a host is attached and falls back to "Black"
        ' otherwise.
        If ExtensionHost IsNot Nothing Then
            Parameters("Color") = ExtensionHost.ColorToString(ExtensionHost.PaintForegroundColor)
        Else
            Parameters("Color") = "Black"
        End If
    End Sub

    Public Function ApplyFilter(
    source As Byte(,,),
    dest As Byte(,,),
    srcSize As Size,
    fullSize As Size,
    clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter

        Dim drawHorizontal As Boolean = CBool(Parameters("Horizontal"))
        Dim drawVertical As Boolean = CBool(Parameters("Vertical"))
        Dim drawNESW As Boolean = CBool(Parameters("NESW"))
        Dim drawNWSE As Boolean = CBool(Parameters("NWSE"))
        Dim spacingX As Integer = CInt(Parameters("XSpacing"))
        Dim spacingY As Integer = CInt(Parameters("YSpacing"))
        Dim thickness As Integer = CInt(Parameters("LineThickness"))
        ' Offset is either 0 or one line thickness, and it shifts both grids by that amount.
        Dim offsetValue As Integer = CInt(IIf(Parameters("Offset"), 1, 0) * thickness)
        Dim colorMode As NPSColorBlendMode01 = CInt(Parameters("ColorMode"))
        Dim invert As Boolean = CBool(Parameters("Invert"))
        Dim excludeIntersections As Boolean = CBool(Parameters("ExcludeIntersections"))
        ' ExtensionHost is used here without a check, so it must be set before ApplyFilter runs.
        Dim lineColor As Color = ExtensionHost.ResolveColor(Parameters("Color"))

        Dim b, g, r, a As Integer
        Dim shade As Boolean

        For y = 0 To srcSize.Height - 1
            For x = 0 To srcSize.Width - 1
                b = source(x, y, 0)
                g = source(x, y, 1)
                r = source(x, y, 2)
                a = source(x, y, 3)

                shade = False
                ' A line repeats every spacing plus thickness pixels. For example, with XSpacing 2
                ' and thickness 1 the period is 3, so columns 0, 3, 6 are shaded, or 2, 5, 8 when
                ' Offset is on.
                If drawVertical And (x + offsetValue) Mod (spacingX + thickness) < thickness Then shade = True
                If drawHorizontal And (y + offsetValue) Mod (spacingY + thickness) < thickness Then shade = True
                ' Clearing the crossings happens before inversion, so with both options on only
                ' the crossings and the empty cells are painted.
                If excludeIntersections And drawVertical And (x + offsetValue) Mod (spacingX + thickness) < thickness And drawHorizontal And (y + offsetValue) Mod (spacingY + thickness) < thickness Then shade = False
                If invert Then shade = Not shade

                If shade Then
                    Select Case colorMode
                        Case NPSColorBlendMode01.Blend
                            ' This is alpha compositing on a 0 to 1 scale, rounded back to an
                            ' integer. For example, line B 255 at A 128 over b 0 gives about 0.502
                            ' × 255, which is 128. Alpha keeps its source value.
                            b = (lineColor.B / 255 * (lineColor.A / 255) + b / 255 * (1 - lineColor.A / 255)) * 255
                            g = (lineColor.G / 255 * (lineColor.A / 255) + g / 255 * (1 - lineColor.A / 255)) * 255
                            r = (lineColor.R / 255 * (lineColor.A / 255) + r / 255 * (1 - lineColor.A / 255)) * 255
                        Case NPSColorBlendMode01.Overwrite
                            b = lineColor.B
                            g = lineColor.G
                            r = lineColor.R
                            ' Only Overwrite replaces alpha. The bitwise modes change colour
                            ' channels alone.
                            a = lineColor.A
                        Case NPSColorBlendMode01.AND
                            b = lineColor.B And b
                            g = lineColor.G And g
                            r = lineColor.R And r
                        Case NPSColorBlendMode01.OR
                            b = lineColor.B Or b
                            g = lineColor.G Or g
                            r = lineColor.R Or r
                        Case NPSColorBlendMode01.XOR
                            b = lineColor.B Xor b
                            g = lineColor.G Xor g
                            r = lineColor.R Xor r
                    End Select
                End If

                ' Each channel is clamped into the byte range before it is stored.
                dest(x, y, 0) = If(b < 0, 0, (If(b > 255, 255, b)))
                dest(x, y, 1) = If(g < 0, 0, (If(g > 255, 255, g)))
                dest(x, y, 2) = If(r < 0, 0, (If(r > 255, 255, r)))
                dest(x, y, 3) = If(a < 0, 0, (If(a > 255, 255, a)))
            Next

            ' Progress and cancellation are checked every 16 rows, starting at row 0. On cancel,
            ' dest keeps only the rows finished so far.
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = y / srcSize.Height * 100
                If CancelFilter Then Return False
            End If
        Next

        Return True
    End Function

    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    ''' <summary>
    ''' Polled by ApplyFilter, and a True value stops the filter early.
    ''' </summary>
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter
    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

    Sub New()
        Parameters = New Dictionary(Of String, String)
    End Sub
End Class
