' Keeps pixels whose color is near a chosen key color and turns the rest opaque black, reading one
' BGRA byte array and writing another. The constructor fills Parameters with defaults, and
' ApplyFilter reads them back and resolves the color name through ExtensionHost. It scores each
' pixel with ColorDistance and reports progress through ProgressNotifier, so both must be set
' before ApplyFilter runs.
Imports Zentavia.NPS.ExtensionModel
Imports System.Drawing

Public Class ColorExtraction
    Implements INPSFilter, INPSHostedExtension

    ''' <summary>
    ''' These are the indices into the third array dimension, so the channel order in memory is B,
    ''' G, R, A.
    ''' </summary>
    Private Const BYTES_PER_PIXEL As Integer = 4, CH_B = 0, CH_G = 1, CH_R = 2, CH_A = 3


    Public Property Parameters As Dictionary(Of String, String) = New Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter
    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost


    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        ' The values are stored as strings, and ApplyFilter converts them back with CType, so a
        ' replaced Tolerance must still parse as an integer.
        Parameters("Tolerance") = 128
        Parameters("Color") = "red"
        Parameters("ReplaceMatched") = True
        Parameters("TestAlpha") = False
        Parameters("InverseMode") = False
    End Sub

    Public Function ApplyFilter(source As Byte(,,), dest As Byte(,,), srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        Dim Tolerance As Integer = CType(Parameters("Tolerance"), Integer)
        Dim KeyColor As Color = ExtensionHost.ResolveColor(Parameters("Color"))
        Dim ReplaceMatched As Boolean = CType(Parameters("ReplaceMatched"), Boolean)
        Dim CheckAlpha As Boolean = CType(Parameters("TestAlpha"), Boolean)
        Dim InverseMode As Boolean = CType(Parameters("InverseMode"), Boolean)

        ' All flags are True here, so both branches below write every channel.
        Dim effectR As Boolean = True, effectG As Boolean = True, effectB As Boolean = True, effectA As Boolean = True


        Dim r As Integer, g As Integer, b As Integer, a As Integer


        For y = 0 To srcSize.Height - 1

            For x = 0 To srcSize.Width - 1

                b = source(x, y, CH_B)
                g = source(x, y, CH_G)
                r = source(x, y, CH_R)
                a = source(x, y, CH_A)


                ' The comparison is evaluated before Xor. With Tolerance 128, a distance of 100
                ' matches, but with InverseMode on the same pixel is treated as unmatched and goes
                ' black.
                If ColorDistance(Color.FromArgb(a, r, g, b), KeyColor, CheckAlpha) <= Tolerance Xor InverseMode Then
                    If ReplaceMatched Then
                        If effectB Then b = KeyColor.B
                        If effectG Then g = KeyColor.G
                        If effectR Then r = KeyColor.R
                        If effectA Then a = KeyColor.A
                    Else
                        ' do nothing
                    End If
                Else
                    If effectB Then b = 0
                    If effectG Then g = 0
                    If effectR Then r = 0
                    ' An alpha of 255 makes unmatched pixels opaque rather than transparent.
                    If effectA Then a = 255
                End If

                ' Each value is clamped to 0..255 before it is stored as a byte.
                dest(x, y, CH_B) = If(b < 0, 0, If(b > 255, 255, b))
                dest(x, y, CH_G) = If(g < 0, 0, If(g > 255, 255, g))
                dest(x, y, CH_R) = If(r < 0, 0, If(r > 255, 255, r))
                dest(x, y, CH_A) = If(a < 0, 0, If(a > 255, 255, a))

            Next
            ' Progress and cancellation are checked only on every 16th row. With Height 100, row
            ' 96 reports 96 percent, and on cancel dest is left partly written.
            If (y Mod 16) = 0 Then
                ProgressNotifier.Progress = y / srcSize.Height * 100.0
                If CancelFilter Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    Public Function ColorDistance(col1 As Color, col2 As Color, Optional CheckAlpha As Boolean = False) As Integer
        If CheckAlpha Then
            ' The mean is a Double that converts to Integer by rounding, so channel differences of
            ' 10, 20 and 30 give 20, and the result stays within 0..255.
            Return (Math.Abs(CInt(col1.R) - col2.R) + Math.Abs(CInt(col1.G) - col2.G) + Math.Abs(CInt(col1.B) - col2.B) + Math.Abs(CInt(col1.A) - col2.A)) / 4.0
        Else
            Return (Math.Abs(CInt(col1.R) - col2.R) + Math.Abs(CInt(col1.G) - col2.G) + Math.Abs(CInt(col1.B) - col2.B)) / 3.0
        End If
    End Function
    ''' <summary>
    ''' Loading the defaults here ensures that every key ApplyFilter reads is present.
    ''' </summary>
    Public Sub New()
        SetDefaultParams()
    End Sub
End Class
