' Randomly flips bits in selected colour channels of an image, writing each pixel from source to
' dest. ApplyFilter reads the channel switches and settings from Parameters, then passes each
' enabled channel byte through FlipBits. The constructor creates Parameters before
' SetDefaultParams fills it, since the defaults are written through the dictionary's indexer.
Imports Zentavia.NPS.ExtensionModel

Public Class RandomBitFlip
    Implements INPSFilter
    Implements INPSHostedExtension

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters

    ''' <summary>
    ''' Numbers and booleans are stored as their string forms, such as "50" and "True". ApplyFilter
    ''' converts them back when it reads them.
    ''' </summary>
    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Parameters("FlipProbability") = 50
        Parameters("MaxBits") = 4
        Parameters("Channels.Red") = True
        Parameters("Channels.Green") = True
        Parameters("Channels.Blue") = True
        Parameters("Channels.Alpha") = False
    End Sub
    Public Property DisplayName As String Implements INPSFilter.DisplayName

    Public Property InternalName As String Implements INPSFilter.InternalName

    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier

    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

    ''' <summary>
    ''' One shared generator picks which bits flip. Rnd in FlipBits separately decides whether a
    ''' byte is touched at all.
    ''' </summary>
    Private rand As New Random()

    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter

        Dim probability As Integer = Parameters("FlipProbability")
        Dim maxbits As Integer = Parameters("MaxBits")

        Dim doR As Boolean = Parameters("Channels.Red")
        Dim doG As Boolean = Parameters("Channels.Green")
        Dim doB As Boolean = Parameters("Channels.Blue")
        Dim doA As Boolean = Parameters("Channels.Alpha")

        Dim vB, vG, vR, vA As Integer

        For y As Integer = 0 To srcSize.Height - 1
            For x As Integer = 0 To srcSize.Width - 1

                ' The third index holds the channels in blue, green, red, alpha order.
                vB = source(x, y, 0)
                vG = source(x, y, 1)
                vR = source(x, y, 2)
                vA = source(x, y, 3)

                If doB Then vB = FlipBits(vB, probability, maxbits)
                If doG Then vG = FlipBits(vG, probability, maxbits)
                If doR Then vR = FlipBits(vR, probability, maxbits)
                If doA Then vA = FlipBits(vA, probability, maxbits)

                dest(x, y, 0) = If(vB < 0, 0, If(vB > 255, 255, vB))
                dest(x, y, 1) = If(vG < 0, 0, If(vG > 255, 255, vG))
                dest(x, y, 2) = If(vR < 0, 0, If(vR > 255, 255, vR))
                dest(x, y, 3) = If(vA < 0, 0, If(vA > 255, 255, vA))

            Next

            ' Progress and cancellation are checked only on rows 0, 16, 32 and so on. With height
            ' 100, row 48 reports 48. A cancel returns False with dest only partly written.
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = y / srcSize.Height * 100
                If CancelFilter Then Return False
            End If
        Next

        Return True
    End Function


    Private Function FlipBits(val As Byte, probability As Integer, maxbits As Integer) As Byte

        ' Rnd is in [0, 1), so a probability of 100 always goes on, and 50 goes on about half the
        ' time.
        If Rnd() * 100 > probability Then Return val
        Dim mask As Byte = 0
        Dim c As Integer = 0

        For i As Integer = 0 To 7
            ' Each bit gets a coin flip, lowest first. With maxbits 4 and heads on bits 0, 2, 3, 5
            ' and 6, the mask is 1+4+8+32 = 45, so 200 Xor 45 gives 229.
            If rand.Next(0, 2) > 0 Then

                c += 1
                ' The count is checked before the bit is set, so at most maxbits bits flip,
                ' and a maxbits of 0 or less flips none.
                If c > maxbits Then Exit For
                mask = mask Or CInt(2 ^ i)

            End If
        Next

        Return val Xor mask

    End Function

    Public Sub New()
        Parameters = New Dictionary(Of String, String)()
        SetDefaultParams()
    End Sub

End Class
