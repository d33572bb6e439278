''' <summary>
''' Two mixer pages, one for YUV and one for Yxy, supply channel limits, names and conversion
''' routines to pagGenericMixer. Each channel position is a fraction where 0 maps to the channel's
''' Min and 1 to its Max. PosToColor scales the three fractions linearly into channel values and
''' converts them to a color. ColorToPos converts a color's RGB bytes into channel values and
''' divides them back into fractions, so the two methods undo each other up to rounding.
''' </summary>
Public Class pagMixerYUV
    Inherits pagGenericMixer
    Friend Overrides Property PageIdentifier As String = "YUV"
    Friend Overrides Property ChannelAMin As Double = 16
    Friend Overrides Property ChannelBMin As Double = 16
    Friend Overrides Property ChannelCMin As Double = 16
    ''' <summary>
    ''' Y spans 16 to 235 (219 steps) while U and V span 16 to 239 (223 steps), so each channel
    ''' scales by its own range.
    ''' </summary>
    Friend Overrides Property ChannelAMax As Double = 235
    Friend Overrides Property ChannelBMax As Double = 239
    Friend Overrides Property ChannelCMax As Double = 239
    Friend Overrides Property ChannelAFixedValue As Double = 0.5
    Friend Overrides Property ChannelBFixedValue As Double = 0.5
    Friend Overrides Property ChannelCFixedValue As Double = 0.5
    Friend Overrides Property ChannelAAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelBAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelCAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelAName As String = "Y"
    Friend Overrides Property ChannelBName As String = "U"
    Friend Overrides Property ChannelCName As String = "V"
    Friend Overrides Function PosToColor(A As Double, B As Double, C As Double) As Drawing.Color
        ' CInt rounds half to even: A = 0.5 gives 16 + 0.5 × 219 = 125.5, which becomes 126.
        Return ColorSpaces.YUV.YUVtoColor(CInt(ChannelAMin + A * (ChannelAMax - ChannelAMin)), CInt(ChannelBMin + B * (ChannelBMax - ChannelBMin)), CInt(ChannelCMin + C * (ChannelCMax - ChannelCMin)))
    End Function
    Friend Overrides Sub ColorToPos(Color As Drawing.Color, ByRef A As Double, ByRef B As Double, ByRef C As Double)
        Dim P1 As Integer
        Dim P2 As Integer
        Dim P3 As Integer
        ColorSpaces.YUV.RGBtoYUV(Color.R, Color.G, Color.B, P1, P2, P3)
        ' Dividing by the range undoes the scaling in PosToColor: Y = 235 gives (235 − 16) / 219 =
        ' 1, and a value below 16 would give a negative fraction.
        A = (P1 - ChannelAMin) / (ChannelAMax - ChannelAMin)
        B = (P2 - ChannelBMin) / (ChannelBMax - ChannelBMin)
        C = (P3 - ChannelCMin) / (ChannelCMax - ChannelCMin)
    End Sub
End Class
Public Class pagMixerYxy
    Inherits pagGenericMixer
    Friend Overrides Property PageIdentifier As String = "Yxy"
    Friend Overrides Property ChannelAMin As Double = 0
    Friend Overrides Property ChannelBMin As Double = 0
    Friend Overrides Property ChannelCMin As Double = 0
    Friend Overrides Property ChannelAMax As Double = 100
    Friend Overrides Property ChannelBMax As Double = 100
    Friend Overrides Property ChannelCMax As Double = 100
    Friend Overrides Property ChannelAFixedValue As Double = 0
    Friend Overrides Property ChannelBFixedValue As Double = 0
    Friend Overrides Property ChannelCFixedValue As Double = 0
    Friend Overrides Property ChannelAAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelBAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelCAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelAName As String = "Y"
    Friend Overrides Property ChannelBName As String = "x"
    Friend Overrides Property ChannelCName As String = "y"
    Friend Overrides Function PosToColor(A As Double, B As Double, C As Double) As Drawing.Color
        ' Unlike the YUV page, the scaled values pass to the converter as Doubles without
        ' rounding.
        Return ColorSpaces.Yxy.YxytoColor(ChannelAMin + A * (ChannelAMax - ChannelAMin), ChannelBMin + B * (ChannelBMax - ChannelBMin), ChannelCMin + C * (ChannelCMax - ChannelCMin))
    End Function
    Friend Overrides Sub ColorToPos(Color As Drawing.Color, ByRef A As Double, ByRef B As Double, ByRef C As Double)
        ' The converter's outputs land in Integer variables, so with a 0 to 100 range each
        ' fraction is a multiple of 0.01; for example, 37 gives 0.37.
        Dim P1 As Integer
        Dim P2 As Integer
        Dim P3 As Integer
        ColorSpaces.Yxy.RGBtoYxy(Color.R, Color.G, Color.B, P1, P2, P3)
        A = (P1 - ChannelAMin) / (ChannelAMax - ChannelAMin)
        B = (P2 - ChannelBMin) / (ChannelBMax - ChannelBMin)
        C = (P3 - ChannelCMin) / (ChannelCMax - ChannelCMin)
    End Sub
End Class
