''' <summary>
''' Names the fixed numeric codes shared across the program: compass directions, dialog icons and
''' dialog button sets. Many members are aliases that share a value with another member, so callers
''' may use any of the names and get the same number. Compass and NPSDialogButtonFlags give each
''' choice its own bit, so values can be combined and tested with And and Or. NPSDialogIcon is
''' instead a plain count from 0 to 4.
''' </summary>
Public Module Enums

    ''' <summary>
    ''' Lays the directions out as a 3 by 3 grid, with one hex digit per row and one bit per column,
    ''' so a direction's value is 1 shifted left by row times 4 plus column. For example, Southeast
    ''' is row 2, column 2, which gives a shift of 10 and the value &amp;H400.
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
        'The centre cell of the grid: the warp tool's "Auto", which pushes along the stroke.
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

    ''' <summary>
    ''' Icons are single choices, not flags, so combining two of them with Or gives another icon's
    ''' number rather than both icons.
    ''' </summary>
    Public Enum NPSDialogIcon As Integer
        None = 0
        Critical = 1
        Exclamation = 2
        Information = 3
        Question = 4
        ' Other names the callers use for the same icons.
        NoIcon = None
        [Error] = Critical
        ErrorIcon = Critical
        NPSDialogIcon_Message = Critical
        Warning = Exclamation
        NPSDialogWarningIcon = Exclamation
        vbWarning = Exclamation
        idExclamation = Exclamation
        Info = Information
        Asterisk = Information
        NPSDialogInformationIcon = Information
        Check = Information
        NPSDialogQuestionIcon = Question
        QuestionMark = Question
        Help = Question
    End Enum

    ''' <summary>
    ''' Each button takes one bit in the low byte, and a set of buttons is the Or of its bits.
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
        ' Other names the callers use for the same buttons and sets of buttons.
        btnNone = None
        NPSDialogNoButtons = None
        NPSDialogButtonNone = None
        NA = None
        OkButton = OK
        btnOK = OK
        btnOkay = OK
        Okay = OK
        nsOK = OK
        OKOnly = OK
        vbOKOnly = OK
        NPSDialogButtonOK = OK
        NPSDialogButton1 = OK
        Button1 = OK
        btnSingleClose = OK
        Right = OK
        [Default] = OK
        CancelButton = Cancel
        btnCancel = Cancel
        Button2 = Cancel
        NPSDialogButton2 = Cancel
        Index2 = Cancel
        [Exit] = Cancel
        YesButton = Yes
        btnYes = Yes
        YesOnly = Yes
        Button3 = Yes
        NoButton = No
        btnNo = No
        Button4 = No
        NPSDialogButton4 = No
        Remind = No
        AbortButton = Abort
        ''' <summary>
        ''' Because aliases share values, Enum.ToString on a value such as 3 may return any one of
        ''' the names for that value.
        ''' </summary>
        OKCancel = OK Or Cancel
        OK_Cancel = OK Or Cancel
        NPSDialogYesNo = OK Or Cancel
        YesNo = Yes Or No
        YesNoButtonSet = Yes Or No
        NPSDialogOverwriteNoButtons = Yes Or No
        ''' <summary>
        ''' Yes, No and Cancel are &amp;H4, &amp;H8 and &amp;H2, which Or together to &amp;HE.
        ''' </summary>
        YesNoCancel = Yes Or No Or Cancel
        Yes_No_Cancel = Yes Or No Or Cancel
        NPSDialogButtonAbortRetryIgnore = Abort Or Retry Or Ignore
        ''' <summary>
        ''' Sets all eight bits from OK (&amp;H1) to Help (&amp;H80).
        ''' </summary>
        All = &HFF
    End Enum
End Module
