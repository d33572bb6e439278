' Resolves the application's named folders, URLs and special-path tokens, and layers a per-user
' override folder over each primary folder so that file lists, lookups, deletions, copies and
' renames see one merged view. NPSDir is the base for every path helper here: each helper splits a
' name such as "Scripts\Tools" into a root and a subfolder, resolves the root and its "User"
' variant, and disables the overlay when both resolve to the same folder. In the override folder a
' zero-length file stands for a deleted primary file, and GetFiles, GetUserFilePath,
' DeleteUserFile and UserFileDeleted all rely on that rule. The module also shows crash and error
' dialogs that fall back to a plain MsgBox when the custom dialog itself fails, and ShowError can
' append to a crash log.
Imports Zentavia.NPS.Enums
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Module mdlAppCore
    ''' <summary>
    ''' Laid out sequentially with ANSI strings. Version, Windows and screen fields come in Min/Max
    ''' pairs, and the run-date fields pair with the NPSRunDateRestricted flag.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
    Public Structure NPSC_Identity
        ''' <summary>
        ''' VBFixedString sets the fixed length that Visual Basic file I/O functions use for this
        ''' field. It has no effect on interop marshalling.
        ''' </summary>
        <VBFixedString(8)> Public StructureIdentifier As String
        ''' <summary>
        ''' Long is 64-bit in VB.NET, so these three header fields take 8 bytes each.
        ''' </summary>
        Public Flags As Long
        Public Reserved1 As Long
        Public NextChunkOffset As Long

        Public NPSVersionMajorMin As Integer
        Public NPSVersionMinorMin As Integer
        Public NPSVersionRevisionMin As Integer
        Public NPSVersionBuildMin As Integer

        Public NPSVersionMajorMax As Integer
        Public NPSVersionMinorMax As Integer
        Public NPSVersionRevisionMax As Integer
        Public NPSVersionBuildMax As Integer

        Public NPSBuildAppName As String
        Public NPSBuildCodename As String
        Public NPSBuildReleaseName As String
        Public NPSBuildEdition As String
        Public NPSBuildReleaseSuffix As String
        Public NPSBuildUpdate As String
        Public NPSBuildReleaseType As Integer
        Public NPSBuildReleaseDate As Date
        Public DeveloperEmail As String
        Public DeveloperWebsite As String
        Public DeveloperComments As String
        Public BrowserDefaultHome As String

        Public WindowsVersionMajorMin As Integer
        Public WindowsVersionMinorMin As Integer
        Public WindowsVersionBuildMin As Integer

        Public WindowsVersionMajorMax As Integer
        Public WindowsVersionMinorMax As Integer
        Public WindowsVersionBuildMax As Integer

        Public ScreenResolutionXMin As Integer
        Public ScreenResolutionYMin As Integer
        Public ScreenResolutionXMax As Integer
        Public ScreenResolutionYMax As Integer

        Public DelayPreInit As Integer
        Public DelaySplashScreenBefore As Integer
        Public DelaySplashScreenAfter As Integer
        Public DelayNewInstance As Integer
        Public DelayWindowClose As Integer
        Public DelayConfigurationPanelOpen As Integer
        Public SplashFadeDuration As Integer

        Public NPSRunDateRestricted As Boolean
        Public NPSRunDateStart As Date
        Public NPSRunDateEnd As Date
    End Structure
    Public Enum CrashDialogInput
        cdRestart
        cdClose
        cdIgnore
    End Enum

    ''' <summary>
    ''' Returns the action chosen in frmCrash2. If showing that form throws, a plain critical MsgBox
    ''' is shown instead and cdClose is returned, so callers always get a value.
    ''' </summary>
    Public Function ShowCrashDialog() As CrashDialogInput
        Try
            frmCrash2.ShowDialog()
            Return frmCrash2.SelectedAction
        Catch ex2 As Exception
            ' Uses ExceptionArgs only when it and its Exception are both set. Otherwise a generic
            ' "details could not be loaded" text is shown.
            If Not ExceptionArgs Is Nothing Then
                If Not ExceptionArgs.Exception Is Nothing Then
                    MsgBox("An unhandled exception occurred and NPS Image Editor was unable to display the recovery window. This error may or may not have been logged." & vbCrLf & vbCrLf & ExceptionArgs.Exception.Message & vbCrLf & vbCrLf & ExceptionArgs.Exception.StackTrace, MsgBoxStyle.Critical, "NPS Image Editor")
                Else
                    MsgBox("An unhandled exception occurred and NPS Image Editor was unable to display the recovery window. This error may or may not have been logged." & vbCrLf & vbCrLf & "Error details could not be loaded.", MsgBoxStyle.Critical, "NPS Image Editor")
                End If
            Else
                MsgBox("An unhandled exception occurred and NPS Image Editor was unable to display the recovery window. This error may or may not have been logged." & vbCrLf & vbCrLf & "Error details could not be loaded.", MsgBoxStyle.Critical, "NPS Image Editor")
            End If
            Return CrashDialogInput.cdClose
        End Try
    End Function

    ''' <summary>
    ''' Writes two debug lines and then shows a modal dialog that presents the name as an
    ''' unrecognized script command. Owner is passed through as the dialog's parent.
    ''' </summary>
    Public Sub ErrNotImplemented(FunctionName As String, Optional Owner As IWin32Window = Nothing)
        DebMsg("Function " & FunctionName & " not implemented.", NPSDebugMessageType.CoreMessage)
        DebMsg("If this is not a pre-release build, please report as a bug.", NPSDebugMessageType.Information)
        MsgBoxEx("", "'" & FunctionName & "' is not implemented.", "The function '" & FunctionName & "' is not recognized." & vbCrLf & vbCrLf & "If you are running a script, please double check that you typed the command correctly.", "Script Error", NPSDialogButtonFlags.NPSDialogButtonOK, NPSDialogButtonFlags.NPSDialogButtonNone, NPSDialogIcon.NPSDialogIcon_Message, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Owner)
    End Sub

    ''' <summary>
    ''' On Error GoTo sends any failure in DebMsg or MsgBoxEx to Err_Proc. The successful path
    ''' returns before reaching that label.
    ''' </summary>
    Public Function ShowError(FunctionName As String, ErrNumber As Integer, ErrDescription As String, Optional ModuleName As String = "", Optional ExtraData As String = "", Optional NoShow As Boolean = False, Optional AbortRetryIgnore As Boolean = False) As MsgBoxResult
        On Error GoTo Err_Proc
        DebMsg("error: An error occurred in '" & ModuleName & "." & FunctionName & "' : " & ErrDescription & " (" & ErrNumber & ") " & ExtraData, NPSDebugMessageType.Error)
        ' With NoShow the error is only logged, and Nothing comes back as the enum's zero value
        ' rather than a button result.
        If NoShow = True Then Return Nothing
        ' AbortRetryIgnore switches the button set, so callers can branch on the returned
        ' MsgBoxResult. ExtraData adds a paragraph only when it is non-empty.
        Return MsgBoxEx("", "An error occurred in the function """ & FunctionName & """.", "Error details: " & ErrDescription & " (" & ErrNumber & ")" & vbCrLf & vbCrLf & IIf(ExtraData = "", "", "Extra data: " & ExtraData & vbCrLf & vbCrLf) & "Please consult the NPS Help System for more information about this error. If the problem persists, please contact the program vendor.", "Error", IIf(AbortRetryIgnore, NPSDialogButtonFlags.NPSDialogButtonAbortRetryIgnore, NPSDialogButtonFlags.NPSDialogButtonOK), NPSDialogButtonFlags.NPSDialogButtonNone, NPSDialogIcon.NPSDialogIcon_Message, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
Err_Proc:
        ' Fallback dialog with the same text plus a note that the custom dialog failed. The
        ' function then ends without a Return, so the default MsgBoxResult comes back.
        MsgBox("An error occurred in the function """ & FunctionName & """." & vbCrLf & vbCrLf & "Error details: " & ErrDescription & " (" & ErrNumber & ")" & vbCrLf & vbCrLf & IIf(ExtraData = "", "", "Extra data: " & ExtraData & vbCrLf & vbCrLf) & "Please consult the NPS Help System for more information about this error. If the problem persists, please contact the program vendor." & vbCrLf & vbCrLf & "NPSCore: MsgBoxEx function call failed. Falling back to Windows dialog.", MsgBoxStyle.Critical, "Error")
    End Function

    ''' <summary>
    ''' Logs the error, appends it to crash.log, then shows the dialog unless NoShow is set. In
    ''' validation mode the exception is rethrown before any logging to file or showing.
    ''' </summary>
    Public Function ShowError(FunctionName As String, ex As Exception, Optional ModuleName As String = "", Optional ExtraData As String = "", Optional NoShow As Boolean = False, Optional AbortRetryIgnore As Boolean = False) As MsgBoxResult
        DebMsg("error: An error occurred in '" & ModuleName & "." & FunctionName & "' : " & ex.Message & " " & ExtraData, NPSDebugMessageType.Error)
        If StartupArgs.ValidationMode Then Throw ex
        Try
            ' Opens the log in append mode, with the file name joined directly to the Temp folder
            ' that NPSDir resolves. Any write failure is swallowed so that reporting never raises
            ' a second error.
            Dim cs As New StreamWriter(NPSDir("Temp") & "crash.log", True)
            cs.WriteLine("RECOVERABLE: Unhandled exception occurred in function " & FunctionName & " on " & Now.ToString("yyyy-MM-dd HH:mm:ss.fff"))
            cs.Write(ex.Message & vbCrLf & ex.ToString)
            cs.WriteLine()
            cs.Flush()
            cs.Close()
        Catch ex2 As Exception

        End Try
        If NoShow = True Then Return Nothing
        ' If MsgBoxEx throws, the catch shows an equivalent plain MsgBox and the function returns
        ' the default value.
        Try
            Return MsgBoxEx("", "An error occurred in the function """ & FunctionName & """.", "Error details: " & ex.Message & vbCrLf & vbCrLf & ex.ToString() & vbCrLf & vbCrLf & IIf(ExtraData = "", "", "Extra data: " & ExtraData & vbCrLf & vbCrLf) & "Please consult the NPS Help System for more information about this error.", "Error", IIf(AbortRetryIgnore, NPSDialogButtonFlags.NPSDialogButtonAbortRetryIgnore, NPSDialogButtonFlags.NPSDialogButtonOK), NPSDialogButtonFlags.NPSDialogButtonNone, NPSDialogIcon.NPSDialogIcon_Message, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
        Catch ex2 As Exception
            MsgBox("An error occurred in the function """ & FunctionName & """." & vbCrLf & vbCrLf & "Error details: " & ex.Message & vbCrLf & vbCrLf & ex.ToString() & vbCrLf & vbCrLf & IIf(ExtraData = "", "", "Extra data: " & ExtraData & vbCrLf & vbCrLf) & "Please consult the NPS Help System for more information about this error." & vbCrLf & vbCrLf & "NPSCore: MsgBoxEx function call failed. Falling back to Windows dialog.", MsgBoxStyle.Critical, "Error")
        End Try
    End Function
    ''' <summary>
    ''' Lists the files of a primary folder merged with its user override. Example: "Scripts\Tools"
    ''' reads NPSDir("Scripts")\Tools and NPSDir("UserScripts")\Tools. Entries are keyed by
    ''' lower-cased name, so an override file replaces a primary file of the same name regardless of
    ''' case, and the result is sorted by that key.
    ''' </summary>
    Public Function GetFiles(NPSDirName As String, Optional IncludeDeleted As Boolean = False) As List(Of FileInfo)
        Dim dict As SortedDictionary(Of String, FileInfo) = New SortedDictionary(Of String, FileInfo)
        Dim fil As List(Of FileInfo) = New List(Of FileInfo)
        If NPSDirName = "" Then Throw New ArgumentException("NPSDirName cannot be blank")
        Dim PrimaryPath, OverridePath As String
        Dim RootDir, Subdir As String
        ' Splits at the first backslash only, so "A\B\C" gives root "A" and subfolder "B\C".
        Dim tDir = NPSDirName.Split(New String() {"\"}, 2, StringSplitOptions.None)
        RootDir = tDir(0)
        If tDir.Length >= 2 Then Subdir = tDir(1) Else Subdir = ""
        PrimaryPath = NPSDir(RootDir, False, False)
        OverridePath = NPSDir("User" & RootDir, False, False)
        ' When no separate user folder is configured, NPSDir returns the same path for both names,
        ' and the overlay step is skipped.
        If PrimaryPath = OverridePath Then OverridePath = ""
        ' A missing or unreadable primary folder yields no entries instead of an error. A failure
        ' part-way leaves the entries added so far.
        Try
            Dim di As New DirectoryInfo(Path.Combine(PrimaryPath, Subdir))
            If di.Exists Then
                For Each f As FileInfo In di.GetFiles
                    dict.Add(f.Name.ToLower(), f)
                Next
            End If
        Catch
        End Try
        If Not (OverridePath = "") AndAlso Directory.Exists(Path.Combine(OverridePath, Subdir)) Then
            Try
                Dim di As New DirectoryInfo(Path.Combine(OverridePath, Subdir))
                For Each f As FileInfo In di.GetFiles()
                    ' A zero-length override file marks the primary file as deleted and removes it
                    ' from the list. With IncludeDeleted the primary entry is kept, and the empty
                    ' marker itself is never listed.
                    If f.Length = 0 Then
                        If Not IncludeDeleted Then
                            dict.Remove(f.Name.ToLower())
                        End If
                    Else
                        If dict.ContainsKey(f.Name.ToLower()) Then
                            dict(f.Name.ToLower()) = f
                        Else
                            dict.Add(f.Name.ToLower(), f)
                        End If
                    End If
                Next
            Catch
            End Try
        End If
        For Each file In dict
            fil.Add(file.Value)
        Next
        Return fil
    End Function
    ''' <summary>
    ''' Same primary/override merge as GetFiles, but for subfolders. It has no deletion marker, so
    ''' every override subfolder either replaces the primary one or is added.
    ''' </summary>
    Public Function GetSubdirs(NPSDirName As String) As List(Of DirectoryInfo)
        Dim dict As SortedDictionary(Of String, DirectoryInfo) = New SortedDictionary(Of String, DirectoryInfo)
        Dim fil As List(Of DirectoryInfo) = New List(Of DirectoryInfo)
        If NPSDirName = "" Then Throw New ArgumentException("NPSDirName cannot be blank")
        Dim PrimaryPath, OverridePath As String
        Dim RootDir, Subdir As String
        Dim tDir = NPSDirName.Split(New String() {"\"}, 2, StringSplitOptions.None)
        RootDir = tDir(0)
        ' The subfolder gets a trailing backslash because paths here are built by concatenation,
        ' which relies on NPSDir ending folder paths with a separator.
        If tDir.Length >= 2 Then Subdir = tDir(1) & "\" Else Subdir = ""
        PrimaryPath = NPSDir(RootDir, False, False)
        OverridePath = NPSDir("User" & RootDir, False, False)
        If PrimaryPath = OverridePath Then OverridePath = ""
        Try
            Dim di As New DirectoryInfo(PrimaryPath & Subdir)
            If di.Exists Then
                For Each f As DirectoryInfo In di.GetDirectories
                    dict.Add(f.Name.ToLower(), f)
                Next
            End If
        Catch ex As Exception
        End Try
        If Not (OverridePath = "") AndAlso Directory.Exists(OverridePath & Subdir) Then
            Try
                Dim di As New DirectoryInfo(OverridePath & Subdir)
                For Each f As DirectoryInfo In di.GetDirectories()
                    If dict.ContainsKey(f.Name.ToLower()) Then
                        dict(f.Name.ToLower()) = f
                    Else
                        dict.Add(f.Name.ToLower(), f)
                    End If
                Next
            Catch ex As Exception
            End Try
        End If
        For Each file In dict
            fil.Add(file.Value)
        Next
        Return fil
    End Function
    ''' <summary>
    ''' Chooses which copy of a file to use. Without an override folder (or with NoUserOverride) it
    ''' returns the primary path. With CheckExistence False it returns the override path, creating
    ''' its folder if Create is set. With CheckExistence True it returns the override file when it
    ''' exists and is non-empty, "" when it exists and is empty (deleted), and otherwise the primary
    ''' path, which is not checked.
    ''' </summary>
    Public Function GetUserFilePath(NPSDirName As String, FileName As String, CheckExistence As Boolean, Optional NoUserOverride As Boolean = False, Optional Create As Boolean = False) As String
        Dim PrimaryPath, OverridePath, Subdir, RootDir As String
        PrimaryPath = ""
        OverridePath = ""
        Subdir = ""
        RootDir = ""
        Dim sDir = NPSDirName.Split(New String() {"\"}, 2, StringSplitOptions.None)
        RootDir = sDir(0)
        If sDir.Length >= 2 Then Subdir = sDir(1) & "\" Else Subdir = ""
        PrimaryPath = NPSDir(RootDir, False, False)
        ' With NoUserOverride the override stays empty, so the primary branch below is taken.
        If NoUserOverride = False Then OverridePath = NPSDir("User" & RootDir, False, False)
        If PrimaryPath = OverridePath Then OverridePath = ""
        If Not OverridePath = "" Then
            If CheckExistence = False Then
                ' Create only ensures the folder exists and never creates the file. It is ignored
                ' when CheckExistence is True.
                If Create And Not File.Exists(OverridePath & Subdir & FileName) Then
                    Directory.CreateDirectory(OverridePath & Subdir)
                End If
                GetUserFilePath = OverridePath & Subdir & FileName
            Else
                If File.Exists(OverridePath & Subdir & FileName) Then
                    If GetFileSize(OverridePath & Subdir & FileName) > 0 Then
                        GetUserFilePath = OverridePath & Subdir & FileName
                    Else
                        ' An empty result means the file was deleted for this user, which
                        ' UserFileDeleted reports as True.
                        GetUserFilePath = ""
                    End If
                Else
                    GetUserFilePath = PrimaryPath & Subdir & FileName
                End If
            End If
        Else
            If Create Then Directory.CreateDirectory(PrimaryPath & Subdir)
            GetUserFilePath = PrimaryPath & Subdir & FileName
        End If
    End Function
    ''' <summary>
    ''' With an override folder, this removes the user copy and, when the primary file exists (or
    ''' CheckExistence is False), leaves a zero-length marker that hides it. The primary file itself
    ''' is never touched then. Without an override folder, the primary file is deleted directly.
    ''' </summary>
    Public Sub DeleteUserFile(NPSDirName As String, FileName As String, Optional CheckExistence As Boolean = True)
        Dim PrimaryPath, OverridePath, Subdir, RootDir As String
        Dim sDir = NPSDirName.Split(New String() {"\"}, 2, StringSplitOptions.None)
        RootDir = sDir(0)
        If sDir.Length >= 2 Then Subdir = sDir(1) & "\" Else Subdir = ""
        PrimaryPath = NPSDir(RootDir, False, False)
        OverridePath = NPSDir("User" & RootDir, False, False)
        If PrimaryPath = OverridePath Then OverridePath = ""
        If Not OverridePath = "" Then
            If File.Exists(OverridePath & Subdir & FileName) Then
                File.Delete(OverridePath & Subdir & FileName)
            End If
            If CheckExistence = False OrElse File.Exists(PrimaryPath & Subdir & FileName) Then
                Directory.CreateDirectory(OverridePath & Subdir)
                ' File.Create returns an open stream, so Close releases the handle at once and
                ' leaves the zero-byte marker.
                File.Create(OverridePath & Subdir & FileName).Close()
            End If
        Else
            File.Delete(PrimaryPath & Subdir & FileName)
        End If
    End Sub
    ''' <summary>
    ''' True when GetUserFilePath reports a deletion marker ("") or when the resolved file exists
    ''' but is empty. A file missing from both folders gives False.
    ''' </summary>
    Public Function UserFileDeleted(NPSDirName As String, FileName As String) As Boolean
        Dim Path = GetUserFilePath(NPSDirName, FileName, True, False, False)
        If Path = "" Then Return True
        If Not File.Exists(Path) Then Return False
        If GetFileSize(Path) = 0 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Copies the primary file into the override folder so it can be edited without changing the
    ''' primary copy. Nothing happens if there is no override folder, the primary file is missing,
    ''' or a user copy already exists.
    ''' </summary>
    Public Sub DuplicateUserFile(NPSDirName As String, FileName As String)
        Dim PrimaryPath, OverridePath, Subdir, RootDir As String
        Dim sDir = NPSDirName.Split(New String() {"\"}, 2, StringSplitOptions.None)
        RootDir = sDir(0)
        If sDir.Length >= 2 Then Subdir = sDir(1) & "\" Else Subdir = ""
        PrimaryPath = NPSDir(RootDir, False, False)
        OverridePath = NPSDir("User" & RootDir, False, False)
        If PrimaryPath = OverridePath Then OverridePath = ""
        ' And evaluates both File.Exists calls. The override check stops File.Copy from throwing
        ' on an existing target.
        If Not OverridePath = "" AndAlso (File.Exists(PrimaryPath & Subdir & FileName) And Not File.Exists(OverridePath & Subdir & FileName)) Then
            Directory.CreateDirectory(OverridePath & Subdir)
            File.Copy(PrimaryPath & Subdir & FileName, OverridePath & Subdir & FileName)
        End If
    End Sub

    ''' <summary>
    ''' NPSDirName is used whole as the folder name here, with no root/subfolder split, and the
    ''' names are joined directly to the resolved paths. With an override, the current copy (user
    ''' first, then primary) is copied to NewName in the user folder and the old name is then marked
    ''' deleted. File.Copy throws if NewName already exists there.
    ''' </summary>
    Public Sub RenameUserFile(NPSDirName As String, OldName As String, NewName As String)
        Dim PrimaryPath, OverridePath As String
        PrimaryPath = NPSDir(NPSDirName, False, False)
        OverridePath = NPSDir("User" & NPSDirName, False, False)
        If PrimaryPath = OverridePath Then OverridePath = ""
        If Not OverridePath = "" Then
            Dim SourcePath As String = OverridePath & OldName
            If Not File.Exists(SourcePath) Then SourcePath = PrimaryPath & OldName
            File.Copy(SourcePath, OverridePath & NewName)
            DeleteUserFile(NPSDirName, OldName, True)
        Else
            ' Without an override, the primary file is renamed in place. RenameFile takes a bare
            ' new name, not a path.
            My.Computer.FileSystem.RenameFile(PrimaryPath & OldName, NewName)
        End If
    End Sub

    Public BinPath As String
    ''' <summary>
    ''' Joined directly to a name in NPSDir, so it is expected to end with a separator.
    ''' </summary>
    Public AppPath As String
    Public IsCrashState As Boolean = False
    Public ExceptionArgs As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs
    ''' <summary>
    ''' Reads the path for Name from the "Paths" settings section and applies built-in defaults when
    ''' it is empty. Tokens are then expanded and the path is returned with a trailing separator for
    ''' folders and without one for files (IsFile).
    ''' </summary>
    Public Function NPSDir(Name As String, Optional IsFile As Boolean = False, Optional DontCheckExistence As Boolean = False) As String
        Dim RawCharValue As String = NPSSettingsPaths.GetString("Paths", Name, "")
        ' "bin" defaults to the folder containing the running assembly.
        If LCase(Name) = "bin" And RawCharValue = "" Then RawCharValue = System.IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location)
        ' An unset "User..." name falls back to its base name's setting. Example: with neither
        ' "UserPlugins" nor "Plugins" set, both resolve to AppPath & "Plugins" & separator, so the
        ' override helpers treat them as one folder and turn the overlay off.
        If Name.Length >= 4 AndAlso LCase(Name.Substring(0, 4)) = "user" And RawCharValue = "" Then Name = Name.Substring(4) : RawCharValue = NPSSettingsPaths.GetString("Paths", Name, "")
        If LCase(Name) = "temp" And RawCharValue = "" Then RawCharValue = "%temp%/NPS"
        If LCase(Name) = "update" And RawCharValue = "" Then RawCharValue = "%temp%/NPS/Update"
        If LCase(Name) = "inifile" And RawCharValue = "" Then RawCharValue = "%apppath%/nps.ini"
        If LCase(Name) = "userinifile" And RawCharValue = "" Then RawCharValue = "%apppath%/nps.ini"
        If LCase(Name) = "extensionsinifile" And RawCharValue = "" Then RawCharValue = "%apppath%/extensions.ini"
        If LCase(Name) = "extensionsettingsfile" And RawCharValue = "" Then RawCharValue = "%apppath%/extensionsettings.ini"
        RawCharValue = ConvertPath(RawCharValue, NPSFilesystemType.Auto)
        Dim Path As String
        ' No setting and no default: the folder is AppPath plus the (possibly prefix-stripped)
        ' name.
        If RawCharValue = "" Then
            Path = AppPath & Name & IIf(IsFile, "", PathSeparator)
        Else
            RawCharValue = ReplaceSpecialPaths(RawCharValue)
            If IsFile Then
                Path = RemoveSeparator(ConvertPath(RawCharValue, NPSFilesystemType.Auto))
            Else
                Path = AddSeparator(ConvertPath(RawCharValue, NPSFilesystemType.Auto))
            End If
        End If
        Return Path
    End Function
    ''' <summary>
    ''' Reads a URL from the "URLs" settings section. When that is empty, the ID is matched
    ''' case-insensitively against eight built-in defaults, and an unknown ID returns "".
    ''' </summary>
    Public Function NPSURL(ID As String) As String
        Dim RawCharValue As String = NPSSettingsPaths.GetString("URLs", ID, "")
        If RawCharValue = "" Then
            Select Case ID.ToLower()
                Case "update"
                    Return "http://nps.vendor.example/services/update.ndoc"
                Case "updateformui"
                    Return "http://nps.vendor.example/ui/update/update.ncms"
                Case "portal"
                    Return "http://vendor.example/portal.php"
                Case "feedbackform"
                    Return "http://vendor.example/npsonline/feedback.php"
                Case "feedbackform2"
                    Return "http://nps.vendor.example/services/feedback.ndoc"
                Case "feedbackformui"
                    Return "http://nps.vendor.example/ui/feedback/feedback.ncms"
                Case "onlinehelp"
                    Return "http://nps.vendor.example/help/"
                ' This default ends in an open query parameter, so the target address is appended
                ' by the caller.
                Case "uiredir"
                    Return "http://nps.vendor.example/ui/redir.ncms?url="
                Case Else
            End Select
        End If
        Return RawCharValue
    End Function
    ''' <summary>
    ''' Expands %token% directives into real folders, each without a trailing separator. Example:
    ''' %def.apppath% is the parent of the startup folder, so a startup path of C:\App\bin gives
    ''' C:\App\.
    ''' </summary>
    Public Function ReplaceSpecialPaths(Path As String) As String
        Dim RawCharValue As String

        RawCharValue = Replace(Path, "%def.binpath%", Application.StartupPath)
        RawCharValue = Replace(RawCharValue, "%def.apppath%", System.IO.Path.GetFullPath(System.IO.Path.Combine(Application.StartupPath, "..\")))

        RawCharValue = Replace(RawCharValue, "%apppath%", RemoveSeparator(AppPath))
        ' Retired directives become a marker string. The check below then shows a fatal-error
        ' dialog naming the original input.
        RawCharValue = Replace(RawCharValue, "%commonfiles%", ":NOT_SUPPORTED:")
        RawCharValue = Replace(RawCharValue, "%commonappdata%", RemoveSeparator(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)))
        RawCharValue = Replace(RawCharValue, "%localappdata%", RemoveSeparator(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)))
        RawCharValue = Replace(RawCharValue, "%appdata%", RemoveSeparator(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)))
        RawCharValue = Replace(RawCharValue, "%mydocs%", RemoveSeparator(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)))
        RawCharValue = Replace(RawCharValue, "%shareddocs%", ":NOT_SUPPORTED:")
        RawCharValue = Replace(RawCharValue, "%windows%", ":NOT_SUPPORTED:")
        RawCharValue = Replace(RawCharValue, "%system%", RemoveSeparator(Environment.GetFolderPath(Environment.SpecialFolder.System)))
        RawCharValue = Replace(RawCharValue, "%programfiles%", RemoveSeparator(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)))
        RawCharValue = Replace(RawCharValue, "%systemp%", RemoveSeparator(System.IO.Path.GetTempPath))
        RawCharValue = Replace(RawCharValue, "%temp%", RemoveSeparator(System.IO.Path.GetTempPath))
        ' The dialog does not stop processing, so the returned path still contains the marker
        ' text.
        If InStr(RawCharValue, ":NOT_SUPPORTED:") Then MsgBoxEx("", "Error: the path directive '" & Path & "' is no longer supported.", "Please reinstall NPS or correct the error in the paths.ini file.", "Fatal Error", NPSDialogButtonFlags.NPSDialogButtonOK, NPSDialogButtonFlags.NPSDialogButtonNone, NPSDialogIcon.NPSDialogIcon_Message, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
        Return RemoveSeparator(ConvertPath(RawCharValue, NPSFilesystemType.Auto))
    End Function
    Public Function GenerateInstanceID() As String
        ' Drops the hyphens from the GUID's default format, giving a 32-character hex string.
        Return Replace(Guid.NewGuid().ToString(), "-", "")
    End Function
    Public Sub ResetNPS()
        ' Resume Next lets each delete run even when an earlier one fails. For example, an unset
        ' UserINIFile resolves to the same file as INIFile, so its delete fails silently.
        On Error Resume Next
        My.Computer.FileSystem.DeleteFile(NPSDir("INIFile", True))
        My.Computer.FileSystem.DeleteFile(NPSDir("UserINIFile", True))
        My.Computer.FileSystem.DeleteFile(NPSDir("ExtensionsINIFile", True))
        My.Computer.FileSystem.DeleteFile(NPSDir("ExtensionSettingsFile", True))
    End Sub
End Module
