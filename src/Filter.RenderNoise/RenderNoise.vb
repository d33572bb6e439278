' Fills a destination pixel buffer with generated noise in one of four modes, chosen by the
' "NoiseType" entry in Parameters. The constructor creates and seeds that dictionary, and
' ApplyFilter reads it back. ApplyFilter walks the image row by row, writes B, G, R and A bytes
' for each pixel, and every 16 rows reports progress and checks for cancellation.
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class RenderNoise
    Implements INPSFilter, INPSHostedExtension

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        ' Stores the enum in a string dictionary, and ApplyFilter converts the text back with
        ' CType, so any replacement value must convert to a member.
        Parameters("NoiseType") = NPSFilterNoiseType.RandomRGB
    End Sub

    Enum NPSFilterNoiseType
        RandomRGB
        RandomARGB
        Monochrome
        AlphaOnly
    End Enum

    Public Property DisplayName As String Implements INPSFilter.DisplayName

    Public Property InternalName As String Implements INPSFilter.InternalName

    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier

    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost


    Public Function ApplyFilter(
        source As Byte(,,),
        dest As Byte(,,),
        srcSize As Size,
        fullSize As Size,
        clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        Dim NoiseMethod = CType(Parameters("NoiseType"), NPSFilterNoiseType)

        Dim bCh As Integer
        Dim gCh As Integer
        Dim rCh As Integer
        Dim aCh As Integer

        For y = 0 To srcSize.Height - 1
            For x = 0 To srcSize.Width - 1
                ' Channels 0–3 hold blue, green, red and alpha; the source values survive only
                ' when NoiseMethod matches no case.
                bCh = source(x, y, 0)
                gCh = source(x, y, 1)
                rCh = source(x, y, 2)
                aCh = source(x, y, 3)

                Select Case NoiseMethod
                    Case NPSFilterNoiseType.RandomRGB
                        ' Rnd returns a Single in [0,1), and rounding the scaled value into
                        ' Integer gives 0–255; for example, 0.999 × 255 = 254.7 becomes 255.
                        bCh = (Rnd() * 255)
                        gCh = (Rnd() * 255)
                        rCh = (Rnd() * 255)
                        aCh = 255
                    Case NPSFilterNoiseType.RandomARGB
                        bCh = (Rnd() * 255)
                        gCh = (Rnd() * 255)
                        rCh = (Rnd() * 255)
                        aCh = (Rnd() * 255)
                    Case NPSFilterNoiseType.Monochrome
                        bCh = (Rnd() * 255)
                        ' Copying one sample into all three colour channels gives grey.
                        gCh = bCh
                        rCh = bCh
                        aCh = 255
                    Case NPSFilterNoiseType.AlphaOnly
                        bCh = 128
                        gCh = 128
                        rCh = 128
                        aCh = (Rnd() * 255)
                End Select

                dest(x, y, 0) = If(bCh < 0, 0, If(bCh > 255, 255, bCh))
                dest(x, y, 1) = If(gCh < 0, 0, If(gCh > 255, 255, gCh))
                dest(x, y, 2) = If(rCh < 0, 0, If(rCh > 255, 255, rCh))
                dest(x, y, 3) = If(aCh < 0, 0, If(aCh > 255, 255, aCh))

            Next
            ' Runs on rows 0, 16, 32 and so on. With a height of 100, row 16 reports 16, and this
            ' loop never reports 100. Cancelling returns False, leaving earlier rows already
            ' written.
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = (y / srcSize.Height) * 100
                If CancelFilter = True Then Return False
            End If

        Next

        Return True
    End Function

    Public Sub New()
        ' Must come before SetDefaultParams, whose indexer assignment needs an existing
        ' dictionary.
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub
End Class
