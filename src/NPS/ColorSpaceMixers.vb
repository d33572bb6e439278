' Four mixer pages convert between a Color and three channel positions by overriding members
' declared by pagGenericMixer. Each page sets a Min, Max, fixed value and name for every channel,
' plus an identifier, then implements PosToColor and ColorToPos as a pair. Except on the proof
' page, PosToColor maps a position p to Min + p * (Max - Min), rounds it with CInt and passes the
' three values to a ColorSpaces converter or to Color.FromArgb. ColorToPos applies the inverse,
' (value - Min) / (Max - Min), so a value of Min gives 0 and a value of Max gives 1.
Imports Zentavia.NPS.ColorSpaces

''' <summary>
''' pagMixerLUV - Generic mixer page module for channel mixing (LUV)
''' </summary>
Public Class pagMixerLUV : Inherits pagGenericMixer

#Region "Settings"

    ''' <summary>
    ''' Identifier that tells this page apart from the other mixers; each of the four pages here
    ''' uses a different string.
    ''' </summary>
    Friend Overrides Property PageIdentifier As String = "LUV"

    ''' <summary>
    ''' L spans 0 to 100, while U and V share -128 to 127, so a position of 0.5 gives 50 for L but
    ''' -0.5 for U and V before rounding.
    ''' </summary>
    Friend Overrides Property ChannelAMin As Double = 0
    Friend Overrides Property ChannelBMin As Double = -128
    Friend Overrides Property ChannelCMin As Double = -128

    Friend Overrides Property ChannelAMax As Double = 100
    Friend Overrides Property ChannelBMax As Double = 127
    Friend Overrides Property ChannelCMax As Double = 127

    Friend Overrides Property ChannelAFixedValue As Double = 0.5
    Friend Overrides Property ChannelBFixedValue As Double = 0.5
    Friend Overrides Property ChannelCFixedValue As Double = 0.5

    Friend Overrides Property ChannelAAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelBAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelCAlwaysFixed As Boolean = False

    ''' <summary>
    ''' Of the four pages shown, only this one overrides the plane-swap settings, and it turns both
    ''' on.
    ''' </summary>
    Friend Overrides Property ChannelABPlaneSwap As Boolean = True
    Friend Overrides Property ChannelCAPlaneSwap As Boolean = True

    Friend Overrides Property ChannelAName As String = "L"
    Friend Overrides Property ChannelBName As String = "U"
    Friend Overrides Property ChannelCName As String = "V"
#End Region

#Region "Functions"


    Friend Overrides Function PosToColor(A As Double, B As Double, C As Double) As Color

        ' CInt rounds halves to the nearest even number, so U at position 0.5 gives -128 + 127.5 =
        ' -0.5, which becomes 0. L at 0.5 gives exactly 50. Any fractional channel value is
        ' dropped before LUVToColor receives it.
        Return LUV.LUVToColor(
            CInt(ChannelAMin + A * (ChannelAMax - ChannelAMin)),
            CInt(ChannelBMin + B * (ChannelBMax - ChannelBMin)),
            CInt(ChannelCMin + C * (ChannelCMax - ChannelCMin))
            )
    End Function

    Friend Overrides Sub ColorToPos(Color As Color, ByRef A As Double, ByRef B As Double, ByRef C As Double)
        Dim lr As Byte = Color.R
        Dim lg As Byte = Color.G
        Dim lb As Byte = Color.B
        Dim l As Double
        Dim u As Double
        Dim v As Double

        ' RGBToLUV returns l, u and v through ByRef Double arguments, so this half of the round
        ' trip does no integer rounding.
        LUV.RGBToLUV(lr, lg, lb, l, u, v)

        ' No clamping is applied, so a U or V outside -128 to 127 yields a position below 0 or
        ' above 1. A u of 0 lands at 128 / 255, about 0.502.
        A = (l - ChannelAMin) / (ChannelAMax - ChannelAMin)
        B = (u - ChannelBMin) / (ChannelBMax - ChannelBMin)
        C = (v - ChannelCMin) / (ChannelCMax - ChannelCMin)

    End Sub
#End Region

End Class

''' <summary>
''' pagMixerRGB - Generic mixer page module for channel mixing (RGB)
''' </summary>
Public Class pagMixerRGB : Inherits pagGenericMixer

