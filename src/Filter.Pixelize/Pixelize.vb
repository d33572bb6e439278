' Pixelizes a four-channel image held as a byte array indexed by x, y and channel. Each
' Radius-by-Radius block is replaced with one colour, and a grid line can be drawn along each
' block's last row and column. ApplyFilter reads its settings from the string-valued Parameters
' dictionary, which the constructor fills through SetDefaultParams, so a caller can overwrite
' entries between construction and the call. The output starts as a full copy of the source. Each
' block's colour is then chosen by the source mode, written only to enabled channels, and
' overpainted by the grid, with progress reported and CancelFilter checked every 16 block rows.
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class Pixelize
    Implements INPSFilter
    Implements INPSHostedExtension


    ''' <summary>
    ''' Selects which source pixels decide a block's colour: one fixed pixel, one random pixel, the
    ''' average of the four corners, or the average of every pixel in the block.
    ''' </summary>
    Enum NPSPixelizeSourceMode
        Center
        TopLeft
        BottomRight
        CornerBlend
        FullBlend
        Random
    End Enum
    ''' <summary>
    ''' Selects what is painted on the last column and last row of every block: a fixed grey level,
    ''' or an inversion or shift of the colour already written there.
    ''' </summary>
    Enum NPSPixelizeGridMode
        None
        Black
        Gray
        White
        Inverted
        Shifted
    End Enum
    ''' <summary>
    ''' Keys written here must match the strings ApplyFilter reads. The defaults give 8-pixel
    ''' blocks, whole-block averaging, no grid, and the three colour channels on with alpha left
    ''' unchanged.
    ''' </summary>
    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Parameters("Radius") = 8
        Parameters("SourceMode") = NPSPixelizeSourceMode.FullBlend
        Parameters("Grid") = NPSPixelizeGridMode.None
        Parameters("Channels.Red") = True
        Parameters("Channels.Green") = True
        Parameters("Channels.Blue") = True
        Parameters("Channels.Alpha") = False
    End Sub

    ''' <summary>
    ''' Returns True once every block row is done and False as soon as cancellation is seen. It only
    ''' reads source. dest must have the same shape as source and cover srcSize. Radius must be at
    ''' least 1, because zero makes the integer divisions in the loop bounds throw.
    ''' </summary>
    Public Function ApplyFilter(source As Byte(,,), dest As Byte(,,), srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter

        Dim Radius As Integer = CInt(Parameters("Radius"))
        ' Parameters holds strings, so each stored value must parse as the integer value of its
        ' enum member.
        Dim Mode As NPSPixelizeSourceMode = CInt(Parameters("SourceMode"))
        Dim Grid As NPSPixelizeGridMode = CInt(Parameters("Grid"))

        Dim ChanRed As Boolean = CBool(Parameters("Channels.Red"))
        Dim ChanGreen As Boolean = CBool(Parameters("Channels.Green"))
        Dim ChanBlue As Boolean = CBool(Parameters("Channels.Blue"))
        Dim ChanAlpha As Boolean = CBool(Parameters("Channels.Alpha"))

        ' A flat copy across all three dimensions gives dest every source value first, so disabled
        ' channels and any pixels outside the processed area keep their original bytes.
        Array.Copy(source, dest, source.Length)

        Dim i, j, k, l, m As Integer
        Dim b, g, r, a As Integer

        Dim TargetX, TargetY As Integer

        ' x and y count blocks, not pixels. With Height 10 and Radius 8, (10 - 1) \ 8 = 1, so y
        ' runs 0 to 1 and the second block row covers only pixel rows 8 and 9.
        For y As Integer = 0 To (srcSize.Height - 1) \ Radius
            For x As Integer = 0 To (srcSize.Width - 1) \ Radius


                b = source(x, y, 0)
                g = source(x, y, 1)
                r = source(x, y, 2)
                a = source(x, y, 3)


                Select Case Mode
                    Case NPSPixelizeSourceMode.TopLeft
                        TargetX = x * Radius
                        TargetY = y * Radius

                    Case NPSPixelizeSourceMode.BottomRight
                        TargetX = x * Radius + Radius - 1
                        TargetY = y * Radius + Radius - 1


                    Case NPSPixelizeSourceMode.Center
                        ' Radius / 2.0 is a Double that is rounded when stored in the Integer. For
                        ' example, x = 1 with Radius 8 gives column 12.
                        TargetX = x * Radius + Radius / 2.0
                        TargetY = y * Radius + Radius / 2.0


                    Case NPSPixelizeSourceMode.CornerBlend

                        Dim x1 As Integer = x * Radius
                        Dim x2 As Integer = x * Radius + Radius - 1
                        Dim y1 As Integer = y * Radius
                        Dim y2 As Integer = y * Radius + Radius - 1

                        ' Clamping keeps partial blocks at the right or bottom edge on their last
                        ' existing pixel instead of reading past the image.
                        If x1 > (srcSize.Width - 1) Then x1 = srcSize.Width - 1
                        If x2 > (srcSize.Width - 1) Then x2 = srcSize.Width - 1

                        If y1 > (srcSize.Height - 1) Then y1 = srcSize.Height - 1
                        If y2 > (srcSize.Height - 1) Then y2 = srcSize.Height - 1

                        Try
                            If x2 < srcSize.Width And y2 < srcSize.Height Then
                                ' Multiplying by 1.0 makes the sum a Double, so / 4 is a true
                                ' division that is then rounded into the Integer. For example,
                                ' corners 10, 11, 11, 11 give 10.75, which becomes 11.
                                b = (source(x1, y1, 0) * 1.0 + source(x1, y2, 0) + source(x2, y1, 0) + source(x2, y2, 0)) / 4
                                g = (source(x1, y1, 1) * 1.0 + source(x1, y2, 1) + source(x2, y1, 1) + source(x2, y2, 1)) / 4
                                r = (source(x1, y1, 2) * 1.0 + source(x1, y2, 2) + source(x2, y1, 2) + source(x2, y2, 2)) / 4
                                a = (source(x1, y1, 3) * 1.0 + source(x1, y2, 3) + source(x2, y1, 3) + source(x2, y2, 3)) / 4
                            End If
                        Catch ex As Exception
                            Throw New Exception("Error happen")
                        End Try


                    Case NPSPixelizeSourceMode.FullBlend
                        Dim x1 As Integer = x * Radius
                        Dim x2 As Integer = x * Radius + Radius - 1
                        Dim y1 As Integer = y * Radius
                        Dim y2 As Integer = y * Radius + Radius - 1

                        ' Only x2 and y2 can actually pass the edge here, because the loop bounds
                        ' keep x * Radius at or below Width - 1, so x1 and y1 stay inside.
                        If x1 > (srcSize.Width - 1) Then x1 = srcSize.Width - 1
                        If x2 > (srcSize.Width - 1) Then x2 = srcSize.Width - 1

                        If y1 > (srcSize.Height - 1) Then y1 = srcSize.Height - 1
                        If y2 > (srcSize.Height - 1) Then y2 = srcSize.Height - 1

                        b = 0
                        g = 0
                        r = 0
                        a = 0

                        ' m counts the pixels really summed, so partial edge blocks average only
                        ' their existing pixels. A full 8-pixel block gives m = 64, and the
                        ' 8-wide, 2-tall edge block from the example above gives m = 16. m is at
                        ' least 1 because x1 <= x2 and y1 <= y2 after clamping.
                        m = 0
                        For i = x1 To x2
                            For j = y1 To y2
                                b += source(i, j, 0)
                                g += source(i, j, 1)
                                r += source(i, j, 2)
                                a += source(i, j, 3)
                                m += 1
                            Next
                        Next


                        ' Integer division truncates, so a sum of 1000 over 64 pixels gives 15. An
                        ' average of bytes already lies in 0 to 255, so ToByte leaves it
                        ' unchanged.
                        b = ToByte(b \ m)
                        g = ToByte(g \ m)
                        r = ToByte(r \ m)
                        a = ToByte(a \ m)

                    Case NPSPixelizeSourceMode.Random
                        ' Rnd returns a value in [0, 1), so the offset lies between 0 and Radius -
                        ' 1. A new pixel is drawn for every block.
                        TargetX = x * Radius + Int(Rnd() * Radius)
                        TargetY = y * Radius + Int(Rnd() * Radius)
                End Select

                ' The single-pixel modes share this clamp, so a target pointing past the right or
                ' bottom edge falls back to the last column or row.
                If Mode = NPSPixelizeSourceMode.TopLeft Or Mode = NPSPixelizeSourceMode.BottomRight Or Mode = NPSPixelizeSourceMode.Center Or Mode = NPSPixelizeSourceMode.Random Then
                    If TargetX > (srcSize.Width - 1) Then TargetX = srcSize.Width - 1
                    If TargetY > (srcSize.Height - 1) Then TargetY = srcSize.Height - 1

                    If TargetX < srcSize.Width And TargetY < srcSize.Height Then
                        b = source(TargetX, TargetY, 0)
                        g = source(TargetX, TargetY, 1)
                        r = source(TargetX, TargetY, 2)
                        a = source(TargetX, TargetY, 3)
                    End If
                End If

                ' i is the row offset and j the column offset within the block. The bounds test
                ' clips blocks that extend past the image edge.
                For i = 0 To Radius - 1
                    For j = 0 To Radius - 1
                        If x * Radius + j < srcSize.Width AndAlso y * Radius + i < srcSize.Height Then
                            ' Each flag gates one channel index: Channels.Blue gates index 0
                            ' and Channels.Red gates index 2, and b and r hold the index 0 and
                            ' 2 samples.
                            If ChanBlue Then dest(x * Radius + j, y * Radius + i, 0) = b

                            If ChanGreen Then dest(x * Radius + j, y * Radius + i, 1) = g

                            If ChanRed Then dest(x * Radius + j, y * Radius + i, 2) = r

                            If ChanAlpha Then dest(x * Radius + j, y * Radius + i, 3) = a
                        End If
                    Next
                Next

                ' Radius must exceed 1, otherwise every pixel would lie on the grid. Grid painting
                ' ignores the channel flags: it always writes channels 0 to 2 and never touches
                ' alpha.
                If Radius > 1 And Grid <> NPSPixelizeGridMode.None Then
                    For i = 0 To Radius - 1
                        ' This loop draws the vertical line in the block's last column. If that
                        ' column lies beyond the image width, as in a partial edge block, the
                        ' block gets no vertical line at all.
                        If y * Radius + i < srcSize.Height - 0 And x * (Radius) + (Radius - 1) < srcSize.Width Then
                            Select Case Grid
                                Case NPSPixelizeGridMode.Black
                                    dest(x * Radius + (Radius - 1), y * Radius + i, 0) = 0.0
                                    dest(x * Radius + (Radius - 1), y * Radius + i, 1) = 0.0
                                    dest(x * Radius + (Radius - 1), y * Radius + i, 2) = 0.0
                                Case NPSPixelizeGridMode.Gray
                                    dest(x * Radius + (Radius - 1), y * Radius + i, 0) = 127
                                    dest(x * Radius + (Radius - 1), y * Radius + i, 1) = 127
                                    dest(x * Radius + (Radius - 1), y * Radius + i, 2) = 127
                                Case NPSPixelizeGridMode.White
                                    dest(x * Radius + (Radius - 1), y * Radius + i, 0) = 1.0 * 255.0
                                    dest(x * Radius + (Radius - 1), y * Radius + i, 1) = 1.0 * 255.0
                                    dest(x * Radius + (Radius - 1), y * Radius + i, 2) = 1.0 * 255.0
                                Case NPSPixelizeGridMode.Inverted
                                    ' Not applied to a Byte gives 255 minus the value, so 200
                                    ' becomes 55.
                                    dest(x * Radius + (Radius - 1), y * Radius + i, 0) = Not dest(x * Radius + (Radius - 1), y * Radius + i, 0)
                                    dest(x * Radius + (Radius - 1), y * Radius + i, 1) = Not dest(x * Radius + (Radius - 1), y * Radius + i, 1)
                                    dest(x * Radius + (Radius - 1), y * Radius + i, 2) = Not dest(x * Radius + (Radius - 1), y * Radius + i, 2)
                                Case NPSPixelizeGridMode.Shifted
                                    ' Adding 128 modulo 256 moves each value half the range, so
                                    ' 200 becomes 328 Mod 256 = 72, and 50 becomes 178.
                                    dest(x * Radius + (Radius - 1), y * Radius + i, 0) = (dest(x * Radius + (Radius - 1), y * Radius + i, 0) + 128) Mod 256
                                    dest(x * Radius + (Radius - 1), y * Radius + i, 1) = (dest(x * Radius + (Radius - 1), y * Radius + i, 1) + 128) Mod 256
                                    dest(x * Radius + (Radius - 1), y * Radius + i, 2) = (dest(x * Radius + (Radius - 1), y * Radius + i, 2) + 128) Mod 256
                            End Select

                        End If
                    Next

                    ' This loop draws the horizontal line in the block's last row. The corner
                    ' pixel at the last row and column is visited by both loops, so Inverted and
                    ' Shifted are applied to it twice, which returns it to its filled value (200
                    ' to 72 to 200).
                    For i = 0 To Radius - 1
                        If y * Radius + (Radius - 1) < srcSize.Height - 0 And x * (Radius) + i < srcSize.Width Then


                            Select Case Grid
                                Case NPSPixelizeGridMode.Black
                                    dest(x * Radius + i, y * Radius + (Radius - 1), 0) = 0.0
                                    dest(x * Radius + i, y * Radius + (Radius - 1), 1) = 0.0
                                    dest(x * Radius + i, y * Radius + (Radius - 1), 2) = 0.0
                                Case NPSPixelizeGridMode.Gray
                                    dest(x * Radius + i, y * Radius + (Radius - 1), 0) = 127
                                    dest(x * Radius + i, y * Radius + (Radius - 1), 1) = 127
                                    dest(x * Radius + i, y * Radius + (Radius - 1), 2) = 127
                                Case NPSPixelizeGridMode.White
                                    dest(x * Radius + i, y * Radius + (Radius - 1), 0) = 1.0 * 255.0
                                    dest(x * Radius + i, y * Radius + (Radius - 1), 1) = 1.0 * 255.0
                                    dest(x * Radius + i, y * Radius + (Radius - 1), 2) = 1.0 * 255.0
                                Case NPSPixelizeGridMode.Inverted
                                    dest(x * Radius + i, y * Radius + (Radius - 1), 0) = Not dest(x * Radius + i, y * Radius + (Radius - 1), 0)
                                    dest(x * Radius + i, y * Radius + (Radius - 1), 1) = Not dest(x * Radius + i, y * Radius + (Radius - 1), 1)
                                    dest(x * Radius + i, y * Radius + (Radius - 1), 2) = Not dest(x * Radius + i, y * Radius + (Radius - 1), 2)
                                Case NPSPixelizeGridMode.Shifted
                                    dest(x * Radius + i, y * Radius + (Radius - 1), 0) = (dest(x * Radius + i, y * Radius + (Radius - 1), 0) + 128) Mod 256
                                    dest(x * Radius + i, y * Radius + (Radius - 1), 1) = (dest(x * Radius + i, y * Radius + (Radius - 1), 1) + 128) Mod 256
                                    dest(x * Radius + i, y * Radius + (Radius - 1), 2) = (dest(x * Radius + i, y * Radius + (Radius - 1), 2) + 128) Mod 256
                            End Select
                        End If
                    Next
                End If

            Next

            ' Work is done every 16 block rows, which is 16 * Radius pixel rows. With Height 1024
            ' and Radius 8, y = 16 reports 128 / 1024 * 100 = 12.5.
            If y Mod 16 = 0 Then

                ProgressNotifier.Progress = y * Radius / srcSize.Height * 100

                ' Cancelling leaves dest partly pixelized, with the remaining rows still holding
                ' the copied source.
                If CancelFilter Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Clamps an Integer into the Byte range, so -5 gives 0 and 300 gives 255.
    ''' </summary>
    Function ToByte(Value As Integer) As Byte
        If Value < 0 Then
            Return 0
        ElseIf Value > 255 Then
            Return 255
        Else
            Return Value
        End If
    End Function

    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    ''' <summary>
    ''' ApplyFilter reads this flag only at its progress points, so a cancel request takes effect
    ''' within 16 block rows.
    ''' </summary>
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    Public Sub New()
        ' The dictionary must exist before SetDefaultParams runs, because that method writes its
        ' keys into it.
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub

#Region "Hosting"

    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

#End Region

End Class
