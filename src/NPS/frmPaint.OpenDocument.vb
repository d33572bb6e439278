' Loads images, documents and recovered sessions into the editor canvas and brings the form's
' menus, layer panel and title into line with the result. The menu handlers for Open, Open URI,
' Revert and Paste as New Image first resolve unsaved changes through PromptSave, then hand a path
' to OpenDocument or build a document directly. OpenDocument picks a route by file extension,
' loads through NPSDocument.FromFile, passes the result to Canvas.OpenDocument and then calls
' NewDocumentUIUpdate. State shared across these methods is strFileName, NewDocumentCount and the
' InstanceMonitor file. After a load, at most one dialog strip warning is shown, and its button
' calls one of the small OpenDocument_* handlers.
Imports System.Buffers
Imports System.Drawing.Imaging.PixelFormat
Imports System.IO
Imports System.Runtime.InteropServices
Imports KGySoft.Drawing.Imaging
Imports Microsoft.VisualBasic.Devices
Imports Microsoft.Web.WebView2.WinForms
Imports Zentavia.NPS.TWAIN.ScanningAPI
Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form
    Implements ISkinnable, IWarningDisplay

#Region "File commands"
    ''' <summary>
    ''' AsNewDocument opens the file as an untitled document with no MRU entry, ForceSameFile keeps
    ''' a template bound to its own path, and ForceMultiframe is passed to the loader to split
    ''' frames into layers.
    ''' </summary>
    Private Sub OpenDocument(FileName As String, Optional AsNewDocument As Boolean = False, Optional ForceSameFile As Boolean = False, Optional ForceMultiframe As Boolean = False)
        UpdateStatus("Opening path " + FileName + "...", NPSStatusPanel.Main)
        CloseWelcomePane()
        Try
            ' The extension checks compare the text after the last dot without regard to case, so
            ' "a.SESSION" and "a.session" both take the session recovery route and return early.
            If LastFromEnd(FileName, ".").ToLower = "session" Then
                UpdateStatus("Recovering existing session...", NPSStatusPanel.Main)
                NewDocumentFromSession(FileName)
                Return
            End If
            If LastFromEnd(FileName, ".").ToLower = "npst" Then
                ' Template files open as new untitled documents unless the caller insists on the
                ' same file. This later clears strFileName and skips the MRU list.
                If Not ForceSameFile Then AsNewDocument = True
            End If
            If LastFromEnd(FileName, ".").ToLower = "npl" Then
                ' Palettes are never loaded as images. OK opens the color palette page and imports
                ' the file there, and the method then exits whichever button was chosen.
                If MsgBoxEx("ErrorPaletteFile", "Color palettes cannot be opened directly.", "To view or modify a color palette, please use Component Manager to import it." + vbNewLine + vbNewLine + FileName, "", NPSDialogButtonFlags.OKCancel, NPSDialogButtonFlags.None, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "Open Palette Editor", "", "", "", "", Me) = DialogResult.OK Then
                    Dim pgColorPalette As NPSConfigurationDialog = GetSimpleConfigurationDialog("pagColorPalettes", "Color Palettes", False)
                    If TypeOf pgColorPalette Is NPSSimpleConfigurationDialog Then
                        If TypeOf pgColorPalette.CurPage Is pagColorPalettes Then
                            ' The import only runs when the dialog and its current page have the
                            ' expected types. The dialog is still shown otherwise.
                            DirectCast(pgColorPalette.CurPage, pagColorPalettes).ImportPalette(FileName)
                        End If
                    End If
                    pgColorPalette.ShowDialog(Me)
                End If
                Exit Sub
            End If

            Dim Format As NPSImageFormat = GetFormatFromFile(FileName)
            ' Only these three formats disable the native window and show an indeterminate (-1)
            ' progress dialog while loading. Other formats load without either.
            If Format = NPSImageFormat.GIF Or Format = NPSImageFormat.TIF Or Format = NPSImageFormat.NPSDocument Then
                SetNativeEnabled(Handle, False)
                If Not SilentMode Then
                    ShowGenericProgress("Opening file...", -1, Me, True)
                End If
            End If
            Dim NewDocument As NPSDocument = Nothing
            ' Each of these three exception types ends with a message box and leaves NewDocument
            ' as Nothing. Any other exception reaches the outer Catch, which resets the form and
            ' rethrows.
            Try
                NewDocument = NPSDocument.FromFile(FileName, GetGenericProgressNotifier(), ForceMultiframe)
            Catch ex As Ionic.Zip.BadPasswordException
                MsgBoxEx("", "This document is password protected", "This version of " + GetAppTitle("", True, "") + " cannot open password-protected files. Please remove the password and try again.", "Open Document", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            Catch ex As NPSImageFormatException
                MsgBoxEx("ErrorFileOpen", GetAppTitle("", True, "") + " cannot open the file '" + LastFromEnd(FileName, PathSeparator) + "'.", ex.Message + vbNewLine + vbNewLine + "The file is not in a format supported by NPS. Make sure the file you are trying to open is a valid " + GetSupportedFormatString() + " file.", "", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            Catch ex As OutOfMemoryException
                MsgBoxEx("ErrorFileOpen", GetAppTitle("", True, "") + " cannot open the file '" + LastFromEnd(FileName, PathSeparator) + "'.", "The file is not in a format supported by NPS. Make sure the file you are trying to open is a valid " + GetSupportedFormatString() + " file.", "", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            End Try

            ' A failed load undoes the setup done above: the window is re-enabled, the progress
            ' dialog is hidden, and the welcome pane closed at the start is shown again.
            If NewDocument Is Nothing Then
                SetNativeEnabled(Handle, True)
                HideGenericProgress()
                OpenWelcomePane()
                Exit Sub
            End If

            ' With the form disabled, more than one layer and no silent mode, the progress text
            ' changes to "Loading editor..." and stays up through Canvas.OpenDocument. Otherwise
            ' the window is re-enabled and the progress dialog hidden first.
            If Not Me.Enabled AndAlso NewDocument.Layers.Count > 1 And Not SilentMode Then
                ShowGenericProgress("Loading editor...", -1, Nothing, True)
            Else
                SetNativeEnabled(Handle, True)
                HideGenericProgress()
            End If
            Canvas.OpenDocument(NewDocument)
            If Not AsNewDocument Then AddMRUItem(FileName)

            ' The current document name is written to the instance file and saved straight away,
            ' so the file on disk follows each open.
            InstanceMonitor.WriteString("Instance", "DocumentName", GetDocumentName())
            InstanceMonitor.Save(NPSConfigFileFormat.Default, 0)

            ' These run on both branches above, so the window is always usable again once the
            ' canvas holds the document.
            SetNativeEnabled(Handle, True)
            HideGenericProgress()
            mnuFileLockSaves.Checked = NewDocument.IsReadOnly
            ' An untitled document gets the next new-image number. A document bound to a file has
            ' its count reset to 0.
            If AsNewDocument Then
                strFileName = ""
                NewDocumentCount = GetNewImageCount()
            Else
                strFileName = FileName
                NewDocumentCount = 0
            End If
            UpdateFormTitle()


            NewDocumentUIUpdate()

            ' The ElseIf chain shows only the first matching warning. For example, a document in
            ' compatibility mode that also has ErrorList entries shows only the version warning,
            ' and its details still list the ErrorList.
            If NewDocument.CompatibilityMode Then
                ShowDialogStrip("Compatibility warning", "This document was created using a newer version of " + GetAppTitle("", True, "") + ". You may not see all content and will lose that data if you save.", "More Details", "", AddressOf OpenDocument_NPSDVersionWarning, "", "", Nothing, "", "", Nothing, False, True)
            ElseIf NewDocument.ErrorList.Count > 0 Then
                ShowDialogStrip("Compatibility warning", "This document contains information that " + GetAppTitle("", True, "") + " does not recognize. You may not see all content and will lose that data if you save.", "More Details", "", AddressOf OpenDocument_NPSDWarning, "", "", Nothing, "", "", Nothing, False, True)
            ElseIf NewDocument.WarningPossiblyMultiframe Then
                ShowDialogStrip("Layer warning", "This document was loaded as a single combined image based on heuristics but can be loaded as multiple layers instead.", "Reopen as multi-layer", "", AddressOf OpenDocument_RetryMultiframe, "", "", Nothing, "", "", Nothing, False, True)
            ElseIf NewDocument.SupportsSemitransparentPalette Then
                ShowDialogStrip("Transparency warning", "This document contains one or more layers with semi-transparent colors in the palette. Editing capabilities may be limited.", "More Details", "", AddressOf OpenDocument_SemiTransPaletteWarning, "", "", Nothing, "", "", Nothing, False, True)
            ElseIf LayerList.pnlLayersInner.Controls.Count >= 1 AndAlso NewDocument.Layers.Count > LayerList.GetMaximumLayerControls() Then
                ShowDialogStrip("Layer warning", "This document contains more layers than NPS Image Editor can display (" + CStr(LayerList.GetMaximumLayerControls()) + "). You may not be able to access all layers.", "", "", Nothing, "", "", Nothing, "", "", Nothing, False, True)
            ElseIf NewDocument.ImageInfo.Orientation <> RotateFlipType.RotateNoneFlipNone Then
                ShowDialogStrip("Orientation warning", "This document has rotation information that does not match its pixels.", "Rotate", "", AddressOf OpenDocument_RotateEXIF, "", "", Nothing, "", "", Nothing, False, True)
            End If


            ' With the setting on, the transparency menu follows the background layer. Mode None
            ' selects the None item, and any other mode selects Alpha, by calling the click
            ' handler directly with the menu item as sender.
            If NPSSettings.ReadSettingBool("Drawing", "AutoDetectTransparencyMode", True) Then
                If Canvas.CurrentDocument.BackgroundLayer.TransparencyMode = NPSLayerTransparencyMode.None Then
                    mnuFormatTransparency_Click(mnuFormatTransparencyNone, Nothing)
                Else
                    mnuFormatTransparency_Click(mnuFormatTransparencyAlpha, Nothing)
                End If
            End If
            UpdateStatus("Ready", NPSStatusPanel.Main)
        Catch ex As Exception
            ' Any error not handled above leaves the form with no document and the welcome pane
            ' shown, then rethrows, so callers such as mnuFileOpen_Click report it through their
            ' own handlers.
            SetNativeEnabled(Handle, True)
            HideGenericProgress()
            CloseDocument()
            OpenWelcomePane()
            UpdateStatus("Ready", NPSStatusPanel.Main)
            Throw
        End Try
    End Sub

    Private Sub OpenDocument_NPSDVersionWarning(sender As Object, e As EventArgs)
        ' Aggregate joins the ErrorList entries with line breaks, one entry per line, under
        ' "Details:".
        MsgBoxEx("", "The image was created using a newer version of " + GetAppTitle("", True, "") + ".", "You may not see all content and will lose that data if you save. It is strongly recommended that you save a separate copy of the file if you want to work on it." + vbNewLine + vbNewLine + "Details:" + vbNewLine + Canvas.CurrentDocument.ErrorList.Aggregate(Function(i, j) i + vbNewLine + j), "Open", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
    End Sub

    Private Sub OpenDocument_NPSDWarning(sender As Object, e As EventArgs)
        ' This strip is raised only when ErrorList.Count > 0, so Aggregate always has at least one
        ' entry to join.
        MsgBoxEx("", "The document contains information that " + GetAppTitle("", True, "") + " does not recognize.", "You may not see all content and will lose that data if you save. It is strongly recommended that you save a separate copy of the file if you want to work on it." + vbNewLine + vbNewLine + "Details:" + vbNewLine + Canvas.CurrentDocument.ErrorList.Aggregate(Function(i, j) i + vbNewLine + j), "Open", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
    End Sub

    Private Sub OpenDocument_SemiTransPaletteWarning(sender As Object, e As EventArgs)
        MsgBoxEx("", GetAppTitle("", True, "") + " does not fully support editing palettes with semitransparent colors.", "You may continue to edit the image in Indexed mode but drawing tools may not correctly find the semitransparent colors and not all formats support saving images like this." + vbNewLine + vbNewLine + "It is recommended that you convert the image to True Color mode for unrestricted editing.", "Open", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
    End Sub

    ''' <summary>
    ''' Reloads strFileName with ForceMultiframe set, so the loader splits the frames into layers
    ''' instead of combining them. The signature has no parameters and is bound to the strip button
    ''' through AddressOf.
    ''' </summary>
    Private Sub OpenDocument_RetryMultiframe()
        OpenDocument(strFileName, False, False, True)
        CloseDialogStrip()
    End Sub

    Private Sub OpenDocument_RotateEXIF()
        If Canvas.CurrentDocument Is Nothing Then Exit Sub
        ' Bakes the stored orientation into the active layer's pixels. The orientation is then
        ' reset to none, so reopening or checking again raises no orientation warning.
        Canvas.ReplaceActiveLayer(RotateFlipImage(Canvas.ActiveLayer.ImageData, Canvas.CurrentDocument.ImageInfo.Orientation), "Render EXIF Orientation")
        Canvas.CurrentDocument.ImageInfo.Orientation = RotateFlipType.RotateNoneFlipNone
        CloseDialogStrip()
    End Sub

    ''' <summary>
    ''' [DEBUG ONLY] Loads an existing session file from the Temp folder.
    ''' </summary>
    Public Sub DebugNewDocumentFromSession()
        ' Takes the first session file in Temp. If that file belongs to this running instance, the
        ' second one is used instead, or nothing when it is the only one.
        Dim di As New DirectoryInfo(NPSDir("Temp", False, False))
        Dim aryFi As FileInfo() = di.GetFiles("*.session")
        If aryFi.Length > 0 Then
            Dim fi As FileInfo = aryFi(0)
            If fi.Name = InstanceID + ".session" Then
                If aryFi.Length > 1 Then
                    fi = aryFi(1)
                Else
                    fi = Nothing
                End If
            End If
            If fi IsNot Nothing Then
                MsgBox("About to load session " + fi.Name)
                NewDocumentFromSession(fi.FullName)
            End If
        End If
        ' Reached after the search above, so the message appears only when Temp holds no session
        ' files at all.
        If aryFi Is Nothing OrElse aryFi.Length = 0 Then
            MsgBox("No stray session files found. Open or create a document, perform a few actions on it, then force-crash NPS and try again.")
        End If
    End Sub

    Public Sub NewDocumentFromSession(SessionPath As String)
        ' The session file's name without extension becomes the new InstanceID and also names the
        ' recovery folder. For "abc.session", data is read from Temp\abc.rec\.
        Dim Cap As String = IO.Path.GetFileNameWithoutExtension(SessionPath)
        ' The current instance is closed before InstanceMonitor is pointed at the recovered
        ' session file, so later writes go to that session.
        CloseInstance()
        InstanceMonitor = New INIFile(SessionPath, True)
        InstanceID = Cap

        Dim RecoveredDocument As New NPSDocument()
        RecoveredDocument.LoadNPSDFromFolder(NPSDir("Temp", False, False) + Cap + ".rec\", Nothing)

        Canvas.OpenDocument(RecoveredDocument)
        ' A recovered document is untitled and marked dirty, so it gets a new-image number and
        ' counts as having unsaved changes.
        NewDocumentCount = GetNewImageCount()
        UpdateFormTitle()
        strFileName = ""
        Canvas.MarkDirty()

        NewDocumentUIUpdate()
    End Sub

    ''' <summary>
    ''' Shared final step after any document is placed on the canvas. It shows the canvas, enables
    ''' document menus, refreshes the layer controls and scrolls them to the active layer, then
    ''' closes the welcome pane.
    ''' </summary>
    Private Sub NewDocumentUIUpdate()
        Canvas.Visible = True

        EnableDisableStandardMenus(True)

        If NPSSettings.ReadSettingBool("Layers", "Enabled", True) Then
            UpdateLayerControls()
        End If

        ' The forced-open flag for the layer list is cleared before the unconditional refresh
        ' below.
        LayerListForcedOpen = False
        UpdateLayerControls()
        LayerList.ScrollToActiveLayer()

        CloseWelcomePane()
    End Sub

    ''' <summary>
    ''' Toggles every menu and toolbar item that needs an open document. Passing True enables them
    ''' and False disables them.
    ''' </summary>
    Private Sub EnableDisableStandardMenus(Enabled As Boolean)
        tsStandardSave.Enabled = Enabled
        tsStandardPrint.Enabled = Enabled
        tbZoom.Enabled = Enabled

        mnuFileSave.Enabled = Enabled
        mnuFileSaveAs.Enabled = Enabled
        mnuFileSaveCopy.Enabled = Enabled
        mnuFileClose.Enabled = Enabled
        mnuClose.Visible = Enabled
        mnuFileLockSaves.Enabled = Enabled
        mnuFileRevert.Enabled = Enabled
        mnuFileExport.Enabled = Enabled
        mnuFilePrint.Enabled = Enabled
        mnuFilePageSetup.Enabled = Enabled

        ' Undo, Redo and Purge Undo are only forced off here. Enabling leaves their current state
        ' untouched.
        If Not Enabled Then mnuEditUndo.Enabled = False
        If Not Enabled Then mnuEditRedo.Enabled = False
        If Not Enabled Then mnuEditPurgeUndo.Enabled = False
        mnuEditUndoHistory.Enabled = Enabled
        mnuEditMarkClean.Enabled = Enabled
        mnuEditSelectAll.Enabled = Enabled
        mnuEditSelectAllContent.Enabled = Enabled
        mnuEditPasteFrom.Enabled = Enabled
        mnuEditProperties.Enabled = Enabled

        mnuImageAddLayer.Enabled = Enabled
        mnuImageActiveLayer.Enabled = Enabled
        mnuImageFlatten.Enabled = Enabled
        mnuImageLayerOperations.Enabled = Enabled
        mnuImageSprite.Enabled = Enabled
        mnuImageGenerateIconVariants.Enabled = Enabled
        mnuImageResize.Enabled = Enabled
        mnuImageSkew.Enabled = Enabled
        mnuImageCanvasSize.Enabled = Enabled
        mnuImageTile.Enabled = Enabled
        mnuImageOffset.Enabled = Enabled
        mnuImageFlip.Enabled = Enabled
        mnuImageRotate.Enabled = Enabled
        mnuImageClearImage.Enabled = Enabled
        mnuImageCropAndFit.Enabled = Enabled
        mnuColorsInvert.Enabled = Enabled
        mnuColorCount.Enabled = Enabled
        mnuColorAverage.Enabled = Enabled
        mnuColorMatrix.Enabled = Enabled
        mnuColorPickChannels.Enabled = Enabled
        mnuColorMakeOpaque.Enabled = Enabled
        mnuFilter.Enabled = Enabled

        pnlToolsClone.tsSCloneSource.Enabled = Enabled

        UpdateAnimationMenu()
    End Sub
    Private Sub mnuEditPasteAsNewImage_Click(sender As Object, e As EventArgs) Handles mnuEditPasteAsNewImage.Click
        Dim ContainsImage As Boolean
        ' Loops until the clipboard holds an image or the user picks anything other than Retry. An
        ' exception while checking the clipboard counts as no image.
        Do
            Try
                ContainsImage = NPSClipboard.ContainsImage()
            Catch ex As Exception
                ContainsImage = False
            End Try
            If ContainsImage Then Exit Do
            If MsgBoxEx("", "There is no image in the clipboard.", "Please make sure that a valid image has been copied to the clipboard." + vbNewLine + vbNewLine + "Copy an image to the clipboard and try again.", Text, NPSDialogButtonFlags.Retry Or NPSDialogButtonFlags.Cancel, NPSDialogButtonFlags.None, NPSDialogIcon.Question, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me) <> DialogResult.Retry Then
                ' Cancelling refreshes the Edit menu and leaves the current document as it is.
                UpdateEditMenu(True)
                Exit Sub
            End If
        Loop
        ' A cancelled or failed Save As stops the paste, as Cancel here does.
        Dim answer As DialogResult = PromptSave(Canvas.IsImageModified, GetDocumentName(), Me)
        If answer = DialogResult.Yes Then
            mnuFileSaveAs_Click(sender, e)
            If Canvas.IsImageModified Then Exit Sub
        ElseIf answer = DialogResult.No Then
            'do nothing
        ElseIf answer = DialogResult.Cancel Then
            Exit Sub
        End If
        ' The clipboard is read again here, so content that changed after the check above still
        ' gets the no-image message.
        Dim clp As Bitmap = NPSClipboard.GetImage()
        If clp Is Nothing Then
            MsgBoxEx("", "There is no image in the clipboard.", "Please make sure that a valid image has been copied to the clipboard." + vbNewLine + vbNewLine + "Copy an image to the clipboard and try again.", Text, NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            Exit Sub
        End If
        Dim DataTitle As String = NPSClipboard.GetImageTitle()
        Dim NewImageInfo As New NPSImageInfo()
        ' The pasted bitmap becomes a new document. A clipboard title, when not empty, is stored
        ' as "Title" metadata.
        Dim document As New NPSDocument(clp, NewImageInfo, False)
        If DataTitle <> "" Then
            document.Metadata.Add("Title", DataTitle)
        End If
        Canvas.OpenDocument(document)
        NewDocumentCount = GetNewImageCount()
        strFileName = ""
        Canvas.MarkDirty()
        ' The format comes from the Image/Format setting, with PNG when that setting is absent.
        NewImageInfo.Format = ImageFormatFromString(NPSSettings.ReadSettingString("Image", "Format", "PNG"))
        InstanceMonitor.WriteString("Instance", "DocumentName", GetDocumentName())
        InstanceMonitor.Save(NPSConfigFileFormat.Default, 0)
        UpdateFormTitle()
        NewDocumentUIUpdate()
    End Sub
    Private Sub PreOpen()

    End Sub

    ''' <summary>
    ''' On Error sends any failure, including one rethrown by OpenDocument, to ErrorHandler, which
    ''' reports it and clears the guard.
    ''' </summary>
    Private Sub mnuFileOpen_Click(sender As Object, e As EventArgs) Handles mnuFileOpen.Click
        On Error GoTo ErrorHandler
        ' Static guard that ignores re-entrant clicks while an open is in progress. Every exit
        ' path resets it to False, or later clicks would do nothing.
        Static Opening As Boolean = False
        If Opening Then Exit Sub
        Opening = True
        Dim answer As DialogResult = PromptSave(Canvas.IsImageModified, GetDocumentName(), Me)
        If answer = DialogResult.Yes Then
            mnuFileSaveAs_Click(sender, e)
            ' If Save As left the document still modified, it was cancelled or failed, so opening
            ' stops there.
            If Canvas.IsImageModified Then Opening = False : Exit Sub
        ElseIf answer = DialogResult.No Then
            'do nothing
        ElseIf answer = DialogResult.Cancel Then
            Opening = False
            Exit Sub
        End If
        With dlgOpen
            .CheckFileExists = True
            .Title = "Open"
            ' CheckFileExists makes the dialog reject paths that do not exist, so OpenDocument
            ' only receives existing files from here.
            .Filter = GetImageFormatFilterString(True)
            If .ShowDialog() = DialogResult.OK Then
                OpenDocument(.FileName, False, False, False)
            End If
        End With
        Opening = False
        Exit Sub
ErrorHandler:
        ShowError("Open", Err.Number, Err.Description, "frmPaint.mnuFileOpen_Click", "", False, False)
        UpdateStatus("An error occurred while opening the file.", NPSStatusPanel.Main)
        Opening = False
    End Sub

    Private Sub mnuFileOpenURI_Click(sender As Object, e As EventArgs) Handles mnuFileOpenURI.Click
        On Error GoTo ErrorHandler
        ' Guard of its own, separate from the one in mnuFileOpen_Click, since Static locals belong
        ' to each method.
        Static Opening As Boolean = False
        If Opening Then Exit Sub
        Opening = True
        Dim answer As DialogResult = PromptSave(Canvas.IsImageModified, GetDocumentName(), Me)
        If answer = DialogResult.Yes Then
            mnuFileSaveAs_Click(sender, e)
            If Canvas.IsImageModified Then Opening = False : Exit Sub
        ElseIf answer = DialogResult.No Then
            'do nothing
        ElseIf answer = DialogResult.Cancel Then
            Opening = False
            Exit Sub
        End If
        ' The text entered is passed unchanged to OpenDocument. An empty result means the user
        ' cancelled, and nothing is opened.
        Dim FN As String = InputBoxEx("Enter a path or URI that you would like to open." + vbNewLine + vbNewLine + "Supported path formats are conventional Windows paths, device paths, and UNC paths." + vbNewLine + "Supported protocols are http:// https:// file:// data: npsres:// npsobj:// clipboard", "Open URI", "", True, False, False, "&Open", "", Me)
        If FN <> "" Then
            OpenDocument(FN, False, False, False)
        End If
        Opening = False
        Exit Sub
ErrorHandler:
        ShowError("Open", Err.Number, Err.Description, "frmPaint.mnuFileOpenURI_Click", "", False, False)
        UpdateStatus("An error occurred while opening the URI.", NPSStatusPanel.Main)
        Opening = False
    End Sub

    Private Sub mnuFileRevert_Click(sender As Object, e As EventArgs) Handles mnuFileRevert.Click
        On Error GoTo ErrorHandler
        ' Revert needs a file path. Untitled documents, such as pasted or recovered ones, have
        ' none and only get an explanation.
        If strFileName = "" Then
            MsgBoxEx("", "Cannot revert to the last saved version of the file.", "No file is currently open for editing. Please open a file first by clicking File > Open or pressing Ctrl+O.", "Revert To Last Saved", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            Exit Sub
        End If
        ' No is the default button, so accepting the default keeps the current changes.
        If MsgBoxEx("", "Are you sure you want to revert to the last saved version of the file?", "If you revert your changes, you will lose them permanently.", "Revert To Last Saved", NPSDialogButtonFlags.YesNo, NPSDialogButtonFlags.No, NPSDialogIcon.Question, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me) <> DialogResult.Yes Then Exit Sub
        ' Reloads from disk with default options, so the file is bound to its path again and added
        ' to the MRU list.
        OpenDocument(strFileName, False, False, False)
        Exit Sub
ErrorHandler:
        ShowError("RevertToLastSaved", Err.Number, Err.Description, "frmPaint.mnuFileRevert_Click", "", False, False)
    End Sub

    Private Sub mnuFileSaveAs_Click(sender As Object, e As EventArgs) Handles mnuFileSaveAs.Click
        ' Callers check Canvas.IsImageModified after this returns to tell a completed save from a
        ' cancelled one.
        UiFileSaveAs()
    End Sub
#End Region

End Class
