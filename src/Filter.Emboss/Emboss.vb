' Produces an emboss effect: each pixel has its neighbour one step in a chosen compass direction
' subtracted from it, and a lightness offset is added, so flat areas settle at that offset. The
' Parameters dictionary holds the settings as strings. The constructor fills it with defaults, and
' each ApplyFilter call parses the values back. DirectionToRelief turns the direction into a pixel
' offset, and the pixel loop then greys, restores, clamps and reports progress.
Option Explicit On

Imports System.Drawing
Imports SuiGemaExt = Zentavia.NPS.ExtensionModel
Imports SuiNPS = Zentavia.NPS

''' <summary>
''' Apply the embossing effect.
''' The source image is compared with a relief of itself; edges are highlighted and
''' smooth areas become flat grey.
''' </summary>
Public Class Emboss
    Implements SuiGemaExt.INPSFilter


    Public Property Parameters As Dictionary(Of String, String) Implements SuiGemaExt.INPSFilter.Parameters
    Public Property DisplayName As String Implements SuiGemaExt.INPSFilter.DisplayName
    Public Property InternalName As String Implements SuiGemaExt.INPSFilter.InternalName
    Public Property ProgressNotifier As SuiGemaExt.IProgressNotifier _
    Implements SuiGemaExt.INPSFilter.ProgressNotifier
    ''' <summary>
    ''' Polled only on rows whose index is a multiple of 16. When it is set, ApplyFilter returns
    ''' False, and the rows already processed stay written in dest.
    ''' </summary>
    Public Property CancelFilter As Boolean = False Implements SuiGemaExt.INPSFilter.CancelFilter

    Public Sub New()
        Parameters = New Dictionary(Of String, String)
        ' ApplyFilter reads all seven keys through the dictionary indexer, which throws for a
        ' missing key, so the defaults must exist before any filtering.
        SetDefaultParams()
    End Sub

    Public Sub SetDefaultParams() Implements SuiGemaExt.INPSFilter.SetDefaultParams
        Parameters("Lightness") = CStr(128)
        ' ApplyFilter reads this back with CInt, so it must hold a numeric string.
        Parameters("Direction") = CStr(SuiNPS.Enums.Compass.SouthEast)
        Parameters("Monochrome") = CStr(False)
        Parameters("Channels.Red") = CStr(True)
        Parameters("Channels.Green") = CStr(True)
        Parameters("Channels.Blue") = CStr(True)
        Parameters("Channels.Alpha") = CStr(False)
    End Sub

    Private Sub DirectionToRelief(ByVal Direction As SuiNPS.Enums.Compass,
                                  ByRef ReliefX As Integer, ByRef ReliefY As Integer)
        ' Any direction not matched below leaves the offset at (0, 0), so every pixel becomes
        ' lightness, clamped to 0..255.
        ReliefX = 0
        ReliefY = 0

        ' Offset of one pixel from center based on compass direction.
        If Direction = SuiNPS.Enums.Compass.North Then ReliefX = 0 : ReliefY = -1 : Exit Sub
        If Direction = SuiNPS.Enums.Compass.NorthEast Then ReliefX = 1 : ReliefY = -1 : Exit Sub
        If Direction = SuiNPS.Enums.Compass.East Then ReliefX = 1 : ReliefY = 0 : Exit Sub
        If Direction = SuiNPS.Enums.Compass.SouthEast Then ReliefX = 1 : ReliefY = 1 : Exit Sub
        If Direction = SuiNPS.Enums.Compass.South Then ReliefX = 0 : ReliefY = 1 : Exit Sub
        If Direction = SuiNPS.Enums.Compass.SouthWest Then ReliefX = -1 : ReliefY = 1 : Exit Sub
        If Direction = SuiNPS.Enums.Compass.West Then ReliefX = -1 : ReliefY = 0 : Exit Sub
        If Direction = SuiNPS.Enums.Compass.NorthWest Then ReliefX = -1 : ReliefY = -1 : Exit Sub
    End Sub

    ''' <summary>
    ''' Fills dest over the srcSize area, indexed as (x, y, channel) with channels 0 to 3 as blue,
    ''' green, red and alpha. Returns True after the last row and False when cancelled.
    ''' </summary>
    Public Function ApplyFilter(ByVal source(,,) As Byte, ByVal dest(,,) As Byte,
                    ByVal srcSize As Size, ByVal fullSize As Size, ByVal clipRegion As Rectangle) As Boolean Implements SuiGemaExt.INPSFilter.ApplyFilter

        Dim lightness As Integer = CInt(Parameters("Lightness"))
        Dim monochrome As Boolean = CBool(Parameters("Monochrome"))
        Dim direction As SuiNPS.Enums.Compass = CInt(Parameters("Direction"))
        Dim reliefX, reliefY As Integer
        DirectionToRelief(direction, reliefX, reliefY)
        Dim channelRed As Boolean = CBool(Parameters("Channels.Red"))
        Dim channelGreen As Boolean = CBool(Parameters("Channels.Green"))
        Dim channelBlue As Boolean = CBool(Parameters("Channels.Blue"))
        Dim channelAlpha As Boolean = CBool(Parameters("Channels.Alpha"))

        Dim colB, colG, colR, colA, gray As Integer

        For j As Integer = 0 To srcSize.Height - 1    'j = row  ( relates to vertical axis => y value)
            For i As Integer = 0 To srcSize.Width - 1   'i = pixel in row
                colB = source(i, j, 0)
                colG = source(i, j, 1)
                colR = source(i, j, 2)
                colA = source(i, j, 3)

                ' Keeps the neighbour inside the image. For SouthEast (1, 1) and width 100, the
                ' test allows i only up to 98, so i + 1 is at most 99. Pixels that fail it, along
                ' the edge the offset points to, keep their source values.
                If (j + reliefY >= 0 And i + reliefX >= 0 And i < srcSize.Width - reliefX And j < srcSize.Height - reliefY) Then
                    ' take the difference of source pixel and pixel + direction,
                    ' then add the lightness
                    colB = CInt(source(i, j, 0)) - source(i + reliefX, j + reliefY, 0) + lightness
                    ' A negative sum is clamped to 0 below. With lightness 128: 100 -
                    ' 180 + 128 = 48, and 200 - 10 + 128 = 318, which is clamped to 255.
                    colG = CInt(source(i, j, 1)) - source(i + reliefX, j + reliefY, 1) + lightness
                    colR = CInt(source(i, j, 2)) - source(i + reliefX, j + reliefY, 2) + lightness
                    colA = CInt(source(i, j, 3)) - source(i + reliefX, j + reliefY, 3) + lightness
                Else
                    colB = source(i, j, 0)
                    colG = source(i, j, 1)
                    colR = source(i, j, 2)
                    colA = source(i, j, 3)
                End If

                ' Averages the unclamped results, truncating. With R 318, G 48 and B 128, gray is
                ' 494 \ 3 = 164. Alpha takes no part.
                gray = (colR + colG + colB) \ 3
                If monochrome = True Then
                    gray = (colR + colG + colB) \ 3
                    colR = gray
                    colG = gray
                    colB = gray
                End If

                ' Runs after monochrome, so a disabled channel shows its source value even in grey
                ' output.
                If channelBlue = False Then colB = source(i, j, 0)
                If channelGreen = False Then colG = source(i, j, 1)
                If channelRed = False Then colR = source(i, j, 2)
                If channelAlpha = False Then colA = source(i, j, 3)

                ' Clamping comes first because CByte throws an OverflowException outside 0..255.
                dest(i, j, 0) = CByte(If(colB < 0, 0, If(colB > 255, 255, colB)))
                dest(i, j, 1) = CByte(If(colG < 0, 0, If(colG > 255, 255, colG)))
                dest(i, j, 2) = CByte(If(colR < 0, 0, If(colR > 255, 255, colR)))
                dest(i, j, 3) = CByte(If(colA < 0, 0, If(colA > 255, 255, colA)))

            Next i
            If (j Mod 16 = 0) Then   ' j counts y pixels
                ' ProgressNotifier must be assigned before ApplyFilter runs, since it is written
                ' at row 0. With height 200 the last report is at j = 192, giving 96.
                ProgressNotifier.Progress = CInt((j / srcSize.Height) * 100)
                If CancelFilter = True Then
                    Return False
                End If
            End If

        Next j

        Return True
    End Function


End Class
