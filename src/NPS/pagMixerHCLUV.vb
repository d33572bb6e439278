' Defines the HCLUV mixer page with the same ranges, names and formulas as the HCL page, but
' converts through ColorSpaces.HCLUV. PosToColor turns 0 to 1 positions into hue, chroma and
' luminance numbers and asks the converter for a colour. ColorToPos splits a colour into integer
' channels and divides each by its range to get positions. Unlike the HCL page, luminance defaults
' to one half, and no channel is marked always fixed.
Option Explicit On
Option Infer Off
Option Strict On

Public Class pagMixerHCLUV : Inherits pagGenericMixer
    Friend Overrides Property PageIdentifier As String = "HCLUV"
    Friend Overrides Property ChannelAMin As Double = 0
    Friend Overrides Property ChannelBMin As Double = 0
    Friend Overrides Property ChannelCMin As Double = 0
    Friend Overrides Property ChannelAMax As Double = 360
    Friend Overrides Property ChannelBMax As Double = 100
    Friend Overrides Property ChannelCMax As Double = 100
    Friend Overrides Property ChannelAFixedValue As Double = 1 / 2
    Friend Overrides Property ChannelBFixedValue As Double = 1
    ''' <summary>
    ''' At the luminance range of 0 to 100, this position scales to 50.
    ''' </summary>
    Friend Overrides Property ChannelCFixedValue As Double = 1 / 2
    ''' <summary>
    ''' All three always-fixed flags are False.
    ''' </summary>
    Friend Overrides Property ChannelAAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelBAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelCAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelAPlaneInvert As Boolean = True
    Friend Overrides Property ChannelAName As String = "Hue"
    Friend Overrides Property ChannelBName As String = "Chroma"
    Friend Overrides Property ChannelCName As String = "Luminance"
    Friend Overrides Function PosToColor(A As Double, B As Double, C As Double) As Color
        ' With all minimums at zero, each channel is just position times maximum; hue position
        ' 0.25 gives 90.
        Return ColorSpaces.HCLUV.HCLtoColor(CInt(ChannelAMin + (A * (ChannelAMax - ChannelAMin))), CInt(ChannelBMin + (B * (ChannelBMax - ChannelBMin))), CInt(ChannelCMin + (C * (ChannelCMax - ChannelCMin))))
    End Function
    Friend Overrides Sub ColorToPos(Color As Color, ByRef A As Double, ByRef B As Double, ByRef C As Double)
        Dim AIntPlane, BIntPlane, CIntPlane As Integer
        ColorSpaces.HCLUV.RGBtoHCL(Color.R, Color.G, Color.B, AIntPlane, BIntPlane, CIntPlane)
        ' This divides by the same range that PosToColor multiplies by, so the two methods act as
        ' inverses apart from integer rounding.
        A = (AIntPlane - ChannelAMin) / (ChannelAMax - ChannelAMin)
        B = (BIntPlane - ChannelBMin) / (ChannelBMax - ChannelBMin)
        C = (CIntPlane - ChannelCMin) / (ChannelCMax - ChannelCMin)
    End Sub
End Class
