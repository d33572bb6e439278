''' <summary>
''' Allows the release version to be compared against user configs and other versions.
''' </summary>
Module mdlVersionInfo
    ''' <summary>
    ''' Retrieves the version number and/or the release name with appropriate suffixes.
    ''' </summary>
    ''' <param name="VersionType">How to format the version number, including choosing the appropriate suffix</param>
    ''' <returns>The version number, release name and suffix, debug status and selected information in the title bar</returns>
    Function GetAppVersion(VersionType As VerType) As String
        GetAppVersion = ""
        Dim Version As Version = My.Application.Info.Version
        Select Case VersionType
            Case VerType.N_Full
                ' System.Version stores Major.Minor.Build.Revision, but this text puts Revision
                ' third and Build last: 6.5.3310.24 reads "Version 6.5.24 Build 3310".
                GetAppVersion = "Codename Pyrite " & GetReleaseName(False) & " " & GetReleaseTypeName() &
                                " Version " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision & " Build " & My.Application.Info.Version.Build &
                                " Release " & GetReleaseDate() &
                                " Desktop"
            Case VerType.N_Number
                ' Three parts, the form IsValidVersionString accepts and UpgradeSettings stores as
                ' ConfigVersion: 6.5.3310.24 gives 6.5.24.
                GetAppVersion = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision
            ''' <example>6.5.24.3310</example>
            Case VerType.N_NumberPlus
                GetAppVersion = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision
            Case VerType.N_NumberFull
                ' Produces the same text as N_NumberPlus.
                GetAppVersion = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision & ""
            Case VerType.N_NumberFullNoBuild
                ' Produces the same text as N_Number.
                GetAppVersion = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision & ""
            ''' <example>6.5</example>
            Case VerType.N_NumberMini
                GetAppVersion = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor
            ''' <example>6.5.3310.24</example>
            Case VerType.N_NumberPlus2
                GetAppVersion = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision & "." & My.Application.Info.Version.Build
            ''' <example>6651 (Major*1000+Minor*100+Revision)</example>
            Case VerType.N_Integer
                ' Values collide once Minor passes 9 or Revision passes 99: 1.10.0 gives 2000, the
                ' same as 2.0.0.
                GetAppVersion = (Version.Major * 1000 + Version.Minor * 100 + Version.Revision).ToString
        End Select
        Version = Nothing
    End Function

    ''' <summary>
    ''' Read relative to the second argument of CompareVersion: Newer means the second version is
    ''' later than the first.
    ''' </summary>
    Enum AgeDifference
        Older = -1
        Same = 0
        Newer = 1
    End Enum

    ''' <summary>
    ''' No member has the value 0, so a default VerType matches no case and GetAppVersion returns an
    ''' empty string.
    ''' </summary>
    Enum VerType
        N_Full = 1
        N_Number = 2
        N_NumberPlus
        N_NumberFull
        N_NumberFullNoBuild
        N_NumberMini
        N_NumberPlus2
        N_Integer
    End Enum

    Public Const N_AppName As String = "NPS Image Editor"

    Public Const N_Edition As String = "Desktop"
    Public Const N_ReleaseSuffix As String = ""
    Public Const N_Update As String = ""

    Public Const N_Codename As String = "Pyrite"
    Public Const N_ReleaseNameOverride As String = ""
    ''' <summary>
    ''' Must be one of the N_RELEASE_* constants; GetReleaseName and GetReleaseTypeName branch on
    ''' it.
    ''' </summary>
    Public Const N_ReleaseType As Integer = N_RELEASE_BETA
    Public Const ConfigurationPanelVersion As String = "4.0.0"
    Public Const ColorPickerVersion As String = "4.0.0"
    Public Const EULAVersion As Integer = 2
    Public Const NPSDVersion As String = "1.4.0"

    Public Const EmailAddress As String = "support@imaging.example"

    Public Function GetReleaseDate() As String
        ' Parsing as en-US fixes the month and day order of the resource text whatever the user's
        ' locale; the output uses the current culture's short date. Text that does not parse
        ' throws FormatException.
        GetReleaseDate = Date.Parse(My.Resources.BuildDate, New System.Globalization.CultureInfo("en-US")).ToShortDateString()
    End Function

    Public Function GetCopyrightYear() As String
        GetCopyrightYear = Date.Parse(My.Resources.BuildDate, New System.Globalization.CultureInfo("en-US")).Year.ToString()
    End Function

    Public Const N_RELEASE_INTERNAL As Integer = 0
    Public Const N_RELEASE_MILESTONE As Integer = 1
    Public Const N_RELEASE_PREALPHA As Integer = 2
    Public Const N_RELEASE_ALPHA As Integer = 3
    Public Const N_RELEASE_BETA As Integer = 4
    Public Const N_RELEASE_FINAL As Integer = 5
    Public Const N_RELEASE_PATCH As Integer = 6
    Public Const N_RELEASE_INTERIM As Integer = 7

    ''' <summary>
    ''' Returns a string that describes the release. For each release type a name is returned.
    ''' Milestones do not have names due to often being both development and beta previews.
    ''' Patched versions are named if the file was altered via software other than NPSD (i.e. a binary patcher).
    ''' </summary>
    ''' <param name="AlwaysName">Whether to always default to a name regardless of release type</param>
    ''' <returns>A string containing the release name or an empty string if no release name is present</returns>
    Function GetReleaseName(Optional AlwaysName As Boolean = False) As String
        ' Only a final release depends on AlwaysName; an unlisted type gives an empty name.
        Dim returnName = ""

        Select Case N_ReleaseType
            Case N_RELEASE_INTERNAL
                returnName = "Nightly"
            Case N_RELEASE_MILESTONE
                returnName = "Nightly"
            Case N_RELEASE_PREALPHA
                returnName = "Nightly"
            Case N_RELEASE_ALPHA
                returnName = "Alpha"
            Case N_RELEASE_BETA
                returnName = "Beta"
            Case N_RELEASE_FINAL
                If AlwaysName Then
                    returnName = "Release"
                Else
                    returnName = ""
                End If
            Case N_RELEASE_PATCH
                returnName = "Patched"
            Case N_RELEASE_INTERIM
                returnName = "Nightly"
            Case Else
                returnName = ""
        End Select

        'Return the release name
        GetReleaseName = returnName
    End Function

    ''' <summary>
    ''' Returns the type of release that was made. This is intended for developers of NPS and builds of works in progress.
    ''' </summary>
    ''' <returns>A string containing the release name</returns>
    Function GetReleaseTypeName() As String
        'Return the release type from the list
        Select Case N_ReleaseType
            Case N_RELEASE_INTERNAL
                GetReleaseTypeName = "RELEASE_INTERNAL"
            Case N_RELEASE_MILESTONE
                GetReleaseTypeName = "RELEASE_MILESTONE"
            Case N_RELEASE_PREALPHA
                GetReleaseTypeName = "RELEASE_PREALPHA"
            Case N_RELEASE_ALPHA
                GetReleaseTypeName = "RELEASE_ALPHA"
            Case N_RELEASE_BETA
                GetReleaseTypeName = "RELEASE_BETA"
            Case N_RELEASE_FINAL
                GetReleaseTypeName = "RELEASE_FINAL"
            Case N_RELEASE_PATCH
                GetReleaseTypeName = "RELEASE_PATCH"
            Case N_RELEASE_INTERIM
                GetReleaseTypeName = "RELEASE_INTERIM"
            ' An unlisted type is reported as final here, while GetReleaseName returns an empty
            ' name for it.
            Case Else
                GetReleaseTypeName = "RELEASE_FINAL"
        End Select
    End Function

    ''' <summary>
    ''' Returns the name of the running runtime environment.
    ''' </summary>
    ''' <returns>A string containing the runtime name</returns>
    Function GetRuntimeName() As String
        If IsMono() Then
            Return "Mono"
        Else
            Return "Microsoft .NET Desktop Runtime"
        End If
    End Function

    ''' <summary>
    ''' Returns the version of the running runtime environment.
    ''' </summary>
    ''' <returns>A string containing the runtime version</returns>
    Function GetRuntimeVersion() As String
        Return VersionToString(Environment.Version, GenericVerType.MajorMinorBuildRevision)
    End Function

    ''' <summary>
    ''' Returns the string that should be displayed in the title bar with an optional CmdParam for additional arguments.
    ''' </summary>
    ''' <param name="CmdParam">The prefix to the application name to display in the title bar</param>
    ''' <param name="AlwaysShort">Whether to only return the application name without the version number</param>
    ''' <returns>A normalized string to be displayed in the title bar</returns>
    Function GetAppTitle(Optional CmdParam As String = "", Optional AlwaysShort As Boolean = False, Optional AppName As String = "") As String
        ' An explicit AppName skips the branding override; only an empty one falls back to the
        ' setting and then to N_AppName.
        If AppName = "" Then AppName = NPSSettingsPaths.GetString("Branding", "AppNameOverride", N_AppName)
        Dim AppTitle As String

        'Set the initial title bar text
        If AlwaysShort Then
            'Shouldn't show any version later
            AppTitle = AppName
        Else
            'Insert a command parameter before the application name. Usually this denotes a specific function has been enabled.
            If CmdParam = "" Then
                'No command parameter; just set the title bar to be the application name
                AppTitle = AppName
            Else
                'A command parameter; insert the prefix before the application name
                AppTitle = CmdParam & " - " & AppName
            End If

            'Show the version number instead if in safe mode, for disk health or one of certain prerelease version
            If StartupArgs.SafeMode Or StartupArgs.DebugMode Or UseDebugTitle Or IsMono() Then
                ' Suffixes build in this order: "Cmd - Name (version) (Safe Mode) (debugging)".
                ' AlwaysShort skips all of them, Safe Mode included.
                AppTitle = AppTitle & " (" & GetAppVersion(VerType.N_Full) & ")"
            End If

            'Append other relevant information if a startup flag is present
            If StartupArgs.SafeMode Then AppTitle &= " (Safe Mode)"

            'Show debugging information
            If FastExtensionDebugInit Then
                ' Only one debugging suffix is shown; fast debugging wins when both apply.
                AppTitle &= " (Fast Extension Debugging)"
            ElseIf Not String.IsNullOrEmpty(DebugExtensionPath) Then
                AppTitle &= " (Extension Debugging)"
            End If
        End If

        Return AppTitle
    End Function

    ''' <summary>
    ''' Parses a Major.Minor.Revision version string into a Version object.
    ''' </summary>
    ''' <param name="str">A string containing a three-part version number</param>
    Function ParseVersionString(str As String) As Version
        ' Checking first turns malformed input into an ArgumentException instead of a parse or
        ' index error.
        If Not IsValidVersionString(str) Then Throw New ArgumentException("Version must be specified as Major.Minor.Revision")

        Dim parts = str.Split("."c)
        Dim V As New Version()
        ' The third part goes into Revision and Build is 0, matching N_Number: "4.0.21" becomes
        ' Version(4, 0, 0, 21). A negative part passes the check, but the Version constructor
        ' throws ArgumentOutOfRangeException.
        Return New Version(Integer.Parse(parts(0)), Integer.Parse(parts(1)), 0, Integer.Parse(parts(2)))
    End Function


    ''' <summary>
    ''' Checks if a string contains a valid Major.Minor.Revision version number
    ''' </summary>
    ''' <param name="str">A string containing a three-part version number</param>
    Function IsValidVersionString(str As String) As Boolean
        ' Empty text yields one part and fails. Integer.TryParse accepts surrounding whitespace
        ' and a sign, so " 4.0.-1" passes. A Nothing argument throws here.
        Dim parts = str.Split("."c)
        If parts.Length <> 3 Then Return False

        Dim numVal As Integer
        If Not Integer.TryParse(parts(0), numVal) Then Return False
        If Not Integer.TryParse(parts(1), numVal) Then Return False
        If Not Integer.TryParse(parts(2), numVal) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Compares the version of two versions of NPS or first part of a value representing the same.
    ''' </summary>
    ''' <param name="Version1">The first version number</param>
    ''' <param name="Version2">The second version number</param>
    Function CompareVersion(Version1 As String, Version2 As String) As AgeDifference
        'Check if these versions are the same
        If Version1 = Version2 Then Return AgeDifference.Same 'If they are the same then don't bother comparing them. If version dates don't matter we can also skip parsing it below

        ' Reached only when the texts differ, so two identical strings return Same without
        ' validation. "4.00.1" and "4.0.1" parse equal and also end as Same.
        Dim ParsedVer1 As Version = ParseVersionString(Version1)
        Dim ParsedVer2 As Version = ParseVersionString(Version2)

        'Compare each component, make sure the compared program is newer
        If ParsedVer2.Major > ParsedVer1.Major Then Return AgeDifference.Newer 'If the major is newer then return that it is newer
        If ParsedVer2.Major < ParsedVer1.Major Then Return AgeDifference.Older 'If the major is older then return that it is older
        If ParsedVer2.Minor > ParsedVer1.Minor Then Return AgeDifference.Newer 'Same as above, but useful if the major is the same
        If ParsedVer2.Minor < ParsedVer1.Minor Then Return AgeDifference.Older 'Same as above, but useful if the major is the same
        If ParsedVer2.Revision > ParsedVer1.Revision Then Return AgeDifference.Newer 'Same as above, but useful if the major and minor are the same
        If ParsedVer2.Revision < ParsedVer1.Revision Then Return AgeDifference.Older 'Same as above, but useful if the major or minor are the same
        'If we go to this point then the version stored in the file is the same as the exe or is unknown
        Return AgeDifference.Same 'Return that they are the same
    End Function

End Module
