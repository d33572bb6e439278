''' <summary>
''' Enumerations giving fixed integer codes to drawing tools and layer frame disposal modes, set
''' explicitly so reordering members leaves each numeric value unchanged.
''' </summary>
Public Enum NPSTool
    RectangularSelect = 0
    Hand = 1
    FreeformSelect = 2
    Zoom = 3
    MagicWand = 4
    Gradient = 5
    Eyedropper = 6
    Fill = 7
    Pencil = 8
    Eraser = 9
    Airbrush = 10
    FilterTool = 11
    Line = 12
    Warp = 13
    Rectangle = 14
    RoundedRectangle = 15
    Ellipse = 16
    Polygon = 17
    Text = 18
    Bezier = 19
    Clone = 20
    TextureBrush = 21
    Brush = 22
    CustomBrush = 23
End Enum

Public Enum NPSLayerFrameDisposalMode
    ''' <summary>
    ''' Brackets let the reserved word Default serve as a member name.
    ''' </summary>
    [Default] = 0
    Combine = 1
    Background = 2
    Previous = 3
End Enum
