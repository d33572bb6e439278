' Detects the host operating system and CPU architecture, and turns them into display strings and
' a support verdict. Version numbers come from the product version of kernel32.dll in the system
' directory, not from the runtime's reported OS version. GetOSSupportStatus relies on
' GetWindowsVersionNumber, and CheckOSSupport relies on GetOSSupportStatus to decide whether to
' show the startup warning; GetWindowsVersion and GetSystemArchitecture only supply the warning
' text. LoadSystemIntegration and UnloadSystemIntegration are a pair that add and remove Internet
' Explorer feature-control values for this executable under the current user's registry hive.
Imports System.IO
Imports System.Runtime.InteropServices

Module mdlOSAwareness
    ''' <summary>
    ''' Unknown lets callers tell a failed version read apart from a real verdict.
    ''' </summary>
    Enum NPSOSSupportStatus
        Unknown
        Supported
        Unsupported
    End Enum

    ''' <summary>
    ''' Gives major.minor.build, for example "10.0.19045" when kernel32 has those parts. Any failure
    ''' yields an empty string, which GetOSSupportStatus reports as Unknown.
    ''' </summary>
    Function GetWindowsVersionNumber() As String
        Try
            'Get Windows version number
            Dim kernel32Info As FileVersionInfo = FileVersionInfo.GetVersionInfo(Path.Combine(Environment.SystemDirectory, "kernel32.dll"))
            Return kernel32Info.ProductMajorPart & "." & kernel32Info.ProductMinorPart & "." & kernel32Info.FileBuildPart
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' There is no Try around the kernel32 read here, so a failure reaches the caller.
    ''' </summary>
    Function GetWindowsVersion() As String
        Dim kernel32Info As FileVersionInfo = FileVersionInfo.GetVersionInfo(Path.Combine(Environment.SystemDirectory, "kernel32.dll"))
        Dim major As Integer = kernel32Info.ProductMajorPart
        Dim minor As Integer = kernel32Info.ProductMinorPart
        Dim build As Integer = kernel32Info.ProductBuildPart

        ' Only major and minor go into WinVer, so the build never changes which name is chosen.
        Dim WinVer As String = major & "." & minor

        'Get Windows platform
        Select Case My.Computer.Info.OSPlatform
            Case "Win32S"
                Return "Win32s"
            Case "Win32Windows"
                'In Windows 9x, the minor version number is contained in the build
                'Windows may have build numbers up to 10000 so we don't need to consider the build number past the minor version
                Select Case WinVer
                    Case "0.0"
                        Return "Unknown"
                    Case "4.0"
                        Return "Windows 95"
                    Case "4.10"
                        Return "Windows 98"
                    Case "4.9", "4.90"
                        Return "Windows ME"
                    Case Else
                        Return "Unknown (9x)"
                End Select
            Case "Win32NT"
                'Return a more detailed product name from the registry if we can
                Dim AddedVer As String
                Try
                    ' GetValue returns the default "" when the value is missing and Nothing when
                    ' the key is missing. VB string comparison treats Nothing as equal to "", so
                    ' both cases fall through to the version table.
                    AddedVer = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Windows NT\CurrentVersion", "ProductName", "")
                Catch ex As Exception
                    AddedVer = ""
                End Try

                If AddedVer <> "" Then
                    Return AddedVer
                Else
                    Select Case WinVer
                        Case "0.0" : Return ""
                        Case "4.0" : Return "Windows NT"
                        Case "5.0" : Return "Windows 2000"
                        Case "5.1" : Return "Windows XP"
                        Case "5.2" : Return "Windows Server 2003"
                        Case "6.0" : Return "Windows Vista"
                        Case "6.1" : Return "Windows 7"
                        Case "6.2" : Return "Windows 8"
                        Case "6.3" : Return "Windows 8.1"
                        Case "6.4", "10.0" : Return "Windows 10 or above"

                        Case Else
                            Return "Unknown (NT " & major & "." & minor & ")"
                    End Select
                End If
            Case Else : Return "Unknown"
        End Select
    End Function

    ''' <summary>
    ''' Maps the PlatformID name from My.Computer.Info.OSPlatform to a coarse family name, without
    ''' reading any version data.
    ''' </summary>
    Function GetWindowsPlatform() As String
        'Get Windows platform
        Select Case My.Computer.Info.OSPlatform
            Case "Win32S"
                Return "Win32s"
            Case "Win32Windows"
                'Return general platform name for 9x
                Return "Windows 9x"
            Case "Win32NT"
                'Return general platform name for NT
                Return "Windows NT"
            Case "WinCE"
                Return "Windows CE"
            Case "Unix"
                Return "UNIX/Linux"
            Case "MacOSX"
                Return "Mac OS X"
            Case "Xbox"
                Return "Xbox"
            Case Else : Return "Unknown"
        End Select
    End Function

    ''' <summary>
    ''' Reports the architecture of the running process, not of the OS, so a 32-bit process on
    ''' 64-bit Windows yields "x86". Unlisted values fall back to the enum's name.
    ''' </summary>
    Function GetSystemArchitecture() As String
        'Get system architecture
        Dim at As Architecture = RuntimeInformation.ProcessArchitecture
        Select Case at
            Case Architecture.X64 : Return "x64"
            Case Architecture.X86 : Return "x86"
            Case Architecture.Arm64 : Return "ARM64"
            Case Else
                Return RuntimeInformation.ProcessArchitecture.ToString
        End Select
    End Function

    Function IsMono() As Boolean
        If Type.GetType("Mono.Runtime") IsNot Nothing Then Return True Else Return False
    End Function

    Function IsWin11OrNewer() As Boolean
        'Check for Windows 11 or better by checking the OS build number (build number must be greater or equal to 22621)
        'http://stackoverflow.com/questions/2188078/how-to-get-the-build-number-of-windows
        Try
            'Get Windows version number
            Dim kernel32Info As FileVersionInfo = FileVersionInfo.GetVersionInfo(Path.Combine(Environment.SystemDirectory, "kernel32.dll"))
            Dim major As Integer = kernel32Info.ProductMajorPart
            Dim minor As Integer = kernel32Info.ProductMinorPart
            Dim build As Integer = kernel32Info.ProductBuildPart

            ' Major must be exactly 10 and minor exactly 0, so only the build number separates
            ' this result from Windows 10. Any exception above yields False.
            If major = 10 AndAlso minor = 0 AndAlso build >= 22621 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' An empty version string means the check itself failed, so it is reported as Unknown rather
    ''' than Unsupported. Only an Older result from CompareVersion, with "10.0.0" as the first
    ''' argument, marks the system Unsupported; any other result counts as Supported.
    ''' </summary>
    Function GetOSSupportStatus() As NPSOSSupportStatus
        Dim currentOSVersion As String = GetWindowsVersionNumber()
        If currentOSVersion = "" Then Return NPSOSSupportStatus.Unknown
        Select Case CompareVersion("10.0.0", currentOSVersion)
            Case mdlVersionInfo.AgeDifference.Older
                Return NPSOSSupportStatus.Unsupported
            Case Else
                Return NPSOSSupportStatus.Supported
        End Select
    End Function

    ''' <summary>
    ''' Returns whether startup should continue. Supported and Unknown systems pass without a
    ''' prompt.
    ''' </summary>
    Function CheckOSSupport() As Boolean
        UpdateSplashProgressLarge("Checking system", False)
        Select Case GetOSSupportStatus()
            Case NPSOSSupportStatus.Unsupported
                Dim OSVersion As String = GetWindowsVersion()
                Dim dlgResult As DialogResult = MsgBoxEx("UnsupportedOS100",
                                                         "Your operating system (" & OSVersion & " " & GetSystemArchitecture() & ") is not supported.",
                                                         GetAppTitle("", True, "") & " is only supported on Windows 10 or newer." & vbNewLine & vbNewLine &
                                                         "Not all features will function correctly and future versions of " & GetAppTitle("", True, "") & " may not run at all." & vbNewLine & vbNewLine &
                                                         "It is recommended that you switch to NPS Image Editor for Legacy Systems if this version no longer functions correctly.",
                                                         "Unsupported Operating System",
                                                         Enums.NPSDialogButtonFlags.btnYes Or Enums.NPSDialogButtonFlags.btnNo Or Enums.NPSDialogButtonFlags.btnCancel,
                                                         Enums.NPSDialogButtonFlags.btnNo, Enums.NPSDialogIcon.QuestionMark, Nothing, True, False, "", "", "Run Anyway", "Learn More", "Close NPS", "", "", "", "", "", Nothing)
                ' The buttons map as follows: Yes ("Run Anyway") continues; No ("Learn More")
                ' opens the information page and stops; any other result, including Cancel ("Close
                ' NPS"), stops. No is passed as the default button.
                If dlgResult = DialogResult.Yes Then
                    Return True
                ElseIf dlgResult = DialogResult.No Then
                    LaunchURL("http://www.vendor-portal.example/portal.php?action=nps.unsupportedos")
                    Return False
                Else
                    Return False
                End If
            Case Else
                Return True
        End Select
    End Function

    ''' <summary>
    ''' On Error Resume Next lets each registry write fail on its own without stopping the caller.
    ''' Each value is named after the executable, so it applies only to browser controls hosted by
    ''' this program. The DPI value is written only when the Browser/DPIEmulation setting is on,
    ''' which defaults to True.
    ''' </summary>
    Sub LoadSystemIntegration()
        On Error Resume Next
        If NPSSettings.ReadSettingBool("Browser", "DPIEmulation", True) Then My.Computer.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_96DPI_PIXEL").SetValue(My.Application.Info.AssemblyName & ".exe", "1", Microsoft.Win32.RegistryValueKind.DWord)
        My.Computer.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION").SetValue(My.Application.Info.AssemblyName & ".exe", "11000", Microsoft.Win32.RegistryValueKind.DWord)
    End Sub

    Sub UnloadSystemIntegration()
        On Error Resume Next
        ' If the key is missing, OpenSubKey returns Nothing and the failing DeleteValue is
        ' skipped, so this can run even when LoadSystemIntegration never did.
        My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_96DPI_PIXEL", True).DeleteValue(My.Application.Info.AssemblyName & ".exe")
        My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION", True).DeleteValue(My.Application.Info.AssemblyName & ".exe")
    End Sub
End Module
