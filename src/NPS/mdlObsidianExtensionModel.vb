' Finds extensions by scanning each subfolder of the extensions directory and reading that
' folder's extension.ini into an NPSExtension. Each extension built this way is appended to the
' shared NPSExtensions list, and the list is sorted once loading ends. A separate debug extension
' path is loaded after the scan and kept in DebugExtension, and FastExtensionDebugInit skips the
' scan so that only the debug extension loads. Menu placement comes from the ini: the parent path
' is split on backslashes, and each cumulative prefix is read from its own "Menu:<prefix>"
' section. Settings for each extension live in one shared settings file, and the Load/Save pair
' copies them into and out of a parameter file's "Settings" section.
Imports System.IO
Friend Module mdlObsidianExtensionModel
Public FilterCategories As New ArrayList
Public NPSExtensions As New List(Of NPSExtension)
Public ExtensionMenus As New List(Of NPSExtensionMenu)
Public SeparatorCleanList As New ArrayList
Public DebugExtension As NPSExtension
''' <summary>
''' An empty string means there is no debug extension, and LoadExtensions then skips that step.
''' </summary>
Public DebugExtensionPath As String = ""
''' <summary>
''' When True, LoadExtensions skips the folder scan, so only the debug extension at
''' DebugExtensionPath is loaded.
''' </summary>
Public FastExtensionDebugInit As Boolean = False

''' <summary>
''' If the extensions folder is missing, the method logs an error and returns. Nothing is then
''' loaded, the debug extension included, and the list is not sorted.
''' </summary>
Public Sub LoadExtensions()
    Call DebMsg("Loading extensions...", NPSDebugMessageType.PlainText)
    Dim ThisDir As DirectoryInfo = New DirectoryInfo(NPSDir("Extensions", False, False))
    Call DebMsg("Extension directory is " & ThisDir.FullName, NPSDebugMessageType.Return)
    If Not ThisDir.Exists Then
        Call DebMsg("error: Cannot access the specified extension directory.", NPSDebugMessageType.Error)
        Exit Sub
    End If
    Dim D As DirectoryInfo()
    ' Only the folder's direct subfolders are scanned. A subfolder without an extension.ini is
    ' logged and skipped, because LoadExtension returns Nothing for it.
    D = ThisDir.GetDirectories()
    If FastExtensionDebugInit = False Then
        For Each directoryX As DirectoryInfo In D
            Call LoadExtension(directoryX.FullName)
        Next
    End If
    If DebugExtensionPath <> "" Then
        ' The debug extension also goes through LoadExtension, so it is added to NPSExtensions
        ' like any other extension, and it is added after the scanned ones.
        DebugExtension = LoadExtension(DebugExtensionPath, True)
    End If
    ' List.Sort with no comparer uses NPSExtension's default comparison. The order therefore
    ' depends on how NPSExtension compares its instances.
    NPSExtensions.Sort()
End Sub

''' <summary>
''' Returns Nothing only when extension.ini is missing. Otherwise the extension is always added to
''' NPSExtensions, even when it is disabled or marked version-incompatible, so callers must check
''' those flags themselves.
''' </summary>
Public Function LoadExtension(Path As String, Optional Debug As Boolean = False) As NPSExtension
    Dim ThisDir As New DirectoryInfo(Path)
    Dim ConfigFile As String = AddSeparator(Path) & "extension.ini"
    If Not My.Computer.FileSystem.FileExists(ConfigFile) Then
        Call DebMsg("Extension configuration file """ & ConfigFile & """ does not exist or cannot be accessed.", NPSDebugMessageType.Error)
        Return Nothing
    End If
    Call DebMsg("Loading extension configuration file...", NPSDebugMessageType.PlainText)
    Dim ExtensionConfig As New INIFile(AddSeparator(Path) & "extension.ini", True)
    Call DebMsg("Loading extension '" & ThisDir.Name & "'...", NPSDebugMessageType.PlainText)
    Dim Extension As New NPSExtension

    Extension.InternalName = ThisDir.Name
    Extension.ExecutableName = ExtensionConfig.GetString("General", "ExecutableName", "")
    ' The ".dll" suffix is matched without regard to case, and the exact value "$auto$" also marks
    ' the extension as a DLL.
    If Extension.ExecutableName.ToLower.EndsWith(".dll") Or Extension.ExecutableName = "$auto$" Then Extension.IsDLL = True
    Extension.Name = ExtensionConfig.GetString("General", "Name", Extension.InternalName)
    Extension.FullPath = Path
    Extension.Type = GetNPSExtensionTypeFromString(ExtensionConfig.GetString("General", "Type", "General"))
    ' The disabled state is read from the shared NPSExtensionsConfig under a key equal to the
    ' folder name, not from the extension's own ini.
    If NPSExtensionsConfig.GetBoolean("DisabledExtensions", ThisDir.Name, False) Then Extension.Disabled = True
    Dim MinNPSVer As String = ExtensionConfig.GetString("General", "MinNPSVersion", "0.0.0")
    ' An ini with no MinNPSVersion falls back to "0.0.0". When the check triggers, the extension
    ' still continues through loading and is added to the list; only the flag and the required
    ' version are recorded.
    If CompareVersion(GetAppVersion(VerType.N_Number), MinNPSVer) = AgeDifference.Newer Then
        Call DebMsg("The extension " & Extension.InternalName & " is designed for NPS Image Editor version " & MinNPSVer & " or newer and will not be loaded", NPSDebugMessageType.Error)
        Extension.VersionIncompatible = True
        Extension.MinNPSVersion = MinNPSVer
    End If
    Dim MaxNPSVer As String = ExtensionConfig.GetString("General", "MaxNPSVersion", "0.0.0")
    ' "0.0.0", the default, means no upper bound, so the comparison is skipped entirely in that
    ' case.
    If MaxNPSVer <> "0.0.0" AndAlso CompareVersion(GetAppVersion(VerType.N_Number), MaxNPSVer) = AgeDifference.Older Then
        Call DebMsg("The extension " & Extension.InternalName & " is designed for NPS Image Editor version " & MaxNPSVer & " or older and will not be loaded", NPSDebugMessageType.Error)
        Extension.VersionIncompatible = True
        Extension.MaxNPSVersion = MaxNPSVer
    End If
    Extension.Author = ExtensionConfig.GetString("General", "Author", "")
    Extension.Description = ExtensionConfig.GetString("General", "Description", "")
    Extension.Copyright = ExtensionConfig.GetString("General", "Copyright", "")

    Dim tmpMenuString As String
    Dim tmpConfigMenuEntry As NPSExtensionMenu
    ' Only Filter, GeneralAddin and Scriptable set menu data here. ImportExport and Unknown keep
    ' Extension.Menu's initial values, and the parent-menu loop below uses those values.
    Select Case Extension.Type
        Case NPSExtensionType.Filter
            Extension.FilterCategory = ExtensionConfig.GetString("Filter", "Category", "Unknown")
            ' The category becomes a submenu under Filter, so Category=Blur gives the parent
            ' "Filter\Blur", and a missing category gives "Filter\Unknown".
            Extension.Menu.Parent = "Filter\" & Extension.FilterCategory
            Extension.Menu.Location = ExtensionConfig.GetInteger("Menu", "Location", 0)
            Dim FilterListContext As New NPSExtensionMenu
            FilterListContext.Group = "filter:filterlist"
            Dim tmpThumbnail As String = ExtensionConfig.GetString("Filter", "Thumbnail", "thumbnail.png")
            ' The configured thumbnail name is stored as written, relative to the extension
            ' folder, and only when that file exists there.
            If System.IO.File.Exists(System.IO.Path.Combine(Path, tmpThumbnail)) Then Extension.FilterThumbnail = tmpThumbnail
            Try
                ' If TextToScriptableType throws on the configured text, the user sees a warning
                ' and the extension falls back to TrueColorOnly, so loading still continues.
                Extension.IndexedBehavior = TextToScriptableType(Of PyriteExtensionModel.NPSExtensionIndexedImageBehavior)(ExtensionConfig.GetString("Filter", "IndexedBehavior", ""))
            Catch ex As Exception
                Call MsgBoxEx("", "Invalid IndexedBehavior specified: " & ExtensionConfig.GetString("Filter", "IndexedBehavior", ""), "Extension " & Extension.Name & " will default to True Color behavior. Please contact the developer for an updated version of the extension.", "NPS Module Loader", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
                Extension.IndexedBehavior = PyriteExtensionModel.NPSExtensionIndexedImageBehavior.TrueColorOnly
            End Try
            ' The transparency behavior is not read from the ini; every filter gets Ignore.
            Extension.IndexedTransparencyBehavior = PyriteExtensionModel.NPSExtensionIndexedTransparencyBehavior.Ignore
        Case NPSExtensionType.GeneralAddin, NPSExtensionType.Scriptable
            Extension.Menu.Parent = ExtensionConfig.GetString("Menu", "Parent", "Add-Ins")
            Extension.Menu.Group = ExtensionConfig.GetString("Menu", "Group", "")
            Extension.Menu.Location = ExtensionConfig.GetInteger("Menu", "Location", 0)
            Extension.Menu.BeginsGroup = StringToBool(ExtensionConfig.GetString("Menu", "BeginsGroup", "False"))
            Extension.Menu.EndsGroup = StringToBool(ExtensionConfig.GetString("Menu", "EndsGroup", "False"))
    End Select
    'Here, we create a list of parent menus that this extension resides in.
    tmpMenuString = Extension.Menu.Parent
    Extension.ParentMenu = New ArrayList
    Dim tmpStringArray As String()
    ' For example, "Filter\Blur" splits into two parts. Pass 0 builds "Filter" and pass 1 builds
    ' "Filter\Blur", so ParentMenu gets one entry per level, outermost first, each read from the
    ' section "Menu:" followed by that prefix.
    tmpStringArray = Split(tmpMenuString, "\")
    For i As Integer = 0 To tmpStringArray.GetLength(0) - 1
        tmpMenuString = ""
        For N As Integer = 0 To i
            ' A backslash is added after every part except the last one, which rebuilds the path
            ' one level at a time.
            tmpMenuString &= tmpStringArray(N) & IIf(N = i, "", "\")
        Next

        tmpConfigMenuEntry = New NPSExtensionMenu
        tmpConfigMenuEntry.Group = ExtensionConfig.GetString("Menu:" & tmpMenuString, "Group", "")
        tmpConfigMenuEntry.Location = ExtensionConfig.GetInteger("Menu:" & tmpMenuString, "Location", 0)
        tmpConfigMenuEntry.BeginsGroup = StringToBool(ExtensionConfig.GetString("Menu:" & tmpMenuString, "BeginsGroup", "False"))
        tmpConfigMenuEntry.EndsGroup = StringToBool(ExtensionConfig.GetString("Menu:" & tmpMenuString, "EndsGroup", "False"))
        Extension.ParentMenu.Add(tmpConfigMenuEntry)
    Next
    NPSExtensions.Add(Extension)
    Return Extension
End Function

''' <summary>
''' Compares folder names without regard to case and returns the first match, or Nothing if no
''' extension matches.
''' </summary>
Public Function GetLoadedExtensionByInternalName(InternalName As String) As NPSExtension
    For Each extension As NPSExtension In NPSExtensions
        If LCase(extension.InternalName) = LCase(InternalName) Then
            Return extension
        End If
    Next
    Return Nothing
End Function

Public Function GetNPSExtensionTypeFromString(TypeName As String) As NPSExtensionType
    ' Matching ignores case. An empty type, "general" and "generaladdin" all map to GeneralAddin,
    ' and any other unlisted text maps to Unknown.
    Select Case LCase(TypeName)
        Case "general", "generaladdin", ""
            Return NPSExtensionType.GeneralAddin
        Case "scriptable"
            Return NPSExtensionType.Scriptable
        Case "importexport"
            Return NPSExtensionType.ImportExport
        Case "filter"
            Return NPSExtensionType.Filter
        Case Else
            Return NPSExtensionType.Unknown
    End Select
End Function

''' <summary>
''' Copies settings from the shared extension settings file into ParamFile's "Settings" section.
''' Entries in the Global section keep a "Global." prefix there, entries in "Extension:&lt;name&gt;"
''' are copied without a prefix, and entries in any other section are ignored. If an error occurs,
''' control jumps to eh, the rest of the entries are skipped, and any writes already made stay in
''' place.
''' </summary>
Public Sub LoadIndividualExtensionSettings(ByRef ParamFile As INIFile, ExtensionInternalName As String)
    On Error GoTo eh
    Call DebMsg("Loading individual extension settings (" & ExtensionInternalName & ")...")
    Dim ExtensionSettingsFile As New INIFile(NPSDir("extensionsettingsfile"))
    Dim Section As String = ""
    Dim Key As String = ""
    Dim Value As String = ""
    For Each line As KeyValuePair(Of String, String) In ExtensionSettingsFile.Settings
        ' The Settings dictionary uses flattened section-and-key strings. Only the key part taken
        ' from here is written below, and Section is not read.
        INIFile.SplitDelimitedKey(line.Key, 1, Section, Key)
        Value = line.Value
        If line.Key.ToLower Like "global.*" Then
            Call ParamFile.WriteString("Settings", "Global." & Key, Value)
        ElseIf line.Key.ToLower Like "extension:" & ExtensionInternalName.ToLower & ".*" Then
            Call ParamFile.WriteString("Settings", Key, Value)
        End If
    Next
    Exit Sub
eh:
    Call ShowError("LoadIndividualExtensionSettings", Err.Number, Err.Description, "mdlExtensions")
End Sub

''' <summary>
''' Does the reverse of LoadIndividualExtensionSettings: each entry in ParamFile's Settings section
''' is split at its first dot. So Settings.Global.Theme goes to Global/Theme, Settings.Zoom goes to
''' "Extension:&lt;name&gt;"/Zoom, and entries in any other section are ignored.
''' </summary>
Public Sub SaveIndividualExtensionSettings(ParamFilePath As String, ExtensionInternalName As String)
    On Error GoTo eh
    Call DebMsg("Saving individual extension settings (" & ExtensionInternalName & ")...")
    Dim ParamFile As New INIFile(ParamFilePath)
    Dim ExtensionSettingsFile As New INIFile(NPSDir("extensionsettingsfile"))
    Dim Key As String = ""
    Dim Section As String = ""
    Dim Value As String = ""
    Dim SectionSplit As String = ""
    For Each line As KeyValuePair(Of String, String) In ParamFile.Settings
        SectionSplit = UpUntil(line.Key, ".")
        Key = UpAfter(line.Key, ".")
        Value = line.Value
        If SectionSplit.ToLower = "settings" Then
            If LCase(UpUntil(Key, ".")) = "global" Then
                Call ExtensionSettingsFile.WriteString("Global", UpAfter(Key, "."), Value)
            Else
                Call ExtensionSettingsFile.WriteString("Extension:" & ExtensionInternalName, Key, Value)
            End If
        End If
    Next
    ' The shared file is saved only once, after every entry has been written. An error earlier in
    ' the loop jumps to eh, which skips the save.
    Call ExtensionSettingsFile.Save()
    Exit Sub
eh:
    Call ShowError("SaveIndividualExtensionSettings", Err.Number, Err.Description, "mdlExtensions")
End Sub

Public Sub SortExtensions()

End Sub
End Module
