''' <summary>
''' Enumerates zoom modes, scroll directions, wheel settings, paint errors and frame disposal
''' methods; only NPSPaintError sets explicit values.
''' </summary>
Public Enum ZoomMode
    Absolute
    FitWhole
    FitWidth
    FitHeight
End Enum

Public Enum ScrollDirection
    [Default]
    Horizontal
    Vertical
End Enum

Public Enum NPSScrollWheelAction
    NormalScroll
    Disabled
    ForceHorizontal
    ForceVertical
    Zoom
    DrawWidth
    CycleColor
End Enum

Public Enum NPSScrollWheelMode
    Disabled
    Smooth
    Discrete
    Absolute
End Enum

Public Enum NPSPaintError
    ''' <summary>
    ''' None is 0, so a zero value reads as no error.
    ''' </summary>
    None = 0
    NoCloneSource = 1
    NoTexture = 2
    NoCustomBrush = 3
    NoFilter = 4
    CannotMoveBackground = 5
    CannotEditLockedLayer = 6
    OutsideLayerBounds = 7
    NotEnoughPixelsSelected = 8
    MaxZoomExceeded = 9
    CannotUndoRedoObject = 10
    CannotEditWhileAnimationPlaying = 11
    ''' <summary>
    ''' Other is 255, which leaves 12 to 254 free for new specific errors.
    ''' </summary>
    Other = 255
End Enum

Public Enum NPSLayerFrameDisposalMethod
    [Default]
    Combine
    Background
    Previous
End Enum