#Region "Settings"

    Friend Overrides Property PageIdentifier As String = "RGB"

    ''' <summary>
    ''' This is the only page that overrides DefaultBase, and it chooses SelectorBase.Static.
    ''' </summary>
    Friend Overrides Property DefaultBase As SelectorBase = SelectorBase.Static

    Friend Overrides Property ChannelAMin As Double = 0
    Friend Overrides Property ChannelBMin As Double = 0
    Friend Overrides Property ChannelCMin As Double = 0

    ''' <summary>
    ''' All three channels use the byte range 0 to 255, so positions map directly onto Color.R, G
    ''' and B.
    ''' </summary>
    Friend Overrides Property ChannelAMax As Double = 255
    Friend Overrides Property ChannelBMax As Double = 255
    Friend Overrides Property ChannelCMax As Double = 255

    Friend Overrides Property ChannelAFixedValue As Double = 0
    Friend Overrides Property ChannelBFixedValue As Double = 0
    Friend Overrides Property ChannelCFixedValue As Double = 0

    Friend Overrides Property ChannelAAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelBAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelCAlwaysFixed As Boolean = False

    Friend Overrides Property ChannelAName As String = "Red"
    Friend Overrides Property ChannelBName As String = "Green"
    Friend Overrides Property ChannelCName As String = "Blue"
#End Region

#Region "Functions"


    Friend Overrides Function PosToColor(A As Double, B As Double, C As Double) As Color

        ' The three-argument Color.FromArgb sets alpha to 255 and throws ArgumentException if any
        ' component falls outside 0 to 255, so positions must stay within 0 to 1. A position of
        ' 0.5 gives 127.5, which CInt rounds to 128.
        Return Color.FromArgb(
            CInt(ChannelAMin + A * (ChannelAMax - ChannelAMin)),
            CInt(ChannelBMin + B * (ChannelBMax - ChannelBMin)),
            CInt(ChannelCMin + C * (ChannelCMax - ChannelCMin))
            )
    End Function

    Friend Overrides Sub ColorToPos(Color As Color, ByRef A As Double, ByRef B As Double, ByRef C As Double)
        ' Dividing by 255 gives R = 128 a position of about 0.50196, and PosToColor turns that
        ' back into exactly 128.
        A = (Color.R - ChannelAMin) / (ChannelAMax - ChannelAMin)
        B = (Color.G - ChannelBMin) / (ChannelBMax - ChannelBMin)
        C = (Color.B - ChannelCMin) / (ChannelCMax - ChannelCMin)
    End Sub
#End Region

End Class

''' <summary>
''' pagMixerRGBProof - Generic mixer page module for channel mixing (RGB proof)
''' </summary>
Public Class pagMixerRGBProof : Inherits pagGenericMixer

#Region "Settings"

    ''' <summary>
    ''' The channel ranges match the RGB page, but PosToColor below does not read them.
    ''' </summary>
    Friend Overrides Property PageIdentifier As String = "RGB_PROOF_INTERNAL"

    Friend Overrides Property ChannelAMin As Double = 0
    Friend Overrides Property ChannelBMin As Double = 0
    Friend Overrides Property ChannelCMin As Double = 0

    Friend Overrides Property ChannelAMax As Double = 255
    Friend Overrides Property ChannelBMax As Double = 255
    Friend Overrides Property ChannelCMax As Double = 255

    Friend Overrides Property ChannelAFixedValue As Double = 0.5
    Friend Overrides Property ChannelBFixedValue As Double = 0.5
    Friend Overrides Property ChannelCFixedValue As Double = 0.5

    Friend Overrides Property ChannelAAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelBAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelCAlwaysFixed As Boolean = False

    Friend Overrides Property ChannelAName As String = "Rp"
    Friend Overrides Property ChannelBName As String = "Gp"
    Friend Overrides Property ChannelCName As String = "Bp"
#End Region

#Region "Functions"


    ''' <summary>
    ''' Each position is scaled by 255 directly, and the resulting RGB triple is converted to
    ''' integer HCL and back, so the returned color is whatever the integer h, bch and l values
    ''' reproduce.
    ''' </summary>
    Friend Overrides Function PosToColor(A As Double, B As Double, C As Double) As Color

        Dim r As Integer = CInt(A * 255)
        Dim g As Integer = CInt(B * 255)
        Dim bl As Integer = CInt(C * 255)

        Dim h As Integer
        Dim bch As Integer
        Dim l As Integer
        ' RGBtoHCL fills h, bch and l through ByRef Integer arguments, and HCLtoColor then uses
        ' them unchanged.
        HCL.RGBtoHCL(r, g, bl, h, bch, l)

        Return HCL.HCLtoColor(h, bch, l)

    End Function

    Friend Overrides Sub ColorToPos(Color As Color, ByRef A As Double, ByRef B As Double, ByRef C As Double)
    End Sub
