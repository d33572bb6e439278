''' <summary>
''' Enumerates layer color, transparency and blending modes, blending categories, color usage,
''' outline styles, renderers and palette choices; members without explicit values count from zero.
''' </summary>
Public Enum NPSLayerColorMode
    TrueColor
    HighColor
    WebSafe
    Grayscale
    Bitmap
    Palette
    Indexed
End Enum

Public Enum NPSLayerTransparencyMode
    AlphaChannel
    AlphaBit
    TransparentColor
    None
End Enum

Public Enum NPSLayerBlendingMode
    Normal
    Dissolve
    Keyed
    Multiply
    Screen
    Overlay
    HardLight
    SoftLight
    HardMix
    ColorDodge
    ColorBurn
    Add
    Subtract
    Divide
    Difference
    Exclusion
    LightenOnly
    DarkenOnly
    LighterColor
    DarkerColor
    BitwiseAND
    BitwiseOR
    BitwiseXOR
    BitwiseXNOR
    BitwiseOverIMPBase
    BitwiseBaseIMPOver
    RGBRed
    RGBGreen
    RGBBlue
    RGBAverage
    HSLHue
    HSLSaturation
    HSLColor
    HSLLightness
    HSLRollHue
    ''' <summary>
    ''' Unknown is pinned at 999, clear of the consecutive values 0 to 34, so appending blending
    ''' modes does not collide with it.
    ''' </summary>
    Unknown = 999
End Enum

Public Enum NPSLayerBlendingModeCategory
    Alpha
    DodgeBurn
    Arithmetic
    Bitwise
    RGB
    HSL
    ''' <summary>
    ''' Unknown is pinned at 99, well above the categories Alpha 0 through HSL 5.
    ''' </summary>
    Unknown = 99
End Enum

Public Enum NPSColorUsage
    Unspecified
    Foreground
    Background
    TransparentBackground
End Enum


Public Enum NPSSelectionOutlineStyle
    Dashed
    Translucent
End Enum

Public Enum NPSLayerRenderer
    DotNet
    NPS
    NPSUnmanaged
End Enum

Public Enum NPSGeneratedPalette
    MedianCut
    UniformRGB
    UniformHSL
    UniformLab
    MostCommon
    FirstX
End Enum

Public Enum NPSFixedPalette
    Halftone
    VGA
    WinSystem
    MacSystem
    WebSafe
    Grayscale
    Monochrome
    ''' <summary>
    ''' PromptLoadFromFile is 7, following the seven fixed palettes numbered 0 to 6.
    ''' </summary>
    PromptLoadFromFile
End Enum

Public Enum NPSPaletteColorCyclingMode
    None
    GradOnce
    GradLinear
    GradWave
    GradVertical
    Random
End Enum
