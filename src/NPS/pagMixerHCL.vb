' Defines the HCL page of a colour mixer by filling in the base mixer's per-channel settings and
' two conversions. PosToColor scales each position from the 0 to 1 range onto its channel range,
' then asks ColorSpaces.HCL for an RGB colour. ColorToPos does the reverse, dividing the channel
' values by their ranges. The two must use the same Min and Max values so that a colour converted
' both ways lands near its start.
Option Explicit On
Option Infer Off
Option Strict On

Public Class pagMixerHCL : Inherits pagGenericMixer
    Friend Overrides Property PageIdentifier As String = "HCL"
    Friend Overrides Property ChannelAMin As Double = 0
    Friend Overrides Property ChannelBMin As Double = 0
    Friend Overrides Property ChannelCMin As Double = 0
    Friend Overrides Property ChannelAMax As Double = 360
    Friend Overrides Property ChannelBMax As Double = 100
    Friend Overrides Property ChannelCMax As Double = 100
    ''' <summary>
    ''' The fixed values lie in the 0 to 1 range that PosToColor takes as input.
    ''' </summary>
    Friend Overrides Property ChannelAFixedValue As Double = 1 / 2
    Friend Overrides Property ChannelBFixedValue As Double = 1
    Friend Overrides Property ChannelCFixedValue As Double = 3 / 4
    ''' <summary>
    ''' Hue is the only channel here marked always fixed.
    ''' </summary>
    Friend Overrides Property ChannelAAlwaysFixed As Boolean = True
    Friend Overrides Property ChannelBAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelCAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelAPlaneInvert As Boolean = True
    Friend Overrides Property ChannelAName As String = "Hue"
    Friend Overrides Property ChannelBName As String = "Chroma"
    Friend Overrides Property ChannelCName As String = "Luminance"
    Friend Overrides Function PosToColor(A As Double, B As Double, C As Double) As Color
        ' CInt rounds each scaled value to a whole number, so inputs 0.5, 1 and 0.75 become 180,
        ' 100 and 75.
        Return ColorSpaces.HCL.HCLtoColor(CInt(ChannelAMin + (A * (ChannelAMax - ChannelAMin))), CInt(ChannelBMin + (B * (ChannelBMax - ChannelBMin))), CInt(ChannelCMin + (C * (ChannelCMax - ChannelCMin))))
    End Function
    Friend Overrides Sub ColorToPos(Color As Color, ByRef A As Double, ByRef B As Double, ByRef C As Double)
        Dim AIntPlane, BIntPlane, CIntPlane As Integer
        ' The converter writes integer channel values into the three locals through ByRef.
        ColorSpaces.HCL.RGBtoHCL(Color.R, Color.G, Color.B, AIntPlane, BIntPlane, CIntPlane)
        ' Integer minus Double gives a Double, so this is not integer division; a hue of 90 gives
        ' 0.25.
        A = (AIntPlane - ChannelAMin) / (ChannelAMax - ChannelAMin)
        B = (BIntPlane - ChannelBMin) / (ChannelBMax - ChannelBMin)
        C = (CIntPlane - ChannelCMin) / (ChannelCMax - ChannelCMin)
    End Sub
End Class
