' Recolours an image by converting each BGRA pixel to integer YUV, then shifting or replacing each
' of the Y, U and V channels according to the filter parameters, and converting back to RGB in the
' destination array. The module holds the fixed-point conversion pair, which ApplyFilter calls
' once in each direction per pixel. HSLMixer reads its string-stored parameters once per call,
' walks rows then columns, and checks progress and cancellation every 16 rows. Alpha passes
' through unchanged.
Imports Zentavia.NPS.ExtensionModel
Imports System.Drawing
Module mdlFunctions
    ''' <summary>
    ''' Channels are plain integers, so after offsets they can leave the usual 16–235 and 16–240
    ''' ranges; only the conversion back to RGB clamps them.
    ''' </summary>
    Structure YUVDATA
        Dim Y As Integer
        Dim U As Integer
        Dim V As Integer
    End Structure

    Function ColorToYUV(Color As Color) As YUVDATA
        Dim Output As New YUVDATA
        Dim R, G, B As Integer
        Dim _Y, _U, _V As Integer

        R = Color.R
        G = Color.G
        B = Color.B

        ' Fixed-point BT.601 coefficients scaled by 256, with +128 rounding before the shift;
        ' white (255,255,255) gives Y=(56228>>8)+16=235 and U=V=128.
        _Y = ((66 * R + 129 * G + 25 * B + 128) >> 8) + 16
        _U = ((-38 * R - 74 * G + 112 * B + 128) >> 8) + 128
        _V = ((112 * R - 94 * G - 18 * B + 128) >> 8) + 128

        Output.Y = _Y
        Output.U = _U
        Output.V = _V
        Return Output
    End Function

    Function YUV(y As Integer, u As Integer, v As Integer) As Color
        Dim R, G, B As Integer
        Dim c, d, e As Integer

        ' Inverse of ColorToYUV; Y=235, U=V=128 gives c=219 and R=(65390>>8)=255, recovering
        ' white.
        c = y - 16
        d = u - 128
        e = v - 128

        R = ((298 * c + 409 * e + 128) >> 8)
        G = ((298 * c - 100 * d - 208 * e + 128) >> 8)
        B = ((298 * c + 516 * d + 128) >> 8)

        ' Offsets can push results outside 0–255, for example Y raised by 50 on white, so each
        ' channel is clamped before building the Color.
        If R < 0 Then R = 0
        If R > 255 Then R = 255
        If G < 0 Then G = 0
        If G > 255 Then G = 255
        If B < 0 Then B = 0
        If B > 255 Then B = 255
        Return Color.FromArgb(R, G, B)
    End Function

    Function ToBounds(Value As Integer, Min As Integer, Max As Integer) As Integer
        If Value < Min Then Return Min
        If Value > Max Then Return Max
        Return Value
    End Function

    Function Normalize(v As Double, OldMax As Integer, NewMax As Integer, OldMin As Integer, NewMin As Integer) As Double
        ' Shifts both v and OldMax by OldMin, scales the ratio to NewMax, then subtracts NewMin;
        ' Normalize(50,100,255,0,0) gives 127.5, which Math.Round takes to 128.
        v += OldMin
        OldMax += OldMin
        Normalize = v
        Normalize /= OldMax
        Normalize *= NewMax
        Normalize -= NewMin
        Normalize = Math.Round(Normalize)
    End Function
End Module

Public Class HSLMixer
    Implements INPSFilter, INPSHostedExtension
    Private Enum ChannelAdjustmentMethod
        Proportional
        Additive
    End Enum

    ''' <summary>
    ''' Zero offsets in relative mode leave colours unchanged apart from rounding in the YUV round
    ''' trip.
    ''' </summary>
    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Me.Parameters.Item("Y") = 0
        Me.Parameters.Item("U") = 0
        Me.Parameters.Item("V") = 0
        Me.Parameters.Item("AdjustmentMethod") = ChannelAdjustmentMethod.Proportional
        Me.Parameters.Item("AbsoluteY") = False
        Me.Parameters.Item("AbsoluteU") = False
        Me.Parameters.Item("AbsoluteV") = False
    End Sub


    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As System.Drawing.Size, fullSize As System.Drawing.Size, clipRegion As System.Drawing.Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        Dim _Y As Integer = Parameters.Item("Y")
        Dim _U As Integer = Parameters.Item("U")
        Dim _V As Integer = Parameters.Item("V")
        Dim AdjustmentMethod As ChannelAdjustmentMethod = Parameters.Item("AdjustmentMethod")
        Dim AbsoluteY As Boolean = Parameters.Item("AbsoluteY")
        Dim AbsoluteU As Boolean = Parameters.Item("AbsoluteU")
        Dim AbsoluteV As Boolean = Parameters.Item("AbsoluteV")
        Dim yuvdata As YUVDATA
        Dim NewColor As Color

        Dim r, g, b, a As Integer
        Dim x, y As Integer
        For y = 0 To srcSize.Height - 1
            For x = 0 To srcSize.Width - 1
                ' Channel index 0 is blue, 1 green, 2 red and 3 alpha; pixels are addressed as (x,
                ' y, channel).
                b = source(x, y, 0)
                g = source(x, y, 1)
                r = source(x, y, 2)
                a = source(x, y, 3)
                yuvdata = ColorToYUV(Color.FromArgb(r, g, b))
                ' Absolute mode replaces the channel with the parameter; otherwise the parameter
                ' is added as a signed offset.
                If AbsoluteY = True Then
                    yuvdata.Y = _Y
                Else
                    yuvdata.Y += _Y
                End If
                If AbsoluteU = True Then
                    yuvdata.U = _U
                Else
                    yuvdata.U += _U
                End If
                If AbsoluteV = True Then
                    yuvdata.V = _V
                Else
                    yuvdata.V += _V
                End If
                NewColor = YUV(yuvdata.Y, yuvdata.U, yuvdata.V)
                r = NewColor.R
                g = NewColor.G
                b = NewColor.B
                dest(x, y, 0) = If(b < 0, 0, If(b > 255, 255, b))
                dest(x, y, 1) = If(g < 0, 0, If(g > 255, 255, g))
                dest(x, y, 2) = If(r < 0, 0, If(r > 255, 255, r))
                dest(x, y, 3) = If(a < 0, 0, If(a > 255, 255, a))
            Next
            ' Progress is reported from row 0 and stays below 100; on cancel the method returns
            ' False with rows after y left unwritten in dest.
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = (y / srcSize.Height) * 100
                If CancelFilter Then Return False
            End If
        Next
        Return True
    End Function

    Public Property DisplayName As String Implements INPSFilter.DisplayName

    Public Property InternalName As String Implements INPSFilter.InternalName

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters

    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier

    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

    ''' <summary>
    ''' Filling the defaults here ensures every key ApplyFilter reads exists in Parameters.
    ''' </summary>
    Public Sub New()
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub
End Class
