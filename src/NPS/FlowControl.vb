''' <summary>
''' Enumerates drawing phases and drawing tools with explicit values, so reordering members never
''' changes their numbers.
''' </summary>
Public Enum NPSDrawingState
    ''' <summary>
    ''' Idle is -1 so that the active phases Begin, Perform and End keep the values 0 to 2.
    ''' </summary>
    Idle = -1
    Begin = 0
    Perform = 1
    [End] = 2
End Enum

Public Enum NPSDrawingTool
    Pointer = 0
    Move = 1
    RectangularSelect = 2
    Hand = 3
    FreeformSelect = 4
    Zoom = 5
    MagicWand = 6
    Gradient = 7
    Eyedropper = 8
    Fill = 9
    Pencil = 10
    Eraser = 11
    Airbrush = 12
    FilterTool = 13
    Line = 14
    Warp = 15
    BasicRectangle = 16
    RoundedRectangle = 17
    Ellipse = 18
    Polygon = 19
    Text = 20
    Bezier = 21
    Clone = 22
    TextureBrush = 23
    Brush = 24
    CustomBrush = 25
End Enum