#End Region

End Class

''' <summary>
''' pagMixerXYZ - Generic mixer page module for channel mixing (XYZ)
''' </summary>
Public Class pagMixerXYZ : Inherits pagGenericMixer

#Region "Settings"

    Friend Overrides Property PageIdentifier As String = "XYZ"

    Friend Overrides Property ChannelAMin As Double = 0
    Friend Overrides Property ChannelBMin As Double = 0
    Friend Overrides Property ChannelCMin As Double = 0

    ''' <summary>
    ''' The maxima for X, Y and Z are 95, 100 and 108, so one position yields different values per
    ''' channel: 0.5 gives 47.5, 50 and 54.
    ''' </summary>
    Friend Overrides Property ChannelAMax As Double = 95
    Friend Overrides Property ChannelBMax As Double = 100
    Friend Overrides Property ChannelCMax As Double = 108

    Friend Overrides Property ChannelAFixedValue As Double = 0
    Friend Overrides Property ChannelBFixedValue As Double = 0
    Friend Overrides Property ChannelCFixedValue As Double = 0

    Friend Overrides Property ChannelAAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelBAlwaysFixed As Boolean = False
    Friend Overrides Property ChannelCAlwaysFixed As Boolean = False

    Friend Overrides Property ChannelAName As String = "X"
    Friend Overrides Property ChannelBName As String = "Y"
    Friend Overrides Property ChannelCName As String = "Z"
#End Region

#Region "Functions"


    Friend Overrides Function PosToColor(A As Double, B As Double, C As Double) As Color

        ' CInt rounds halves to even, so position 0.5 turns X = 47.5 into 48, while Y = 50 and Z =
        ' 54 are already whole.
        Return XYZ.XYZtoColor(
            CInt(ChannelAMin + A * (ChannelAMax - ChannelAMin)),
            CInt(ChannelBMin + B * (ChannelBMax - ChannelBMin)),
            CInt(ChannelCMin + C * (ChannelCMax - ChannelCMin))
            )
    End Function

    Friend Overrides Sub ColorToPos(Color As Color, ByRef A As Double, ByRef B As Double, ByRef C As Double)
        Dim r As Byte = Color.R
        Dim g As Byte = Color.G
        Dim bl As Byte = Color.B
        Dim x As Integer
        Dim y As Integer
        Dim z As Integer

        ' RGBtoXYZ returns x, y and z as Integers, so the resulting positions move in whole-unit
        ' steps: 1/95 for X, 0.01 for Y and 1/108 for Z.
        XYZ.RGBtoXYZ(r, g, bl, x, y, z)

        ' As on the other pages nothing is clamped, so a component above its Max gives a position
        ' above 1, and a component of 0 maps to 0.
        A = (x - ChannelAMin) / (ChannelAMax - ChannelAMin)
        B = (y - ChannelBMin) / (ChannelBMax - ChannelBMin)
        C = (z - ChannelCMin) / (ChannelCMax - ChannelCMin)
    End Sub
#End Region

End Class
