''' <summary>
''' Maps between colors and three fractional positions for a hue/saturation/value mixer page, and
''' gives the base mixer each channel's range, name and fixed settings. PosToColor scales each
''' fraction linearly into its channel's range and rounds the result to an integer before asking
''' ColorSpaces.HSV for the color. ColorToPos runs ColorSpaces.HSV.RGBtoHSV and divides each integer
''' result back into a fraction, so the two methods undo each other up to that rounding.
''' </summary>
Public Class pagMixerHSV
    Inherits pagGenericMixer

    Friend Overrides Property PageIdentifier As String = "HSV"
    Friend Overrides Property ChannelAMin As Double = 0
    Friend Overrides Property ChannelBMin As Double = 0
    Friend Overrides Property ChannelCMin As Double = 0
    Friend Overrides Property ChannelAMax As Double = 360
    Friend Overrides Property ChannelBMax As Double = 255
    Friend Overrides Property ChannelCMax As Double = 255
    Friend Overrides Property ChannelAFixedValue As Double = 0.5
    Friend Overrides Property ChannelBFixedValue As Double = 1
    Friend Overrides Property ChannelCFixedValue As Double = 1
    Friend Overrides Property ChannelAAlwaysFixed As Boolean = True
    Friend Overrides Property ChannelBAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelCAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelAPlaneInvert As Boolean = True
    Friend Overrides Property ChannelAName As String = "Hue"
    Friend Overrides Property ChannelBName As String = "Saturation"
    Friend Overrides Property ChannelCName As String = "Value"

    Friend Overrides Function PosToColor(A As Double, B As Double, C As Double) As Drawing.Color
        ' Each channel value is min + fraction × span. For example, A = 0.5 gives hue 180. B = 0.5
        ' gives 127.5, which CInt rounds to 128 because midpoints go to the even integer.
        Return ColorSpaces.HSV.HSVtoColor(CInt(ChannelAMin + A * (ChannelAMax - ChannelAMin)),
                                          CInt(ChannelBMin + B * (ChannelBMax - ChannelBMin)),
                                          CInt(ChannelCMin + C * (ChannelCMax - ChannelCMin)))
    End Function

    Friend Overrides Sub ColorToPos(Color As System.Drawing.Color, ByRef A As Double, ByRef B As Double, ByRef C As Double)
        Dim a_hsv, b_hsv, c_hsv As Integer
        ColorSpaces.HSV.RGBtoHSV(Color.R, Color.G, Color.B, a_hsv, b_hsv, c_hsv)
        A = (a_hsv - ChannelAMin) / (ChannelAMax - ChannelAMin)
        B = (b_hsv - ChannelBMin) / (ChannelBMax - ChannelBMin)
        C = (c_hsv - ChannelCMin) / (ChannelCMax - ChannelCMin)
    End Sub

End Class
