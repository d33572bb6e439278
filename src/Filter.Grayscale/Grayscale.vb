' Converts an image held as a byte array indexed (X, Y, channel) to gray. For each pixel it
' computes one intensity with the formula chosen in Parameters, writes it into channels 0 to 2 of
' dest and copies channel 3 unchanged. The constructor creates Parameters and fills it through
' SetDefaultParams, so ApplyFilter can always read "GrayscaleType". Rows are processed top to
' bottom, with progress reports and cancellation checks between them.
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class Grayscale
    Implements INPSFilter
    Implements INPSHostedExtension

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter
    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        ' The enum is stored as its numeric text (StandardAverage becomes "0"), which ApplyFilter
        ' reads back with CInt.
        Parameters("GrayscaleType") = GrayscaleFormula.StandardAverage
    End Sub

    Public Function ApplyFilter(ByVal source(,,) As Byte, ByVal dest(,,) As Byte, ByVal srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        Dim gray As Integer

        Dim B As Integer
        Dim G As Integer
        Dim R As Integer
        Dim A As Integer

        ' A number matching no case leaves gray at the previous pixel's value, which is 0 for the
        ' first pixel.
        Dim method As GrayscaleFormula = CInt(Parameters("GrayscaleType"))

        ' Only the srcSize area is visited, with the array's first index as X and the second as Y.
        For Y As Integer = 0 To srcSize.Height - 1

            For X As Integer = 0 To srcSize.Width - 1

                B = source(X, Y, 0)
                G = source(X, Y, 1)
                R = source(X, Y, 2)
                A = source(X, Y, 3)

                Select Case method
                    Case GrayscaleFormula.StandardAverage
                        gray = (B + G + R) \ 3
                    Case GrayscaleFormula.RedOnly
                        gray = R
                    Case GrayscaleFormula.GreenOnly
                        gray = G
                    Case GrayscaleFormula.BlueOnly
                        gray = B
                    Case GrayscaleFormula.WeightedAverage
                        ' This uses floating division rounded on assignment. For example, pure red
                        ' R=255 gives 765/9 = 85.
                        gray = (3 * R + 4 * B + 2 * G) / 9
                    Case GrayscaleFormula.HalfPerChannel
                        ' The weights sum to 1.5, so white (255,255,255) gives 382.5. The clamp
                        ' below cuts that to 255.
                        gray = 0.5 * R + 0.5 * G + 0.5 * B
                    Case GrayscaleFormula.NTSC
                        gray = 0.299 * R + 0.587 * G + 0.114 * B
                    Case GrayscaleFormula.CCIRRec709
                        gray = 0.2125 * R + 0.7154 * G + 0.0721 * B
                    Case GrayscaleFormula.ColorCorrected
                        gray = 0.3 * R + 0.59 * G + 0.11 * B
                    Case GrayscaleFormula.LuminanceVector
                        gray = 0.3086 * R + 0.6094 * G + 0.082 * B
                    Case GrayscaleFormula.Desaturation
                        ' This is the midpoint of the brightest and darkest channel. For example,
                        ' R=200, G=50, B=100 gives (200+50)/2 = 125.
                        gray = (Max(R, G, B) + Min(R, G, B)) / 2
                    Case GrayscaleFormula.MaxDecomposition
                        gray = Max(R, G, B)
                    Case GrayscaleFormula.MinDecomposition
                        gray = Min(R, G, B)
                End Select

                ' This clamp is needed because some formulas can exceed the byte range before gray
                ' is written to the Byte array.
                If gray > 255 Then gray = 255
                If gray < 0 Then gray = 0

                R = gray : G = gray : B = gray

                dest(X, Y, 0) = If(B < 0, 0, If(B > 255, 255, B))
                dest(X, Y, 1) = If(G < 0, 0, If(G > 255, 255, G))
                dest(X, Y, 2) = If(R < 0, 0, If(R > 255, 255, R))
                dest(X, Y, 3) = If(A < 0, 0, If(A > 255, 255, A))

            Next
            ' Progress is reported and cancellation checked on rows 0, 16, 32 and so on. With
            ' Height 100, the last report is 96.
            If Y Mod 16 = 0 Then
                ProgressNotifier.Progress = CInt(CDbl(Y) / CDbl(srcSize.Height) * 100.0)
                If CancelFilter Then Return False
            End If
        Next

        Return True
    End Function

    Private Function Max(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer) As Integer
        Return Math.Max(r, Math.Max(g, b))
    End Function

    Private Function Min(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer) As Integer
        Return Math.Min(r, Math.Min(g, b))
    End Function

    Public Sub New()
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub

    Public Enum GrayscaleFormula
        StandardAverage = 0
        WeightedAverage = 1
        RedOnly = 2
        GreenOnly = 3
        BlueOnly = 4
        HalfPerChannel = 5
        NTSC = 6
        CCIRRec709 = 7
        ColorCorrected = 8
        LuminanceVector = 9
        Desaturation = 10
        MaxDecomposition = 11
        MinDecomposition = 12
    End Enum

End Class
