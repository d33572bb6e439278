' Adjusts the hue, saturation and value of each pixel in a four-channel byte image, as a host
' filter configured through a string dictionary. The constructor fills that dictionary with
' defaults. Each ApplyFilter run parses the strings once, converts each pixel to the module's
' integer HSV form, shifts or replaces each component, converts back and writes the colour with
' the source alpha. Progress is reported and the cancel flag checked every 16 rows.
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class HSLMixer
    Implements INPSFilter, INPSHostedExtension

    ''' <summary>
    ''' Stored in Parameters as its number, so Proportional is 0 and Additive is 1, which
    ''' ApplyFilter reads back with CInt.
    ''' </summary>
    Private Enum ChannelAdjustmentMethod
        Proportional
        Additive
    End Enum
    ''' <summary>
    ''' Values are kept as strings and converted back with CDbl, CInt and CBool in ApplyFilter, so a
    ''' missing or unconvertible entry throws there.
    ''' </summary>
    Public Property Parameters As New Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        ' Zero shifts with all absolute flags False ask for no hue shift and a scale factor of 1
        ' on saturation and value.
        Parameters("Hue") = 0
        Parameters("Saturation") = 0
        Parameters("Value") = 0
        Parameters("AdjustmentMethod") = ChannelAdjustmentMethod.Proportional
        Parameters("AbsoluteHue") = False
        Parameters("AbsoluteSaturation") = False
        Parameters("AbsoluteValue") = False
    End Sub
    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter

        Dim Hue As Integer = Parameters("Hue")
        ' Offsetting by 100 makes 100 mean no change, so a parameter of -50 becomes 50 and 50
        ' becomes 150.
        Dim Saturation As Integer = CDbl(Parameters("Saturation")) + 100
        Dim Value As Integer = CDbl(Parameters("Value")) + 100
        Dim Method As ChannelAdjustmentMethod = CInt(Parameters("AdjustmentMethod"))
        Dim AbsoluteHue As Boolean = CBool(Parameters("AbsoluteHue"))
        Dim AbsoluteSaturation As Boolean = CBool(Parameters("AbsoluteSaturation"))
        Dim AbsoluteValue As Boolean = CBool(Parameters("AbsoluteValue"))

        Dim Data As HSVDATA
        Dim RGB As Color
        Dim B, G, R, A As Integer
        For Y As Integer = 0 To srcSize.Height - 1
            For X As Integer = 0 To srcSize.Width - 1
                ' Channels are addressed as (X, Y, channel), with 0 blue, 1 green, 2 red and 3
                ' alpha; alpha skips the HSV round trip.
                B = source(X, Y, 0)
                G = source(X, Y, 1)
                R = source(X, Y, 2)
                A = source(X, Y, 3)
                Data = ColorToHSV(Color.FromArgb(R, G, B))
                If AbsoluteHue Then
                    Data.Hue = Hue
                Else
                    ' Adding 360 before the second Mod keeps negative sums in range: hue 10
                    ' shifted by -30 gives -20, then 340.
                    Data.Hue = ((Data.Hue + Hue) Mod 360 + 360) Mod 360
                End If
                If AbsoluteSaturation Then
                    Data.Saturation = Saturation - 100
                ElseIf Method = ChannelAdjustmentMethod.Proportional Then
                    If Saturation <= 100 Then
                        ' The /360 and *360 cancel, so this multiplies saturation: by
                        ' Saturation/100 at or below 100, above by (2*(Saturation-100)+100)/100,
                        ' so parameter 50 doubles it and -50 halves it.
                        Data.Saturation = Data.Saturation / 360 * (Saturation / 100) * 360
                    Else
                        Data.Saturation = Data.Saturation / 360 * (((Saturation - 100) * 2 + 100) / 100) * 360
                    End If
                Else
                    If Saturation <= 100 Then
                        ' Zero or negative parameters are added directly; positive ones are scaled
                        ' by 255/100, so 50 adds 127.5, rounded on assignment.
                        Data.Saturation = Data.Saturation + Saturation - 100
                    Else
                        Data.Saturation = Data.Saturation + ((Saturation - 100) / 100) * 255
                    End If
                End If
                If AbsoluteValue Then
                    Data.Value = Value - 100
                ElseIf Method = ChannelAdjustmentMethod.Proportional Then
                    ' Scaling is linear at or below 100 and quadratic above, so parameter 50
                    ' multiplies value by 1.5 squared, 2.25.
                    If Value <= 100 Then
                        Data.Value = Data.Value / 255 * (Value / 100) * 255
                    Else
                        Data.Value = Data.Value / 255 * ((Value / 100) ^ 2) * 255
                    End If
                Else
                    Data.Value = Data.Value + Value - 100
                End If
                ' HSV clamps each component into its range, so over-adjusted components stop at
                ' their limits instead of wrapping.
                RGB = HSV(Data.Hue, Data.Saturation, Data.Value)
                R = RGB.R
                G = RGB.G
                B = RGB.B
                dest(X, Y, 0) = If(B < 0, 0, If(B > 255, 255, B))
                dest(X, Y, 1) = If(G < 0, 0, If(G > 255, 255, G))
                dest(X, Y, 2) = If(R < 0, 0, If(R > 255, 255, R))
                dest(X, Y, 3) = If(A < 0, 0, If(A > 255, 255, A))
            Next
            ' Rows 0, 16, 32 and so on report Y as a percentage of the height; a cancel returns
            ' False with dest only partly written.
            If Y Mod 16 = 0 Then
                ProgressNotifier.Progress = CInt((Y / srcSize.Height) * 100)
                If CancelFilter Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter
    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost
    ''' <summary>
    ''' Setting defaults here makes the keys ApplyFilter reads exist before any host call.
    ''' </summary>
    Public Sub New()
        SetDefaultParams()
    End Sub
End Class
