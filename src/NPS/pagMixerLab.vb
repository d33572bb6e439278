''' <summary>
''' Maps between colors and three fractional positions for a Lab mixer page, and gives the base
''' mixer each channel's range, name and plane-swap settings. PosToColor scales each fraction into
''' its channel's range and rounds it to an integer before ColorSpaces.Lab.LabToColor builds the
''' color. ColorToPos takes Double results from ColorSpaces.Lab.RGBToLab, so the positions it
''' derives from a color are not rounded.
''' </summary>
Public Class pagMixerLab
    Inherits pagGenericMixer

    Friend Overrides Property PageIdentifier As String = "Lab"
    Friend Overrides Property ChannelAMin As Double = 0
    ''' <summary>
    ''' The a and b channels span -128 to 128, a width of 256. Position 0.5 therefore maps to 0, and
    ''' a returned 0 maps back to 0.5, which matches the fixed values below.
    ''' </summary>
    Friend Overrides Property ChannelBMin As Double = -128
    Friend Overrides Property ChannelCMin As Double = -128
    Friend Overrides Property ChannelAMax As Double = 100
    Friend Overrides Property ChannelBMax As Double = 128
    Friend Overrides Property ChannelCMax As Double = 128
    Friend Overrides Property ChannelAFixedValue As Double = 0.5
    Friend Overrides Property ChannelBFixedValue As Double = 0.5
    Friend Overrides Property ChannelCFixedValue As Double = 0.5
    Friend Overrides Property ChannelAAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelBAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelCAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelABPlaneSwap As Boolean = True
    Friend Overrides Property ChannelCAPlaneSwap As Boolean = True
    Friend Overrides Property ChannelAName As String = "L"
    Friend Overrides Property ChannelBName As String = "a"
    Friend Overrides Property ChannelCName As String = "b"

    Friend Overrides Function PosToColor(A As Double, B As Double, C As Double) As Drawing.Color

        Return ColorSpaces.Lab.LabToColor(CInt(ChannelAMin + A * (ChannelAMax - ChannelAMin)),
                                          CInt(ChannelBMin + B * (ChannelBMax - ChannelBMin)),
                                          CInt(ChannelCMin + C * (ChannelCMax - ChannelCMin)))
    End Function

    Friend Overrides Sub ColorToPos(Color As Drawing.Color, ByRef A As Double, ByRef B As Double, ByRef C As Double)
        Dim tmp_a, tmp_b, tmp_c As Double
        ColorSpaces.Lab.RGBToLab(Color.R, Color.G, Color.B, tmp_a, tmp_b, tmp_c)
        A = (tmp_a - ChannelAMin) / (ChannelAMax - ChannelAMin)
        B = (tmp_b - ChannelBMin) / (ChannelBMax - ChannelBMin)
        C = (tmp_c - ChannelCMin) / (ChannelCMax - ChannelCMin)
    End Sub

End Class
