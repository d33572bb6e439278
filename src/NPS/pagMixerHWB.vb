''' <summary>
''' Maps between colors and three fractional positions for a hue/whiteness/blackness mixer page, and
''' gives the base mixer each channel's range and settings plus a Static default base. PosToColor
''' turns each fraction into a channel value by linear scaling and integer rounding before calling
''' ColorSpaces.HWB. ColorToPos reverses this, starting from the integer channels that
''' ColorSpaces.HWB.RGBtoHWB returns.
''' </summary>
Public Class pagMixerHWB
    Inherits pagGenericMixer

    Friend Overrides Property PageIdentifier As String = "HWB"
    Friend Overrides Property DefaultBase As SelectorBase = SelectorBase.Static
    Friend Overrides Property ChannelAMin As Double = 0
    Friend Overrides Property ChannelBMin As Double = 0
    Friend Overrides Property ChannelCMin As Double = 0
    Friend Overrides Property ChannelAMax As Double = 360
    ''' <summary>
    ''' Whiteness and blackness span 0 to 100, so PosToColor scales a position of 0.25 to 25, and
    ''' ColorToPos divides a returned 25 back to 0.25.
    ''' </summary>
    Friend Overrides Property ChannelBMax As Double = 100
    Friend Overrides Property ChannelCMax As Double = 100
    Friend Overrides Property ChannelAFixedValue As Double = 0.5
    Friend Overrides Property ChannelBFixedValue As Double = 0
    Friend Overrides Property ChannelCFixedValue As Double = 0
    Friend Overrides Property ChannelAAlwaysFixed As Boolean = True
    Friend Overrides Property ChannelBAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelCAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelAPlaneInvert As Boolean = True
    Friend Overrides Property ChannelAName As String = "Hue"
    Friend Overrides Property ChannelBName As String = "Whiteness"
    Friend Overrides Property ChannelCName As String = "Blackness"

    Friend Overrides Function PosToColor(A As Double, B As Double, C As Double) As Drawing.Color
        Return ColorSpaces.HWB.HWBtoColor(CInt(ChannelAMin + A * (ChannelAMax - ChannelAMin)),
                                          CInt(ChannelBMin + B * (ChannelBMax - ChannelBMin)),
                                          CInt(ChannelCMin + C * (ChannelCMax - ChannelCMin)))
    End Function

    Friend Overrides Sub ColorToPos(Color As System.Drawing.Color, ByRef A As Double, ByRef B As Double, ByRef C As Double)
        Dim a_hwb, b_hwb, c_hwb As Integer
        ColorSpaces.HWB.RGBtoHWB(Color.R, Color.G, Color.B, a_hwb, b_hwb, c_hwb)
        ' Because hue is divided by its full span, hue 0 maps to position 0 and hue 360 maps to
        ' position 1.
        A = (a_hwb - ChannelAMin) / (ChannelAMax - ChannelAMin)
        B = (b_hwb - ChannelBMin) / (ChannelBMax - ChannelBMin)
        C = (c_hwb - ChannelCMin) / (ChannelCMax - ChannelCMin)
    End Sub

End Class
