Public Module Enums

    ''' <summary>
    ''' Each value is a distinct bit. Each grid row uses one hex digit and each column one bit
    ''' within it.
    ''' </summary>
    Public Enum Compass As Integer
        North = &H2
        East = &H40
        South = &H200
        West = &H10
        'Corners:
        Northwest = &H1
        Northeast = &H4
        Southwest = &H100
        Southeast = &H400
        'The centre cell of the grid: no direction; the warp tool's "Auto".
        Center = &H20
        Auto = Center
        'No bit set; read and written as Northwest.
        NewPicks = 0
        'Short names used by scripts:
        N = North
        NE = Northeast
        E = East
        SE = Southeast
        S = South
        SW = Southwest
        W = West
        NW = Northwest
    End Enum

    Public Enum NPSDialogIcon As Integer
        None = 0
        Critical = 1
        Exclamation = 2
        Information = 3
        Question = 4
    End Enum

    ''' <summary>
    ''' Distinct bits, so buttons combine with Or.
    ''' </summary>
    Public Enum NPSDialogButtonFlags As Integer
        None = 0
        OK = &H1
        Cancel = &H2
        Yes = &H4
        No = &H8
        Abort = &H10
        Retry = &H20
        Ignore = &H40
        Help = &H80
    End Enum
End Module
