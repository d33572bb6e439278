' Implements an embossed-edge filter that compares each pixel with its neighbour in a chosen
' compass direction and turns the result into black or white. SetDefaultParams fills the
' string-keyed Parameters dictionary. ApplyFilter reads those entries back, turns Direction into a
' pixel offset through DirectionToRelief, and writes every pixel of source into dest, clamping
' with ToByte. A ProgressNotifier must be assigned before ApplyFilter runs, because progress is
' reported from the first row. CancelFilter is polled every 16 rows and can stop the pass early.
Imports System.Drawing
Imports Zentavia.NPS.Enums
Imports Zentavia.NPS.ExtensionModel

Public Class EdgeWork : Implements INPSFilter

    ''' <summary>
    ''' Four bytes per pixel; CH_B to CH_A give each channel's index in the third dimension of the
    ''' pixel arrays, in blue, green, red, alpha order.
    ''' </summary>
    Private Const BYTES_PER_PIXEL = 4
    Private Const CH_B = 0
    Private Const CH_G = 1
    Private Const CH_R = 2
    Private Const CH_A = 3

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Overloads Property DisplayName As String Implements INPSFilter.DisplayName
    Public Overloads Property InternalName As String Implements INPSFilter.InternalName
    Public Overloads Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Overloads Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter


    ''' <summary>
    ''' Values are turned into strings as they are stored, so ApplyFilter parses them back with CInt
    ''' and CBool; Direction is stored as the enum's integer value.
    ''' </summary>
    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Parameters.Item("Lightness") = 128
        Parameters.Item("Direction") = CInt(Compass.Southeast)
        Parameters.Item("Channels.Red") = True
        Parameters.Item("Channels.Green") = True
        Parameters.Item("Channels.Blue") = True
        Parameters.Item("Channels.Alpha") = False
    End Sub


    ''' <summary>
    ''' Maps a compass direction to the neighbour's offset, with +X to the east and +Y to the south.
    ''' A value matching no branch leaves both offsets at 0, so each pixel is compared with itself
    ''' and every enabled channel becomes Lightness.
    ''' </summary>
    Private Sub DirectionToRelief(ByVal Direction As Compass, ByRef ReliefX As Integer, ByRef ReliefY As Integer)
        ReliefX = 0
        ReliefY = 0

        If Direction = Compass.North Then
            ReliefX = 0
            ReliefY = -1

        ElseIf Direction = Compass.Northeast Then
            ReliefX = 1
            ReliefY = -1

        ElseIf Direction = Compass.East Then
            ReliefX = 1
            ReliefY = 0

        ElseIf Direction = Compass.Southeast Then
            ReliefX = 1
            ReliefY = 1

        ElseIf Direction = Compass.South Then
            ReliefX = 0
            ReliefY = 1

        ElseIf Direction = Compass.Southwest Then
            ReliefX = -1
            ReliefY = 1

        ElseIf Direction = Compass.West Then
            ReliefX = -1
            ReliefY = 0

        ElseIf Direction = Compass.Northwest Then
            ReliefX = -1
            ReliefY = -1
        End If
    End Sub


    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        Dim Lightness = CInt(Parameters.Item("Lightness"))
        Dim Direction = CType(CInt(Parameters.Item("Direction")), Compass)

        Dim ReliefX As Integer, ReliefY As Integer
        DirectionToRelief(Direction, ReliefX, ReliefY)

        Dim DoR = CBool(Parameters.Item("Channels.Red"))
        Dim DoG = CBool(Parameters.Item("Channels.Green"))
        Dim DoB = CBool(Parameters.Item("Channels.Blue"))
        Dim DoA = CBool(Parameters.Item("Channels.Alpha"))

        Dim R As Integer, G As Integer, B As Integer, A As Integer
        Dim Average As Integer

        For y = 0 To srcSize.Height - 1
            For x = 0 To srcSize.Width - 1
                ' get current values and check for out of bounds.
                B = source(x, y, CH_B)
                G = source(x, y, CH_G)
                R = source(x, y, CH_R)
                A = source(x, y, CH_A)

                ' The neighbour must lie inside the image: x < Width - ReliefX is the same as x +
                ' ReliefX < Width. Pixels on the edge facing the direction keep their source
                ' values but are still thresholded below.
                If (y + ReliefY >= 0 And x + ReliefX >= 0 And x < (srcSize.Width - ReliefX) And y < (srcSize.Height - ReliefY)) Then
                    ' Difference from the neighbour plus Lightness, then absolute value. With the
                    ' default Lightness of 128, a flat area gives |v - v + 128| = 128; a pixel of
                    ' 50 next to one of 200 gives |50 - 200 + 128| = 22.
                    B = Math.Abs(CInt(source(x, y, CH_B)) - CInt(source(x + ReliefX, y + ReliefY, CH_B)) + Lightness)
                    G = Math.Abs(CInt(source(x, y, CH_G)) - CInt(source(x + ReliefX, y + ReliefY, CH_G)) + Lightness)
                    R = Math.Abs(CInt(source(x, y, CH_R)) - CInt(source(x + ReliefX, y + ReliefY, CH_R)) + Lightness)
                    A = Math.Abs(CInt(source(x, y, CH_A)) - CInt(source(x + ReliefX, y + ReliefY, CH_A)) + Lightness)
                Else
                    B = source(x, y, CH_B)
                    G = source(x, y, CH_G)
                    R = source(x, y, CH_R)
                    A = source(x, y, CH_A)
                End If

                B = ToByte(B)
                G = ToByte(G)
                R = ToByte(R)
                A = ToByte(A)

                ' convert to black and white
                Average = (R + G + B) \ 3
                ' Threshold at 128. With the default Lightness, a flat area (average 128) turns
                ' white and a pixel much darker than its neighbour turns black. Alpha is not
                ' thresholded and keeps its clamped difference.
                If (Average >= 128) Then
                    R = 255
                    G = 255
                    B = 255
                Else
                    R = 0
                    G = 0
                    B = 0
                End If

                ' revert channels that are not set to be converted.
                If DoB = False Then B = source(x, y, CH_B)
                ' Disabled channels take the original source byte, so only enabled channels
                ' change; with the defaults, alpha is copied unchanged.
                If DoG = False Then G = source(x, y, CH_G)
                If DoR = False Then R = source(x, y, CH_R)
                If DoA = False Then A = source(x, y, CH_A)

                ' range check.
                dest(x, y, CH_B) = CType(If(B < 0, 0, If(B > 255, 255, B)), Byte)
                dest(x, y, CH_G) = CType(If(G < 0, 0, If(G > 255, 255, G)), Byte)
                dest(x, y, CH_R) = CType(If(R < 0, 0, If(R > 255, 255, R)), Byte)
                dest(x, y, CH_A) = CType(If(A < 0, 0, If(A > 255, 255, A)), Byte)
            Next

            ' Checked once every 16 rows, starting at row 0; on cancel, rows already written stay
            ' in dest and False is returned.
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = (y / CType(srcSize.Height, Double) * 100)
                If CancelFilter Then Return False
            End If
        Next

        Return True
    End Function


    ''' <summary>
    ''' Works on a flat buffer of four bytes per pixel. It resets CancelFilter, optionally drives
    ''' the progress notifier, and ends by replacing the caller's array reference with DestBytes.
    ''' ClipX or ClipY of -1 means an offset of 0.
    ''' </summary>
    Private Sub ApplyFilter(ByRef SrcBytes() As Byte, Width As Integer, Height As Integer, Optional UpdateProgress As Boolean = False, Optional ClipX As Integer = -1, Optional ClipY As Integer = -1, Optional ClipWidth As Integer = -1, Optional ClipHeight As Integer = -1)
        CancelFilter = False

        If UpdateProgress = True Then
            ProgressNotifier.ShowProgress = True
            ProgressNotifier.Progress = 0
            ProgressNotifier.StatusMessage = "Applying filter..."
        End If

        Dim ix As Integer, iy As Integer, DestX As Integer = 0, DestY As Integer = 0
        Dim i As Integer
        Dim BytesPerRow As Integer = Width * 4
        Dim SrcListLength As Integer = SrcBytes.Length
        Dim DestBytes(SrcListLength - 1) As Byte

        Dim offsetX As Integer = CInt(IIf(ClipX = -1, 0, ClipX))
        Dim offsetY As Integer = CInt(IIf(ClipY = -1, 0, ClipY))

        For iy = 0 To Height - 1
            For ix = 0 To Width - 1
                DestX = ix + offsetX
                DestY = iy + offsetY

                i = i + 4
            Next

            If UpdateProgress = True Then
                If iy Mod 16 = 0 Then
                    ProgressNotifier.Progress = (iy / CType(Height, Double) * 100)
                    ' Here cancellation throws FilterCanceledException instead of returning False
                    ' as the public ApplyFilter does.
                    If CancelFilter = True Then Throw New FilterCanceledException()
                End If
            End If
        Next

        SrcBytes = DestBytes

        If UpdateProgress = True Then ProgressNotifier.CompleteTask()
    End Sub


    ''' <summary>
    ''' Clamps an Integer to 0..255; for example, 300 gives 255 and -5 gives 0.
    ''' </summary>
    Public Function ToByte(Value As Integer) As Byte
        If Value < 0 Then
            Return CByte(0)
        ElseIf Value > 255 Then
            Return CByte(255)
        Else
            Return CByte(Value)
        End If
    End Function


    ''' <summary>
    ''' The dictionary must exist before SetDefaultParams writes into it.
    ''' </summary>
    Public Sub New()
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub

End Class
