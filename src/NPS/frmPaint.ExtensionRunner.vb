' Runs an image filter extension against the open document and writes its result back to the
' canvas. The method reads the extension's extension.ini and refuses to run if the extension is
' disabled, outside its version range, or unable to handle the current color mode. A "$auto$" or
' .dll executable is loaded in-process as a Pyrite INPSFilter and driven through a frmPyriteFilter
' dialog. Any other executable is run as an external Obsidian process that exchanges PNG images
' and an INI file through the Temp folder. For indexed images, pixels are converted to true color
' before filtering and mapped back afterwards, or the palette itself is filtered.
Imports System.ComponentModel
Imports KGySoft.CoreLibraries
Imports KGySoft.Drawing
Imports Zentavia.NPS.ExtensionModel
Imports Zentavia.NPS.PyriteExtensionModel

Partial Public Class frmPaint
    Inherits Form
    Implements ISkinnable, IWarningDisplay


#Region "Extension Methods"
    ''' <summary>
    ''' Returns True only when the filter ran and its result was accepted. Parameters overrides
    ''' named filter settings for this run, Silent runs without the interactive dialog, FullPath
    ''' replaces the default Extensions\InternalName folder, and LoadSettings is passed to the
    ''' Pyrite dialog when it loads silently.
    ''' </summary>
    Public Function ExecExtension(InternalName As String, Optional ByVal Silent As Boolean = False, Optional ByVal Parameters As Dictionary(Of String, String) = Nothing, Optional FullPath As String = "", Optional LoadSettings As Boolean = True) As Boolean

        ' All three precondition checks run before extension.ini is read, so a refused run leaves
        ' no temp files and no loaded assembly behind.
        If Not Canvas.IsDocumentOpen Then
            MsgBoxEx("", "This extension requires an open document", "Please create or open a document and try again.", "", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            Return False
        End If

        ' Live text must be rasterized before a pixel filter can touch it. If the user declines
        ' the prompt, the run is abandoned.
        If Canvas.IsTextActive Then
            If Not PromptRasterizeText() Then
                Return False
            End If
        End If

        ' Without a selection the filter writes to the whole active layer, so that layer must pass
        ' the edit check. With a selection, the selection image is replaced instead and this check
        ' is skipped.
        If Not Canvas.IsSelectionActive Then
            If Not Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then
                Return False
            End If
        End If

        ' An empty dictionary is treated as no parameters. This makes an empty Parameters behave
        ' like Nothing later on, so the Obsidian branch loads the saved settings instead of
        ' writing zero Settings keys.
        If Parameters IsNot Nothing Then
            If Parameters.Count = 0 Then
                Parameters = Nothing
            End If
        End If

        DebMsg("Launching extension " & InternalName & " silent = " & Silent, NPSDebugMessageType.PlainText)
        Dim executablename As String
        Dim libraryname, displayname As String
        ' Combines InstanceID with a fresh GUID, so two runs never collide on the per-run temp
        ' names, for example "extension-<uid>.ini" and "extension-arg-<uid>.png".
        Dim uid As String = InstanceID & "-" & Guid.NewGuid.ToString
        ' extension.ini is appended directly to this path, so the folder path needs its trailing
        ' separator. For InternalName "Blur", the ini is read from the Extensions folder's Blur
        ' subfolder.
        Dim extensionpath As String = AddSeparator(NPSDir("Extensions", False, False) & InternalName)
        If FullPath <> "" Then
            extensionpath = AddSeparator(FullPath)
        End If
        Dim inifile As New INIFile(extensionpath & "extension.ini", True)
        ' The dotted "Section.Key" form and the separate section and key arguments used further
        ' down both address extension.ini.
        executablename = inifile.GetString("General.ExecutableName", "")
        DebMsg("Executable name = " & executablename, NPSDebugMessageType.PlainText)
        libraryname = inifile.GetString("General.ClassName", "")
        DebMsg("Class name = " & libraryname, NPSDebugMessageType.PlainText)
        ' If the ini has no General.Name, the internal name doubles as the display name shown in
        ' dialogs and undo entries.
        displayname = inifile.GetString("General.Name", InternalName)
        ' In validation mode the message is suppressed, but the extension is still refused.
        If NPSExtensionsConfig.GetBoolean("DisabledExtensions", InternalName, False) = True Then
            If Not StartupArgs.ValidationMode Then MsgBoxEx("", "The extension """ & InternalName & """ is disabled", "This extension has been disabled and cannot be loaded. Please enable it in Component Manager and try again.", "NPS Module Loader", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            Return False
        End If
        ' A missing MinNPSVersion defaults to "0.0.0". The run is refused when CompareVersion
        ' returns Newer for the running version against this minimum.
        Dim minversion As String = inifile.GetString("General", "MinNPSVersion", "0.0.0")
        If CompareVersion(GetAppVersion(VerType.N_Number), minversion) = AgeDifference.Newer Then
            If Not StartupArgs.ValidationMode Then MsgBoxEx("", "The extension """ & InternalName & """ is designed for a newer version of " & GetAppTitle("", True, ""), "Required " & GetAppTitle("", True, "") & " version: " & minversion & vbCrLf & vbCrLf & "This extension cannot be loaded. Please update " & GetAppTitle("", True, "") & " and try again.", "NPS Module Loader", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            Return False
        End If
        ' "0.0.0" is the sentinel for "no upper limit", so the maximum check runs only when the
        ' ini sets an explicit value.
        Dim maxversion As String = inifile.GetString("General", "MaxNPSVersion", "0.0.0")
        If maxversion <> "0.0.0" Then
            If CompareVersion(GetAppVersion(VerType.N_Number), maxversion) = AgeDifference.Older Then
                If Not StartupArgs.ValidationMode Then MsgBoxEx("", "The extension """ & InternalName & """ is designed for an older version of " & GetAppTitle("", True, ""), "Required " & GetAppTitle("", True, "") & " version: " & maxversion & vbCrLf & vbCrLf & "This extension cannot be loaded. Please contact the developer of the extension for a newer version.", "NPS Module Loader", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                Return False
            End If
        End If

        ' get data about image handlign
        Dim indexedBehavior As NPSExtensionIndexedImageBehavior = TextToScriptableType(Of NPSExtensionIndexedImageBehavior)(inifile.GetString("Filter", "IndexedBehavior", ""))
        ' Ignore is the default transparency handling for non-indexed images. It is overwritten
        ' below only when the current color mode is Indexed.
        Dim indexedTransparencyBehavior = NPSExtensionIndexedTransparencyBehavior.Ignore
        If Canvas.GetCurrentColorMode() = NPSLayerColorMode.Indexed Then
            ' Blocked extensions cannot run on indexed images at all. Native is downgraded to
            ' TrueColorOnly with a warning, so the rest of the method never sees Native.
            If indexedBehavior = NPSExtensionIndexedImageBehavior.Blocked Then
                MsgBoxEx("", "This extension " & displayname & " does not support indexed images", "Please convert the image to a non-indexed mode and try again.", "NPS Module Loader", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                Return False
            End If
            If indexedBehavior = NPSExtensionIndexedImageBehavior.Native Then
                MsgBoxEx("", "This version of NPS Image Editor does not support native indexed extensions", "The extension will run in True Color mode.", "NPS Module Loader", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                indexedBehavior = NPSExtensionIndexedImageBehavior.TrueColorOnly
            End If

            ' fix up the transparency behavior
            If Canvas.IsGlobalColorMode(True) Then
                ' Transparency handling is decided in this order: a palette that supports
                ' semitransparency always wins with Palette; otherwise, in per-layer mode, an
                ' AlphaChannel or AlphaBit layer gets AlphaChannel; everything else gets Ignore.
                If Canvas.CurrentDocument.SupportsSemitransparentPalette Then
                    indexedTransparencyBehavior = NPSExtensionIndexedTransparencyBehavior.Palette
                Else
                    indexedTransparencyBehavior = NPSExtensionIndexedTransparencyBehavior.Ignore
                End If
            Else
                If Canvas.CurrentDocument.SupportsSemitransparentPalette Then
                    indexedTransparencyBehavior = NPSExtensionIndexedTransparencyBehavior.Palette
                Else
                    If Canvas.ActiveLayer.TransparencyMode = NPSLayerTransparencyMode.AlphaChannel OrElse Canvas.ActiveLayer.TransparencyMode = NPSLayerTransparencyMode.AlphaBit Then
                        indexedTransparencyBehavior = NPSExtensionIndexedTransparencyBehavior.AlphaChannel
                    Else
                        indexedTransparencyBehavior = NPSExtensionIndexedTransparencyBehavior.Ignore
                    End If
                End If
            End If
        Else
            ' This is the reverse of the indexed checks above: a NativeIndexedOnly extension is
            ' refused on any non-indexed color mode.
            If indexedBehavior = NPSExtensionIndexedImageBehavior.NativeIndexedOnly Then
                MsgBoxEx("", "This extension requires an indexed image but the current image is " & ScriptableTypeToText(Of NPSLayerColorMode)(Canvas.GetCurrentColorMode()), "Please convert the image to indexed mode and try again.", "NPS Module Loader", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                Return False
            End If
        End If

        ' This is the Obsidian executable path. The Pyrite branch recomputes it once the real file
        ' name has been resolved.
        Dim extensionpath2 As String = extensionpath & executablename
        Dim asm As System.Reflection.Assembly
        ' The extension ending is compared in lower case, so "Filter.DLL" takes the Pyrite branch
        ' while "filter.exe" takes the Obsidian branch.
        If executablename = "$auto$" OrElse executablename.ToLower.EndsWith(".dll") Then 'autoloader
            DebMsg("Extension type is Pyrite", NPSDebugMessageType.PlainText)
            executablename = ResolvePyriteExecutableName(executablename, InternalName, extensionpath)
            ' If the resolver returns "$auto$" unchanged, no executable was found in the extension
            ' folder.
            If executablename = "$auto$" Then
                MsgBoxEx("", "Unable to locate executable for extension """ & InternalName & """", "Please reinstall the extension and try again.", "", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                Return False
            End If
            extensionpath2 = extensionpath & executablename
            ' LoadFile loads the resolved assembly into this process, so the filter's code runs
            ' inside the editor rather than as a separate program.
            asm = System.Reflection.Assembly.LoadFile(extensionpath2)
            If libraryname = "$auto$" Then
                DebMsg($"Autoloader: probing for classes in {executablename}", NPSDebugMessageType.Information)
                Try
                    ' Scans the exported types in order and takes the first match. If
                    ' GetExportedTypes throws, the error is shown and libraryname stays "$auto$",
                    ' which the check below then rejects.
                    For Each typ In asm.GetExportedTypes()
                        DebMsg("Probing for type implementing INPSFilter: " & typ.ToString, NPSDebugMessageType.PlainText)
                        ' IsAssignableFrom matches types built against the same INPSFilter Type
                        ' the host uses.
                        If GetType(INPSFilter).IsAssignableFrom(typ) Then
                            libraryname = typ.ToString
                            DebMsg("Autoloader: found INPSFilter: " & libraryname, NPSDebugMessageType.Success)
                            Exit For
                        Else
                            DebMsg("Autoloader: could not find easy type, aggressively probing", NPSDebugMessageType.Warning)
                            Dim interfaces() As Type = typ.GetInterfaces()
                            For Each i In interfaces
                                DebMsg("  Implements interface: " & i.ToString, NPSDebugMessageType.PlainText)
                                ' This fallback compares interface names as strings. It catches a
                                ' type whose interface has INPSFilter's full name but is a
                                ' different Type object, which IsAssignableFrom does not match.
                                If i.ToString = GetType(INPSFilter).ToString Then
                                    libraryname = typ.ToString
                                    DebMsg("Autoloader: found INPSFilter: " & libraryname, NPSDebugMessageType.Success)
                                    Exit For
                                End If
                            Next
                            ' The inner Exit For only leaves the interface loop, so this check
                            ' stops the outer type loop once a match has been found.
                            If libraryname <> "$auto$" Then Exit For
                        End If
                    Next
                Catch ex As Exception
                    ShowError("ExecExtension", ex, "", "", False, False)
                End Try
            End If
            If libraryname = "$auto$" Then
                DebMsg($"Autoloader: could not find any INPSFilter in {executablename}", NPSDebugMessageType.Error)
                MsgBoxEx("", "Unable to locate a compatible INPSFilter in file """ & executablename & """", "Please reinstall the extension and try again.", "", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                Return False
            End If
            Dim filter As INPSFilter = Nothing
            Dim filterType As Type = asm.GetType(libraryname)
            ' CreateInstance needs a public parameterless constructor. A class name that GetType
            ' cannot resolve leaves filter as Nothing and is reported below.
            If filterType IsNot Nothing Then filter = Activator.CreateInstance(filterType)
            If filter Is Nothing Then
                ShowError("ExecExtension", -1, "The specified class " & libraryname & " does not exist in the library " & extensionpath2, "", "", False, False)
                Return False
            Else
                filter.InternalName = InternalName
                filter.DisplayName = displayname
                ' Each run gets its own ProgressNotifier.
                filter.ProgressNotifier = New ProgressNotifier()
                ' Only filters that implement INPSHostedExtension receive an ExtensionHost, which
                ' carries the current skin colors.
                If TypeOf filter Is INPSHostedExtension Then
                    Dim eh As New ExtensionHost(Me)
                    eh.SetSkinColorTable(SkinColorTable)
                    CType(filter, INPSHostedExtension).ExtensionHost = eh
                End If
                ' The Using block disposes the dialog on every exit path, including the early
                ' Return False inside the UI-type Select.
                Using frm As New frmPyriteFilter()
                frm.Filter = filter
                frm.HideChannelPicker = inifile.GetBoolean("UI.HideChannelPicker", False)
                frm.DisableAlphaChannelPicker = inifile.GetBoolean("UI.DisableAlphaChannelPicker", False)
                frm.HideResetButton = inifile.GetBoolean("UI.HideResetButton", False)
                frm.FixedPreview = inifile.GetBoolean("UI.FixedPreview", False)
                frm.HidePreview = inifile.GetBoolean("UI.HidePreview", False)
                Dim uitype As String = inifile.GetString("UI.Type", "")
                ' If UI.Type is blank, it is inferred from the definition: a UI.Definition present
                ' means "Simple", and none means "None", which runs without any dialog.
                If uitype = "" Then
                    If inifile.GetString("UI.Definition", "") <> "" Then
                        uitype = "Simple"
                    Else
                        uitype = "None"
                    End If
                End If
                DebMsg("Extension UI type is " & uitype, NPSDebugMessageType.PlainText)
                Dim nouiloading As Boolean = False
                ' The UI type is compared in lower case, so "WinForms" and "winforms" are treated
                ' the same.
                Select Case uitype.ToLower
                    Case "none"
                        nouiloading = True
                    Case "simple"
                        Dim sUI As String
                        sUI = inifile.GetString("UI.Definition", "")
                        ' A .json definition is a file relative to the extension folder, and its
                        ' text is handed to the dialog. "$auto$", an empty value or any other
                        ' value ends the run.
                        If sUI.ToLower.EndsWith(".json") Then
                            DebMsg("JSON extension loading from file " & sUI, NPSDebugMessageType.PlainText)
                            sUI = IO.File.ReadAllText(extensionpath & sUI)
                            frm.SimpleUIDefinition = sUI
                        Else
                            If sUI.ToLower = "$auto$" Then
                                DebMsg("JSON extension loading from DLL is currently not supported", NPSDebugMessageType.Error)
                                ErrNotImplemented("SimpleUI.AutoLoader", Nothing)
                                Return False
                            Else
                                If sUI = "" Then
                                    DebMsg("No UI specified", NPSDebugMessageType.Error)
                                    ShowError("ExecExtension", -1, "Simple UI requires a UI definition", "", "", False, False)
                                    Return False
                                Else
                                    ErrNotImplemented("SimpleUI.ClassLoader", Nothing)
                                    Return False
                                End If
                            End If
                        End If
                    Case "winforms"
                        Dim uname As String = inifile.GetString("UI.Definition", "")
                        DebMsg("WinForms extension user control " & uname, NPSDebugMessageType.PlainText)
                        ' Uses the same two-stage probe as the filter class above, this time for a
                        ' type implementing INPSFormsUI.
                        If uname = "$auto$" Then
                            DebMsg($"Autoloader: probing for user controls in {executablename}", NPSDebugMessageType.Information)
                            Try
                                For Each typ In asm.GetExportedTypes()
                                    DebMsg("Probing for type implementing INPSFormsUI: " & typ.ToString, NPSDebugMessageType.PlainText)
                                    If GetType(INPSFormsUI).IsAssignableFrom(typ) Then
                                        uname = typ.ToString
                                        DebMsg("Autoloader: found INPSFilter: " & libraryname, NPSDebugMessageType.Success)
                                        Exit For
                                    Else
                                        DebMsg("Autoloader: could not find easy type, aggressively probing", NPSDebugMessageType.Warning)
                                        Dim interfaces() As Type = typ.GetInterfaces()
                                        For Each i In interfaces
                                            DebMsg("  Implements interface: " & i.ToString, NPSDebugMessageType.PlainText)
                                            If i.ToString = GetType(INPSFormsUI).ToString Then
                                                uname = typ.ToString
                                                DebMsg("Autoloader: found INPSFilter: " & libraryname, NPSDebugMessageType.Success)
                                                Exit For
                                            End If
                                        Next
                                        If uname <> "$auto$" Then Exit For
                                    End If
                                Next
                            Catch ex As Exception
                                ShowError("ExecExtension", ex, "", "", False, False)
                            End Try
                        End If
                        If uname = "$auto$" Then
                            DebMsg($"Autoloader: could not find any INPSFormsUI in {executablename}", NPSDebugMessageType.Error)
                            MsgBoxEx("", "Unable to locate a compatible INPSFormsUI in file """ & executablename & """", "Please reinstall the extension and try again.", "", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                            Return False
                        End If
                        Dim UIControl As INPSFormsUI = Nothing
                        Dim controlType As Type = asm.GetType(uname)
                        If controlType IsNot Nothing Then UIControl = Activator.CreateInstance(controlType)
                        If UIControl Is Nothing Then
                            ShowError("ExecExtension", -1, "The specified class " & uname & " does not exist in the library " & extensionpath2, "", "", False, False)
                            Return False
                        Else
                            frm.FormsUIControl = UIControl
                            ' One FormsHost, tied to this form and the dialog, is shared by the UI
                            ' control and, if the filter implements INPSFormsHostedExtension, by
                            ' the filter as well.
                            Dim fh As New FormsHost(Me, frm)
                            UIControl.FormsHost = fh
                            If TypeOf filter Is INPSFormsHostedExtension Then
                                CType(filter, INPSFormsHostedExtension).FormsHost = fh
                            End If
                        End If
                    Case Else
                        ShowError("ExecExtension", -1, "Invalid UI type specified: " & uitype, "", "", False, False)
                        Return False
                End Select
                ' Builds the true-color input bitmap. With a selection, the selection image is
                ' used, converted from indexed through the current palette when needed. A
                ' palette-only filter cannot run on a selection, so it is downgraded to
                ' TrueColorOnly.
                If Canvas.IsSelectionActive Then
                    If Canvas.GetCurrentColorMode() = NPSLayerColorMode.Indexed Then
                        If indexedBehavior = NPSExtensionIndexedImageBehavior.ModifiesColorOnly Then
                            MsgBoxEx("PaletteFilterSelectionWarning", "Cannot apply palette filter to selection.", "The extension will run in True Color mode.", "NPS Module Loader", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Information, Nothing, True, False, "", "", "", "", "", "", "", "", "", "", Me)
                            indexedBehavior = NPSExtensionIndexedImageBehavior.TrueColorOnly
                        End If
                        frm.MainBitmap = New Bitmap(FromIndexedInternal(New FastBitmap(Canvas.SelectionImage), Canvas.GetCurrentPaletteQuantizer().Palette, True).ImageData)
                    Else
                        frm.MainBitmap = New Bitmap(Canvas.SelectionImage)
                    End If
                Else
                    If Canvas.GetCurrentColorMode() = NPSLayerColorMode.Indexed Then
                        If Canvas.IsGlobalColorMode(True) Then
                            If indexedBehavior = NPSExtensionIndexedImageBehavior.ModifiesColorOnly Then
                                If Not mnuFilterApplyToAllLayers.Checked Then
                                    MsgBoxEx("PaletteFilterGlobalWarning", "Palette filters will apply to all layers in global mode.", "Switch to per-layer mode if you want to apply the filter to an individual layer.", "NPS Module Loader", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Information, Nothing, True, False, "", "", "", "", "", "", "", "", "", "", Me)
                                End If
                                ' In global indexed mode, a palette filter is shown the flattened
                                ' image of the whole document, because the palette change affects
                                ' every layer.
                                frm.MainBitmap = Canvas.CurrentDocument.GetFlattenedImage(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False, Nothing)
                            Else
                                frm.MainBitmap = New Bitmap(FromIndexedInternal(Canvas.ActiveLayer.ImageDataFast, Canvas.GetCurrentPaletteQuantizer().Palette, True).ImageData)
                            End If
                        Else
                            frm.MainBitmap = New Bitmap(FromIndexedInternal(Canvas.ActiveLayer.ImageDataFast, Canvas.GetCurrentPaletteQuantizer().Palette, True).ImageData)
                        End If
                    Else
                        frm.MainBitmap = New Bitmap(Canvas.ActiveLayer.ImageData)
                    End If
                End If
                ' frm.cfgf holds the stored extension settings. It is saved after the run unless
                ' the run is Silent.
                frm.cfgf = New INIFile(NPSDir("extensionsettingsfile", True, False), True)
                Dim dr As Boolean = False
                ' The no-dialog path is used for silent runs and for UI type "none". NoUIMode and
                ' SilentMode are set separately, so a non-silent no-UI run still shows the
                ' confirmation message further down.
                If Silent = True Or nouiloading = True Then
                    frm.NoUIMode = nouiloading
                    frm.SilentMode = Silent
                    frm.Owner = Me
                    frm.LoadSilent(LoadSettings)
                    ' Parameters are applied after LoadSilent, so they override the loaded
                    ' settings. Each key must already exist in the filter's Parameters.
                    If Parameters IsNot Nothing Then
                        Try
                            For Each p In Parameters.Keys
                                If frm.Filter.Parameters.ContainsKey(p) Then
                                    frm.Filter.Parameters(p) = Parameters(p)
                                Else
                                    Dim validParameters As String = ""
                                    For Each s As String In frm.Filter.Parameters.Keys
                                        validParameters &= s & vbCrLf
                                    Next
                                    MsgBoxEx("", "Invalid parameter specified: " & p, "The parameter " & p & " is not valid for this filter. Valid parameters are: " & vbCrLf & validParameters, frm.Filter.DisplayName, Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    ' In this path the result is read from the dialog's DialogResult instead of
                    ' from ShowDialog.
                    frm.ProcessAndFinish()
                    dr = frm.DialogResult = DialogResult.OK
                Else
                    ' The mini splash covers the time DoLoad takes and is hidden before the modal
                    ' dialog appears.
                    ShowMiniSplash("Loading extension " & filter.DisplayName & "...", Me)
                    frm.DoLoad()
                    HideMiniSplash()
                    dr = frm.ShowDialog(Me) = DialogResult.OK
                End If
                If dr Then
                    If nouiloading And Not Silent Then MsgBoxEx("filterapplied-" & filter.InternalName, filter.DisplayName & " has been applied", "", filter.DisplayName, Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Information, Nothing, True, False, "", "", "", "", "", "", "", "", "", "", Me)
                    Dim filteredbitmap As Bitmap = Nothing
                    ' For indexed documents, the filtered pixels depend on indexedBehavior. In any
                    ' other color mode the dialog's MainBitmap is used as the result directly.
                    If Canvas.GetCurrentColorMode = NPSLayerColorMode.Indexed Then
                        Dim pq As PaletteQuantizer
                        Select Case indexedBehavior
                            Case NPSExtensionIndexedImageBehavior.TrueColorOnly
                                ' With no selection in global mode, the filter is applied again to
                                ' a true-color copy of the active layer rather than taking the
                                ' dialog's bitmap. Either result is then requantized into the
                                ' current palette and palette index.
                                If Not Canvas.IsSelectionActive AndAlso Canvas.IsGlobalColorMode(False) Then
                                    Dim bmp As Bitmap = FromIndexedInternal(Canvas.ActiveLayer.ImageDataFast, Canvas.GetCurrentPaletteQuantizer().Palette, True).ImageData
                                    filteredbitmap = PyriteExtensionRunner.ApplyFilter(filter, bmp, False, Nothing, Nothing)
                                Else
                                    filteredbitmap = frm.MainBitmap
                                End If
                                filteredbitmap = ToIndexedInternal(New FastBitmap(filteredbitmap), Canvas.GetCurrentPaletteQuantizer(), Canvas.GetCurrentPaletteIndex(), True, False).ImageData
                            ' The palette is drawn as an image, filtered, and read back into a
                            ' palette with the same number of entries. The pixel indices never
                            ' change.
                            Case NPSExtensionIndexedImageBehavior.ModifiesColorOnly ' set palette
                                Dim pals As List(Of Color) = Canvas.GetCurrentPaletteQuantizer.Palette
                                Dim bmp As Bitmap = PaletteToImage(Canvas.GetCurrentPaletteQuantizer.Palette).ImageData
                                bmp = PyriteExtensionRunner.ApplyFilter(filter, bmp, False, Nothing, Nothing)
                                Dim newpal As List(Of Color) = ImageToPalette(New FastBitmap(bmp), pals.Count, False)
                                Dim i As Integer
                                ' The filter may alter alpha, so each entry takes back its
                                ' original alpha. For example, an original entry with A=0 that the
                                ' filter turned into opaque blue is stored as blue with A=0.
                                If indexedTransparencyBehavior = NPSExtensionIndexedTransparencyBehavior.NPSDefault OrElse indexedTransparencyBehavior = NPSExtensionIndexedTransparencyBehavior.AlphaChannel Then
                                    For i = 0 To newpal.Count - 1
                                        newpal(i) = Color.FromArgb(pals(i).A, newpal(i))
                                    Next
                                End If
                                ShowGenericProgress("Quantizing image...", -1, Nothing, True)
                                ' The new quantizer, lookup cache and inverse index are all built
                                ' from the same newpal, so lookups stay consistent with the
                                ' palette being installed.
                                pq = New PaletteQuantizer(newpal)
                                pq.GenerateOptimizedLookupCache(False, False)
                                Dim lidx = GenerateInverseLookupIndex(newpal)
                                If indexedTransparencyBehavior = NPSExtensionIndexedTransparencyBehavior.AlphaChannel Then
                                    Dim f As New FastBitmap(Canvas.ActiveLayer.ImageData)
                                    CopyAlpha(New FastBitmap(frm.MainBitmap), f)
                                    filteredbitmap = f.ImageData
                                End If
                                ' In global mode the palette is installed on the background layer;
                                ' otherwise it goes to the active layer. The display name plus "
                                ' (Palette)" is passed along with it.
                                If Canvas.IsGlobalColorMode(False) Then
                                    Canvas.SetLayerPalette(Canvas.BackgroundLayer, newpal, lidx, pq, False, displayname & " (Palette)")
                                Else
                                    Canvas.SetLayerPalette(Canvas.ActiveLayer, newpal, lidx, pq, False, displayname & " (Palette)")
                                End If
                                HideGenericProgress()
                                ' This branch returns straight away, skipping the layer
                                ' replacement and the settings save further down, so the settings
                                ' are saved here instead.
                                If Not Silent Then frm.cfgf.Save(NPSConfigFileFormat.Sectioned, 1)
                                Return True
                            Case NPSExtensionIndexedImageBehavior.ModifiesPositionOnly ' ModPosOnly
                                Dim bmp As Bitmap
                                ' ModifiesPositionOnly filters the selection or layer image as
                                ' stored, with no palette conversion before or after.
                                If Canvas.IsSelectionActive Then
                                    bmp = Canvas.SelectionImage
                                Else
                                    bmp = Canvas.ActiveLayer.ImageData
                                End If
                                filteredbitmap = PyriteExtensionRunner.ApplyFilter(filter, bmp, False, Nothing, Nothing)
                        End Select
                    Else
                        filteredbitmap = frm.MainBitmap
                    End If
                    ' If no case above produced a bitmap, the canvas is left unchanged. Otherwise
                    ' the result replaces the selection or the active layer, under the display
                    ' name.
                    If filteredbitmap IsNot Nothing Then
                        If Canvas.IsSelectionActive Then
                            Canvas.ReplaceSelection(filteredbitmap)
                        Else
                            Canvas.ReplaceActiveLayer(filteredbitmap, displayname)
                        End If
                    End If
                End If
                If Not Silent Then frm.cfgf.Save(NPSConfigFileFormat.Sectioned, 1)
                ' When the user cancels the dialog, dr is False and no canvas change is made, but
                ' the settings are still saved unless the run is Silent.
                Return dr
                End Using
            End If
        Else ' vbprogram
            ' The Obsidian protocol works through files. The extension receives an input PNG, a
            ' color-scheme INI and a per-run config INI, and answers in that same config file.
            DebMsg("Extension type is Obsidian", NPSDebugMessageType.PlainText)
            ' write configuration file and prepare environment
            Dim configfile As String = NPSDir("Temp", False, False) & "extension-" & uid & ".ini"
            Dim cfgf As New INIFile(configfile, True)
            Dim sysini As String = NPSDir("Temp", False, False) & "colors-" & InstanceID & ".ini"
            ' An extension that does not declare SupportsDarkTheme is given a Light scheme while
            ' the editor is dark. All others receive the Auto scheme.
            If inifile.GetBoolean("Initialization.SupportsDarkTheme", False) = False AndAlso IsDarkTheme() Then
                SaveResolvedColorScheme(sysini, NPSDarkMode.Light)
            Else
                SaveResolvedColorScheme(sysini, NPSDarkMode.Auto)
            End If
            ' Input and expected output image names both carry the per-run uid, so concurrent runs
            ' do not overwrite each other.
            Dim fn As String = NPSDir("Temp", False, False) & "extension-arg-" & uid & ".png"
            Dim fnout As String = NPSDir("Temp", False, False) & "extension-return-" & uid & ".png"
            Dim f2 As String = ""
            Dim img As Bitmap
            ' Builds the input image with the same selection, indexed and global-mode rules as the
            ' Pyrite branch, including the downgrade of palette filters on a selection.
            If Canvas.IsSelectionActive Then
                If Canvas.GetCurrentColorMode() = NPSLayerColorMode.Indexed Then
                    If indexedBehavior = NPSExtensionIndexedImageBehavior.ModifiesColorOnly Then
                        MsgBoxEx("PaletteFilterSelectionWarning", "Cannot apply palette filter to selection.", "The extension will run in True Color mode.", "NPS Module Loader", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Information, Nothing, True, False, "", "", "", "", "", "", "", "", "", "", Me)
                        indexedBehavior = NPSExtensionIndexedImageBehavior.TrueColorOnly
                    End If
                    img = FromIndexedInternal(New FastBitmap(Canvas.SelectionImage), Canvas.GetCurrentPaletteQuantizer().Palette, True).ImageData
                Else
                    img = New Bitmap(Canvas.SelectionImage)
                End If
            Else
                If Canvas.GetCurrentColorMode() = NPSLayerColorMode.Indexed Then
                    If Canvas.IsGlobalColorMode(True) Then
                        If indexedBehavior = NPSExtensionIndexedImageBehavior.ModifiesColorOnly Then
                            MsgBoxEx("PaletteFilterGlobalWarning", "Palette filters will apply to all layers in global mode.", "Switch to per-layer mode if you want to apply the filter to an individual layer.", "NPS Module Loader", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Information, Nothing, True, False, "", "", "", "", "", "", "", "", "", "", Me)
                            img = Canvas.CurrentDocument.GetFlattenedImage(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False, Nothing)
                        Else
                            img = FromIndexedInternal(Canvas.ActiveLayer.ImageDataFast, Canvas.GetCurrentPaletteQuantizer().Palette, True).ImageData
                        End If
                    Else
                        img = FromIndexedInternal(Canvas.ActiveLayer.ImageDataFast, Canvas.GetCurrentPaletteQuantizer().Palette, True).ImageData
                    End If
                Else
                    img = New Bitmap(Canvas.ActiveLayer.ImageData)
                End If
            End If
            ' The input is always written as PNG, whatever the document format, so the external
            ' program gets one predictable format.
            img.Save(fn, System.Drawing.Imaging.ImageFormat.Png)

            ' initialize configuration
            cfgf.WriteString("Initialization", "Image", fn)
            cfgf.WriteString("Initialization", "ReturnFilename", fnout)
            cfgf.WriteString("Initialization", "ColorScheme", sysini)
            cfgf.WriteString("Initialization", "ForeColor", ConvertColor(Canvas.PaintForegroundColor, NPSColorFormat.SpacedARGB))
            cfgf.WriteString("Initialization", "BackColor", ConvertColor(Canvas.PaintBackgroundColor, NPSColorFormat.SpacedARGB))
            cfgf.WriteBoolean("Initialization", "SilentMode", Silent)

            ' load settings
            If Parameters Is Nothing Then
                LoadIndividualExtensionSettings(cfgf, InternalName)
            Else
                For Each kvp In Parameters
                    cfgf.WriteString("Settings." & kvp.Key, kvp.Value)
                Next
            End If
            ' The config is saved in Legacy format, which is the form the external executable
            ' reads.
            cfgf.Save(NPSConfigFileFormat.Legacy, 0)
            ' While the external process runs, closing is blocked and the canvas is disabled.
            ' Every exit path below clears both again.
            PreventClose = True
            sbStatus.Text = "ExecExtension: " & InternalName
            Canvas.Enabled = False
            StatusBar.Refresh()
            ' run extension
            If Not IO.File.Exists(extensionpath2) Then
                MsgBoxEx("", "Invalid extension specified: " & InternalName, "Please double-check the name of the extension, and that you have permission to execute from the following path: " & extensionpath2, "", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                PreventClose = False
                Canvas.Enabled = True
                Return False
            End If
            ' The command line passes this window's handle followed by the quoted config path.
            Dim prc As Process = Process.Start(extensionpath2, Me.Handle.ToString & " """ & configfile & """")

            ' Polls until the process exits, pumping messages each time so the window keeps
            ' repainting while the canvas stays disabled.
            While Not prc.HasExited = True
                Application.DoEvents()
            End While
            prc.Dispose()
            DebMsg("Extension has finished processing", NPSDebugMessageType.Return)
            PreventClose = False
            Canvas.Enabled = True
            UpdateStatus("Ready", NPSStatusPanel.Main)
            ' return from extension
            Dim indexedOutput As Bitmap = Nothing
            ' look at return code
            cfgf.Load(True)
            ' The window is re-enabled through its native handle, the same handle that was passed
            ' to the extension process.
            SetNativeEnabled(Me.Handle, True)
            Me.BringToFront()
            Me.Focus()
            Dim isfinalreturnok As Boolean = False
            ' A missing DialogResult defaults to "OK", so a process that writes no Return section
            ' is treated as accepted. Only "ok" and "yes" continue; any other value leaves
            ' isfinalreturnok False.
            Dim returncode As String = LCase(cfgf.GetString("Return", "DialogResult", "OK"))
            If returncode = "ok" Or returncode = "yes" Then
                ' check for known known errors (missing SDK files will not properly return here)
                Dim errNum As Integer = cfgf.GetInteger("Return", "ErrorCode", 0)
                Dim errDesc As String = cfgf.GetString("Return", "ErrorDescription", "")
                ' A non-zero ErrorCode from the extension is reported together with its
                ' ErrorDescription, and the run ends without changing the canvas.
                If errNum <> 0 Then
                    MsgBoxEx("ExtensionError", "Error " & errNum & " occurred in extension " & displayname & ".", "Provided error details: " & errDesc & vbCrLf & vbCrLf & "If this problem persists, please contact the vendor of the extension.", "Error in extension """ & displayname & """", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                    DebMsg("Error occurred: " & Err.Description, NPSDebugMessageType.Error)
                    PreventClose = False
                    Canvas.Enabled = True
                    sbStatus.Text = "Extension error."
                    isfinalreturnok = False
                Else
                    ' read image output
                    f2 = cfgf.GetString("Return", "Image", "")
                    ' If Return.Image is empty, nothing on the canvas is replaced, but the
                    ' settings are still saved back.
                    If f2 <> "" Then
                        img = BitmapFromFile(f2)
                        indexedOutput = Nothing
                        If Canvas.GetCurrentColorMode() = NPSLayerColorMode.Indexed Then
                            Select Case indexedBehavior
                                Case NPSExtensionIndexedImageBehavior.TrueColorOnly
                                    ' Mirrors the Pyrite handling: with no selection in global
                                    ' mode, a true-color copy of the active layer goes through
                                    ' ReRunObsidianExtension and its result is used; otherwise the
                                    ' returned image is used. Either way the result is requantized
                                    ' into the current palette.
                                    If Not Canvas.IsSelectionActive AndAlso Canvas.IsGlobalColorMode(False) Then
                                        Dim bmp As Bitmap = FromIndexedInternal(Canvas.ActiveLayer.ImageDataFast, Canvas.GetCurrentPaletteQuantizer().Palette, True).ImageData
                                        indexedOutput = ReRunObsidianExtension(bmp, extensionpath2, fn, cfgf, configfile)
                                    Else
                                        indexedOutput = img
                                    End If
                                    indexedOutput = ToIndexedInternal(New FastBitmap(indexedOutput), Canvas.GetCurrentPaletteQuantizer(), Canvas.GetCurrentPaletteIndex(), True, False).ImageData
                                ' The palette is again drawn as an image, sent through
                                ' ReRunObsidianExtension, and read back into a palette of the same
                                ' size. The original alpha values are restored under the same rule
                                ' as in the Pyrite branch.
                                Case NPSExtensionIndexedImageBehavior.ModifiesColorOnly ' set palette
                                    Dim pals As List(Of Color) = Canvas.GetCurrentPaletteQuantizer.Palette
                                    Dim pq As PaletteQuantizer
                                    Dim bmp As Bitmap = PaletteToImage(Canvas.GetCurrentPaletteQuantizer.Palette).ImageData
                                    bmp = ReRunObsidianExtension(bmp, extensionpath2, fn, cfgf, configfile)
                                    Dim newpal As List(Of Color) = ImageToPalette(New FastBitmap(bmp), pals.Count, False)
                                    Dim i As Integer
                                    If indexedTransparencyBehavior = NPSExtensionIndexedTransparencyBehavior.NPSDefault OrElse indexedTransparencyBehavior = NPSExtensionIndexedTransparencyBehavior.AlphaChannel Then
                                        For i = 0 To newpal.Count - 1
                                            newpal(i) = Color.FromArgb(pals(i).A, newpal(i))
                                        Next
                                    End If
                                    ShowGenericProgress("Quantizing image...", -1, Nothing, True)
                                    pq = New PaletteQuantizer(newpal)
                                    pq.GenerateOptimizedLookupCache(False, False)
                                    Dim lidx = GenerateInverseLookupIndex(newpal)
                                    If indexedTransparencyBehavior = NPSExtensionIndexedTransparencyBehavior.AlphaChannel Then
                                        Dim f As New FastBitmap(Canvas.ActiveLayer.ImageData)
                                        CopyAlpha(New FastBitmap(img), f)
                                        indexedOutput = f.ImageData
                                    End If
                                    If Canvas.IsGlobalColorMode(False) Then
                                        Canvas.SetLayerPalette(Canvas.BackgroundLayer, newpal, lidx, pq, False, displayname & " (Palette)")
                                    Else
                                        Canvas.SetLayerPalette(Canvas.ActiveLayer, newpal, lidx, pq, False, displayname & " (Palette)")
                                    End If
                                    HideGenericProgress()
                                    ' Clearing indexedOutput means only the palette changes. The
                                    ' pixels of the layer or selection are not replaced.
                                    indexedOutput = Nothing
                                Case NPSExtensionIndexedImageBehavior.ModifiesPositionOnly ' ModPosOnly
                                    Dim bmp As Bitmap
                                    If Canvas.IsSelectionActive Then
                                        bmp = Canvas.SelectionImage
                                    Else
                                        bmp = Canvas.ActiveLayer.ImageData
                                    End If
                                    indexedOutput = ReRunObsidianExtension(bmp, extensionpath2, fn, cfgf, configfile)
                            End Select
                        Else
                            indexedOutput = img
                        End If

                        If indexedOutput IsNot Nothing Then
                            If Canvas.IsSelectionActive Then
                                Canvas.ReplaceSelection(indexedOutput)
                            Else
                                ' Return.SetUndo defaults to "True", so the display name becomes
                                ' the undo label. When the extension sets it false, an empty label
                                ' is passed instead.
                                Canvas.ReplaceActiveLayer(indexedOutput, IIf(StringToBool(cfgf.GetString("Return", "SetUndo", "True")), displayname, ""))
                            End If
                        End If
                    End If
                    ' return settings
                    If Parameters Is Nothing Then
                        SaveIndividualExtensionSettings(configfile, InternalName)
                    End If
                    isfinalreturnok = True
                End If
            End If
            ' Each temp file is deleted inside its own Try, so one failure does not skip the rest.
            ' For example, f2 is still "" when no image was returned, and deleting it fails
            ' without stopping the remaining deletions.
            Try
                My.Computer.FileSystem.DeleteFile(sysini)
            Catch
            End Try
            Try
                My.Computer.FileSystem.DeleteFile(configfile)
            Catch
            End Try
            Try
                My.Computer.FileSystem.DeleteFile(fn)
            Catch
            End Try
            Try
                My.Computer.FileSystem.DeleteFile(f2)
            Catch
            End Try
            Try
                My.Computer.FileSystem.DeleteFile(fnout)
            Catch
            End Try
            ' Re-enables the window again before returning isfinalreturnok. It is True only when
            ' the extension returned ok or yes with ErrorCode 0.
            SetNativeEnabled(Me.Handle, True)
            Return isfinalreturnok
        End If
    End Function


#End Region

End Class
