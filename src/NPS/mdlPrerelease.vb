Module mdlPrerelease
    ''' <summary>
    ''' Every field is a plain string and stays Nothing until set.
    ''' </summary>
    Public Structure NPSFeedbackContent
        Dim Version As String
        Dim Severity As String
        Dim FeedbackType As String
        Dim Description As String
        Dim StepsToReproduce As String
        Dim AdditionalInfo As String
        Dim SubName As String
        Dim SubEmail As String
        Dim OS As String
        Dim Architecture As String
        Dim Reporter As String
    End Structure
    Public Enum NPSDebugOption As Integer
        'The order of these options has to be 0-Never, 1-Prerelease(Debug) only, and 2-Always and cannot be changed.
        Never = 0
        PrereleaseOnly = 1
        Always = 2
    End Enum
    ''' <summary>
    ''' Returns False unless IncludeBetas is True, in which case it returns True.
    ''' </summary>
    Public Function IsDebugBuild(Optional IncludeBetas As Boolean = False) As Boolean
        IsDebugBuild = False
        If IncludeBetas Then IsDebugBuild = IsDebugBuild Or True
    End Function

    ''' <summary>
    ''' Reads the developer (debug) settings
    ''' </summary>
    Public Sub GetDebugSettings()

        ' These reads return their defaults when the main INI isn't loaded yet, so call this after
        ' LoadConfigurationFiles.
        Dim TitleDebug As NPSDebugOption = NPSSettings.ReadSetting("Developer.ExtendedTitle", NPSDebugOption.PrereleaseOnly)
        Dim DebugMenuDebug As NPSDebugOption = NPSSettings.ReadSetting("Developer.DebugMenu", NPSDebugOption.PrereleaseOnly)
        ' Only the feedback link tests IsDebugBuild(True), which is always True, so PrereleaseOnly
        ' shows the link. Every other PrereleaseOnly option below stays off.
        Dim FeedbackDebug As NPSDebugOption = NPSSettings.ReadSetting("Developer.FeedbackLink", NPSDebugOption.PrereleaseOnly)
        Dim DebugWebUIDebug As NPSDebugOption = NPSSettings.ReadSetting("Developer.DebugWebUI", NPSDebugOption.Never)
        Dim DebugWebControlsDebug As NPSDebugOption = NPSSettings.ReadSetting("Developer.DebugWebControls", NPSDebugOption.PrereleaseOnly)
        Dim HighlightExtensionsDebug As NPSDebugOption = NPSSettings.ReadSetting("Developer.HighlightExtensions", NPSDebugOption.Never)
        Dim HighlightScriptablesDebug As NPSDebugOption = NPSSettings.ReadSetting("Developer.HighlightScriptables", NPSDebugOption.Never)

        'Set whether or not to display a debug title
        UseDebugTitle = (TitleDebug = NPSDebugOption.Always OrElse (TitleDebug = NPSDebugOption.PrereleaseOnly AndAlso IsDebugBuild()))
        'Set whether or not to display the Paint Debug menu
        ShowDebugMenu = (DebugMenuDebug = NPSDebugOption.Always OrElse (DebugMenuDebug = NPSDebugOption.PrereleaseOnly AndAlso IsDebugBuild()))
        'Set whether or not to display the feedback link
        ShowFeedbackLink = (FeedbackDebug = NPSDebugOption.Always OrElse (FeedbackDebug = NPSDebugOption.PrereleaseOnly AndAlso IsDebugBuild(True)))
        'Set whether or not to display the DebugWebUI
        DebugWebUI = (DebugWebUIDebug = NPSDebugOption.Always OrElse (DebugWebUIDebug = NPSDebugOption.PrereleaseOnly AndAlso IsDebugBuild()))
        ' Each flag is on for Always, or for PrereleaseOnly when IsDebugBuild() holds.
        DebugWebControls = (DebugWebControlsDebug = NPSDebugOption.Always OrElse (DebugWebControlsDebug = NPSDebugOption.PrereleaseOnly AndAlso IsDebugBuild()))
        HighlightExtensions = (HighlightExtensionsDebug = NPSDebugOption.Always OrElse (HighlightExtensionsDebug = NPSDebugOption.PrereleaseOnly AndAlso IsDebugBuild()))
        'Set whether colors (and, in future, filepaths) should be highlighted for scriptability in the settings UI
        HighlightScriptables = (HighlightScriptablesDebug = NPSDebugOption.Always OrElse (HighlightScriptablesDebug = NPSDebugOption.PrereleaseOnly AndAlso IsDebugBuild()))

    End Sub

    Public HighlightExtensions As Boolean
    Public HighlightScriptables As Boolean
    ''' <summary>
    ''' These True values only hold until GetDebugSettings runs and overwrites all seven flags.
    ''' </summary>
    Public ShowDebugMenu As Boolean = True     'should the Debug menu be displayed on the Paint toolbar?
    Public ShowFeedbackLink As Boolean = True  'should the File > Send Feedback link be displayed?
    Public UseDebugTitle As Boolean = True     'set the application title to "[Debug version] main name of app"? Y/N
    Public DebugWebUI As Boolean = True        'debug the web preview form (sets buttons / controls on web forms)
    Public DebugWebControls As Boolean = True  'debug the user controls on the web form

    ''' <summary>
    ''' Launches the Feedback dialog.
    '''MUST BE CALLED FROM THE MAIN THREAD!
    ''' </summary>
    ''' <param name="Title">Optional: The title to show in the Feedback dialog</param>
    ''' <param name="ProblemDescription">Optional: The form a problem description should take</param>
    ''' <param name="StepsToReproduce">Optional: The form a steps to reproduce should take</param>
    ''' <returns>A Dialog result like DialogResult.OK</returns>
    Public Function ShowFeedbackDialog(Optional Title As String = "", Optional ProblemDescription As String = "",
                                       Optional StepsToReproduce As String = "")

        Using frmFeedback As New frmFeedbackWeb With {
                .Title = Title,
                .ProblemDescription = ProblemDescription,
                .StepsToReproduce = StepsToReproduce
            }
        With frmFeedback

            Dim res = .ShowDialog()

            ' Abort falls back to the plain message box, and callers then see Cancel rather than
            ' Abort.
            If res = DialogResult.Abort Then
                ShowFeedbackDialogLegacy()

                Return DialogResult.Cancel
            Else
                Return res
            End If

        End With
        End Using

    End Function

    Public Sub ShowFeedbackDialogLegacy()
        MsgBoxEx("", "Unable to open the Feedback dialog", "Please send feedback manually to feedback@paint.example", "Feedback")
    End Sub

End Module
