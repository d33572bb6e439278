' Defines the HSL mixer page, mapping 0 to 1 positions onto hue 0 to 360 and saturation and
' lightness 0 to 255. PosToColor scales the positions, rounds them to integers and passes them to
' ColorSpaces.HSL to build a colour. ColorToPos asks the converter for integer HSL values and
' divides each by its range. The 0 to 255 ranges for saturation and lightness set this page apart
' from the two HCL pages.
Option Explicit On
Option Infer Off
Option Strict On

Public Class pagMixerHSL : Inherits pagGenericMixer
    Friend Overrides Property PageIdentifier As String = "HSL"
    Friend Overrides Property ChannelAMin As Double = 0
    Friend Overrides Property ChannelBMin As Double = 0
    Friend Overrides Property ChannelCMin As Double = 0
    Friend Overrides Property ChannelAMax As Double = 360
    Friend Overrides Property ChannelBMax As Double = 255
    ''' <summary>
    ''' Saturation and lightness use 0 to 255 here, not the 0 to 100 used by the HCL pages.
    ''' </summary>
    Friend Overrides Property ChannelCMax As Double = 255
    Friend Overrides Property ChannelAFixedValue As Double = 1 / 2
    Friend Overrides Property ChannelBFixedValue As Double = 1
    Friend Overrides Property ChannelCFixedValue As Double = 1 / 2
    Friend Overrides Property ChannelAAlwaysFixed As Boolean = True
    Friend Overrides Property ChannelBAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelCAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelAPlaneInvert As Boolean = True
    Friend Overrides Property ChannelAName As String = "Hue"
    Friend Overrides Property ChannelBName As String = "Saturation"
    Friend Overrides Property ChannelCName As String = "Lightness"
    Friend Overrides Function PosToColor(A As Double, B As Double, C As Double) As Color
        ' CInt rounds halves to the nearest even number, so lightness 0.5 scales to 127.5 and
        ' becomes 128.
        Return ColorSpaces.HSL.HSLtoColor(CInt(ChannelAMin + (A * (ChannelAMax - ChannelAMin))), CInt(ChannelBMin + (B * (ChannelBMax - ChannelBMin))), CInt(ChannelCMin + (C * (ChannelCMax - ChannelCMin))))
    End Function
    Friend Overrides Sub ColorToPos(Color As Color, ByRef A As Double, ByRef B As Double, ByRef C As Double)
        Dim AIntPlane, BIntPlane, CIntPlane As Integer
        ColorSpaces.HSL.RGBtoHSL(Color.R, Color.G, Color.B, AIntPlane, BIntPlane, CIntPlane)
        ' A saturation of 255 gives position 1.0 on the next line; lightness 128 gives about
        ' 0.502.
        A = (AIntPlane - ChannelAMin) / (ChannelAMax - ChannelAMin)
        B = (BIntPlane - ChannelBMin) / (ChannelBMax - ChannelBMin)
        C = (CIntPlane - ChannelCMin) / (ChannelCMax - ChannelCMin)
    End Sub
End Class
