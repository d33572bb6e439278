' Saving runs through these routines. The Save, Save As and Save Copy commands use the save dialog
' and then pass a target name and format to SaveCurrentDocument. SaveCurrentDocument shows a fixed
' chain of format warnings and then writes the file. A warning that picks "Save As" re-enters
' UiFileSaveAs, which calls SaveCurrentDocument again, so the two routines can nest. Cancels
' travel as DialogCanceledException up to whichever menu handler or Save As wrapper started the
' chain. The form's drag-enter and drag-leave handlers choose between the welcome screen's drop
' mode and the form's own drop panel.
Imports System.IO
Imports Microsoft.VisualBasic.Logging
Imports Microsoft.Web.WebView2.Core
Imports Zentavia.NPS.NPSApi

Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form
    Implements ISkinnable, IWarningDisplay

#Region "Skin Engine Structures"
#End Region

#Region "Instance Management"

#End Region

#Region "Form Events"
#Region "File Management"

#Region "File I/O"


    ''' <summary>
    ''' Returns True only when the dialog was accepted and SaveCurrentDocument finished without
    ''' throwing. A False result covers a dismissed dialog, a cancelled warning and a failed write
    ''' alike, so callers cannot tell these apart.
    ''' </summary>
    Private Function UiFileSaveAs() As Boolean
        ' UI wrapper to save document under a new name.

        Dim strOldFileName = strFileName
        ' DialogCanceledException is caught here rather than passed on. A Save As started from
        ' inside SaveCurrentDocument therefore ends quietly when cancelled, and the outer save has
        ' already exited at that point.
        Try
            With dlgSave
                .AddExtension = True
                .CheckPathExists = True
                .FileName = My.Computer.FileSystem.GetName(strFileName)
                .Filter = GetImageFormatFilterString(False)
                ' With layers enabled, a multi-layer document whose current format cannot hold
                ' layers is moved to the native document format before the dialog opens. The
                ' dialog then preselects a format that keeps the layers.
                If NPSSettings.ReadSettingBool("Layers", "Enabled", True) AndAlso Canvas.CurrentDocument.HasMultipleLayers AndAlso Not FormatSupportsMultiLayer(Canvas.CurrentDocument.ImageInfo.Format) Then
                    Canvas.CurrentDocument.ImageInfo.Format = NPSImageFormat.NPSDocument
                End If
                .FilterIndex = IndexFromImageFormat(Canvas.CurrentDocument.ImageInfo.Format)
                .OverwritePrompt = True
                .Title = "Save As"
                If strFileName <> "" Then
                    Try
                        .InitialDirectory = My.Computer.FileSystem.GetParentPath(strFileName)
                    Catch ex As Exception
                        ' Do nothing; InitialDirectory just won't be set.
                    End Try
                    ' Keeps the existing base name and swaps only the extension for the lowercase
                    ' name of the current format. For example, if ImageFormatToString gives "BMP",
                    ' "photo.png" becomes "photo.bmp".
                    .FileName = IO.Path.ChangeExtension(.FileName, LCase(ImageFormatToString(Canvas.CurrentDocument.ImageInfo.Format)))
                Else
                    ' An unsaved document has no path, so the suggested name comes from
                    ' GetDocumentName plus the format extension, and InitialDirectory is left
                    ' alone.
                    .FileName = GetDocumentName() & "." & LCase(ImageFormatToString(Canvas.CurrentDocument.ImageInfo.Format))
                End If
                If .ShowDialog() = DialogResult.OK Then
                    ' Load errors are cleared before saving so that SaveCurrentDocument does not
                    ' raise the "did not load successfully" warning for a file the user has just
                    ' chosen to write somewhere new.
                    Canvas.CurrentDocument.ErrorList.Clear()
                    CloseDialogStrip()
                    Canvas.CurrentDocument.ImageInfo.Format = CType(.FilterIndex, NPSImageFormat)
                    strFileName = .FileName
                    ' NewDocumentCount is reset once the document has a real file name.
                    NewDocumentCount = 0
                    SaveCurrentDocument("", Nothing)
                    ' The MRU list, the instance record and the title are updated only after
                    ' SaveCurrentDocument returns. An exception thrown there skips all of these
                    ' updates.
                    AddMRUItem(strFileName)
                    LoadMRUItems()
                    ' Records the new document name for this instance under
                    ' "Instance/DocumentName" and saves that store straight away.
                    InstanceMonitor.WriteString("Instance", "DocumentName", GetDocumentName())
                    InstanceMonitor.Save(NPSConfigFileFormat.Default, 0)
                    UpdateFormTitle()
                    UpdateStatus("File saved successfully.", NPSStatusPanel.Main)
                Else
                    Return False
                End If
            End With
        Catch ex As DialogCanceledException
            ' Restore the old file name (changed early on by .FileName when the user was prompted for it)
            ' and exit (the user canceled an overwrite prompt)
            strFileName = strOldFileName
            Return False
        Catch ex As PlatformNotSupportedException
            UpdateStatus("An error occurred while saving the file.", NPSStatusPanel.Main)
            MsgBoxEx("", "Your operating system does not support saving files in this format", "If you are trying to save a file in NPSD format, go to Tools -> Component Manager -> File Formats and configure NPSD to use 7-Zip as a loader on Windows 9x systems to avoid this problem." & vbNewLine & vbNewLine & "Exception details:" & vbNewLine & ex.Message, "Save As",
                     NPSDialogButtonFlags.OkButton, NPSDialogButtonFlags.None, NPSDialogIcon.Information, Nothing, False, False,
                     "", "", "", "", "", "", "", "", "", "", Me)
            Return False
        Catch ex As Exception
            UpdateStatus("An error occurred while saving the file.", NPSStatusPanel.Main)
            ShowError("SaveAs", ex, "frmPaint.mnuFileSaveAs_Click", "", False, False)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Saves a copy under a name and format picked in the dialog, without changing the open
    ''' document's file name, format or clean state.
    ''' </summary>
    Private Sub mnuFileSaveCopy_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileSaveCopy.Click
        Dim intOldFilterIndex As Integer
        Dim strOldFileName As String
        Try
            With dlgSave
                intOldFilterIndex = .FilterIndex
                strOldFileName = .FileName
                .AddExtension = True
                .CheckPathExists = True
                .FileName = strFileName
                .Filter = GetImageFormatFilterString(False)
                .FilterIndex = IndexFromImageFormat(Canvas.CurrentDocument.ImageInfo.Format)
                .OverwritePrompt = True
                .Title = "Save Copy"
                If strFileName <> "" Then
                    .InitialDirectory = My.Computer.FileSystem.GetParentPath(strFileName)
                Else
                    ' With no current path, the suggested name is built from NewImageFilename and
                    ' the format extension.
                    .FileName = NewImageFilename() & "." & ImageFormatToString(Canvas.CurrentDocument.ImageInfo.Format)
                End If
                If .ShowDialog() = DialogResult.OK Then
                    ' A fresh NPSImageInfo is built from the document's info. Passing it as the
                    ' override tells SaveCurrentDocument to call SaveCopy and leave
                    ' Canvas.CurrentDocument.ImageInfo unchanged.
                    Dim ImageInfo = New NPSImageInfo(Canvas.CurrentDocument.ImageInfo)
                    ' As in Save As, the chosen filter index is cast directly to the format enum.
                    ImageInfo.Format = CType(.FilterIndex, NPSImageFormat)
                    SaveCurrentDocument(.FileName, ImageInfo)
                    UpdateStatus("File saved successfully.", NPSStatusPanel.Main)
                End If
                .FilterIndex = intOldFilterIndex
                .FileName = strOldFileName
            End With
        Catch ex As DialogCanceledException
            ' Do nothing; the user canceled the dialog.
        Catch ex As Exception
            ' A failed copy is reported through the Err object's number and description instead of
            ' the exception object.
            ShowError("SaveCopy", Err.Number, Err.Description, "frmPaint.mnuFileSaveCopy_Click", "", False, False)
            UpdateStatus("An error occurred while saving the file.", NPSStatusPanel.Main)
        End Try
    End Sub

    ''' <summary>
    ''' Saves to the current path, or falls back to Save As when the document has never been saved.
    ''' </summary>
    Private Sub mnuFileSave_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileSave.Click
        ' The lock-saves menu check blocks every save started from this handler before any dialog
        ' or warning appears.
        If mnuFileLockSaves.Checked Then
            MsgBoxEx("LockSaves", "You have locked file saving or the document you opened is read-only. The image was not saved.", "Please unlock file saving by clicking " & mnuFile.Text & " > " & mnuFileLockSaves.Text & ", and try again.", Text,
                     NPSDialogButtonFlags.OkButton, NPSDialogButtonFlags.OkButton, NPSDialogIcon.Warning, Nothing, False, False,
                     "", "", "", "", "", "", "", "", "", "", Me)
            Exit Sub
        End If
        Try
            ' An empty strFileName means the document was never saved, so Save As is the only way
            ' to choose a target.
            If strFileName = "" Then
                mnuFileSaveAs_Click(sender, e)
            Else
                ' Empty overrides make SaveCurrentDocument use strFileName and the document's own
                ' ImageInfo. That overwrites the file in place and marks the canvas clean.
                SaveCurrentDocument("", Nothing)
            End If
        Catch ex As DialogCanceledException
            ' Do nothing; the user canceled the document editing dialog.
        Catch ex As Exception
            UpdateStatus("An error occurred while saving the file.", NPSStatusPanel.Main)
            ' Going by the button sets used throughout this file, the label arguments appear to
            ' run checkbox text, Yes, No, Cancel, OK, Abort and Retry. Here "Save As..." labels
            ' the OK button, and only that result retries through Save As.
            If MsgBoxEx("", "An error occurred while saving the file", ex.Message & vbNewLine & "File name: " & strFileName & vbNewLine & vbNewLine & "Would you like to save it as a new file?", "",
                        NPSDialogButtonFlags.OkButton Or NPSDialogButtonFlags.CancelButton, NPSDialogButtonFlags.OkButton, NPSDialogIcon.Warning, Nothing, False, False,
                        "", "", "", "", "Don't Save", "Save As...", "", "", "", "", Me) = DialogResult.OK Then
                mnuFileSaveAs_Click(sender, e)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Runs the pre-save warnings in a fixed order, then writes the file. Each warning can go on,
    ''' cancel by throwing DialogCanceledException (callers catch it), call UiFileSaveAs and return,
    ''' or return quietly. The brush step returns quietly.
    ''' </summary>
    Public Sub SaveCurrentDocument(Optional OverrideFileName As String = "", Optional OverrideImageInfo As NPSImageInfo = Nothing)
        Dim result As MsgBoxResult

        Dim FileName As String
        Dim ImageInfo As NPSImageInfo

        ' An empty OverrideFileName means "use the document's own path". Save As relies on this
        ' after setting strFileName itself.
        If OverrideFileName = "" Then
            FileName = Me.strFileName
        Else
            FileName = OverrideFileName
        End If
        If OverrideImageInfo Is Nothing Then
            ImageInfo = Canvas.CurrentDocument.ImageInfo
        Else
            ImageInfo = OverrideImageInfo
        End If

        ' Shown only when the load recorded errors. The message lists them one per line. Cancel
        ' throws, Abort (labelled "Save As...") moves to a new file, and OK ("Overwrite")
        ' continues with the remaining checks.
        If Canvas.CurrentDocument.ErrorList.Count > 0 Then
            Select Case MsgBoxEx("WarnLoadErrorBeforeSave", "The document did not load successfully. You may permanently lose data if you save.",
                                 "Save the document as a new file if you want to preserve the current file." & vbNewLine & vbNewLine & "Details:" & vbNewLine &
                                 Canvas.CurrentDocument.ErrorList.Aggregate(Function(i, j) i & vbNewLine & j),
                                 "Save File",
                                 NPSDialogButtonFlags.CancelButton Or NPSDialogButtonFlags.AbortButton Or NPSDialogButtonFlags.OkButton,
                                 NPSDialogButtonFlags.AbortButton,
                                 NPSDialogIcon.Question,
                                 Nothing, False, False,
                                 "", "", "", "", "&Cancel", "&Overwrite", "Save &As...", "", "", "", Me)
                Case MsgBoxResult.Cancel
                    Throw New DialogCanceledException
                Case MsgBoxResult.Abort
                    ' UiFileSaveAs re-enters this method with the new name. Exit Sub stops this
                    ' outer run so the file is not also written to the old path.
                    UiFileSaveAs()
                    Exit Sub
            End Select
        End If


        ' Selection and text checks come before the format checks, so placed pixels are part of
        ' the layers that the later transparency and palette checks look at.
        If Canvas.IsSelectionActive Then
            Select Case MsgBoxEx("WarnSelection",
                                    "You have not placed your selection",
                                    "If you do not place your selection before saving, its contents will not be saved with your image.",
                                    Text,
                                    NPSDialogButtonFlags.CancelButton Or NPSDialogButtonFlags.YesNoButtonSet,
                                    NPSDialogButtonFlags.NoButton,
                                    NPSDialogIcon.Warning,
                                    Nothing, True, False,
                                    "", "Don't offer to place selection when saving", "&Place Selection", "Do&n't Place Selection", "&Cancel", "", "", "", "", "", Me)
                ' Yes places the selection into the image, and No continues with the selection
                ' left unplaced.
                Case MsgBoxResult.Yes
                    Canvas.PlaceSelection(True)
                Case MsgBoxResult.No
                ' Cancel or closing the dialog cancels the save by throwing DialogCanceledException.
                Case Else
                    Throw New DialogCanceledException
            End Select
        End If

        If Canvas.IsTextActive Then
            Select Case MsgBoxEx("WarnText",
                                    "You have not placed your text",
                                    "If you do not place your text before saving, it will not be saved with your image.",
                                    Text,
                                    NPSDialogButtonFlags.CancelButton Or NPSDialogButtonFlags.YesNoButtonSet,
                                    NPSDialogButtonFlags.NoButton,
                                    NPSDialogIcon.Warning,
                                    Nothing, True, False,
                                    "", "Don't offer to place text when saving", "&Place Text", "Do&n't Place Text", "&Cancel", "", "", "", "", "", Me)
                ' Yes places the text, No continues without it, and any other result cancels the
                ' save.
                Case MsgBoxResult.Yes
                    Canvas.PlaceText()
                Case MsgBoxResult.No
                Case Else
                    Throw New DialogCanceledException
            End Select
        End If
        If Not FormatSupportsMultiLayer(ImageInfo.Format) AndAlso Canvas.CurrentDocument.HasMultipleLayers Then
            Select Case MsgBoxEx("SaveLayersWarning",
                                    "The selected format does not support multiple layers",
                                    "The saved image will be flattened. You can keep working on the multilayer image, but you will not be able to recover the layers after closing NPS.",
                                    "Save File",
                                    NPSDialogButtonFlags.CancelButton Or NPSDialogButtonFlags.OkButton Or NPSDialogButtonFlags.AbortButton,
                                    NPSDialogButtonFlags.AbortButton,
                                    NPSDialogIcon.Question,
                                    Nothing, True, False,
                                    "", "", "", "", "&Cancel", "Save &Flattened", "Save &As...", "", "", "", Me)
                Case MsgBoxResult.Cancel
                    Throw New DialogCanceledException
                Case MsgBoxResult.Abort
                    UiFileSaveAs()
                    Exit Sub
            End Select
        End If

        ' The multi-layer capability of the target format is passed in, so CanSaveAsIndexed can
        ' judge the layered or flattened result that will actually be written.
        If Not Canvas.CurrentDocument.CanSaveAsIndexed(FormatSupportsMultiLayer(ImageInfo.Format)) Then
            ' Format incompatible with source file
            If ImageInfo.Format = NPSImageFormat.GIF AndAlso Canvas.CurrentDocument.SupportsAnimation Then
                result = MsgBoxEx("SaveIndexedAniGIFWarning", "The selected format requires a limited set of colors",
                                    "The saved image will be converted to indexed format using a default palette which may result in a visible loss of color accuracy. If you want more control over the resulting palette, you can convert the image to Indexed mode manually and save again.",
                                    "Save File",
                                    NPSDialogButtonFlags.CancelButton Or NPSDialogButtonFlags.AbortButton Or NPSDialogButtonFlags.OkButton,
                                    NPSDialogButtonFlags.AbortButton,
                                    NPSDialogIcon.Question,
                                    Nothing, True, False,
                                    "", "", "", "", "&Cancel", "Save &Indexed", "Save &As...", "", "", "", Me)
            ElseIf ImageInfo.Format = NPSImageFormat.GIF Then
                ' Once "Save True Color" has been chosen, the GIF prompt is skipped on later saves
                ' for as long as AttemptTruecolorGif stays set on this info.
                If ImageInfo.AttemptTruecolorGif Then
                    ' User already answered this question; don't ask again
                    result = MsgBoxResult.Retry
                Else
                    ' This prompt alone also offers Retry ("Save True Color"). OK means save
                    ' indexed, and Abort means Save As.
                    result = MsgBoxEx("SaveIndexedGIFWarning", "The GIF format typically requires a limited set of colors but can save true-color",
                                        "You can save this image as a true-color GIF which might not open as expected in other software." & vbNewLine &
                                        vbNewLine &
                                        "You can also convert to indexed format using a default palette which may result in a visible loss of color accuracy. If you want more control over the resulting palette, you can convert the image to Indexed mode manually and save again. You can enable global color mode to ensure that the resulting image displays accurately while being edited." & vbNewLine &
                                        vbNewLine &
                                        "The image will be flattened first. If you want to save an animated GIF, ensure that Image -> Enable Animation is checked.",
                                        "Save File",
                                        NPSDialogButtonFlags.Retry Or NPSDialogButtonFlags.AbortButton Or NPSDialogButtonFlags.OkButton Or NPSDialogButtonFlags.CancelButton,
                                        NPSDialogButtonFlags.AbortButton,
                                        NPSDialogIcon.Question,
                                        Nothing, True, False,
                                        "", "", "", "", "&Cancel", "Save &Indexed", "Save &As...", "Save &True Color", "", "", Me)
                End If
            ElseIf FormatRequiresIndexedColor(ImageInfo.Format) Then
                result = MsgBoxEx("SaveIndexedWarning", "The selected format requires a limited set of colors",
                                    "The saved image will be converted to indexed format using a default palette which may result in a visible loss of color accuracy. If you want more control over the resulting palette, you can convert the image to Indexed mode manually and save again." & vbNewLine &
                                    vbNewLine &
                                    "If you are saving a multi-layer image to a format that only supports a single layer, you can enable global color mode to ensure that the resulting image displays accurately while being edited.",
                                    "Save File",
                                    NPSDialogButtonFlags.CancelButton Or NPSDialogButtonFlags.AbortButton Or NPSDialogButtonFlags.OkButton,
                                    NPSDialogButtonFlags.AbortButton,
                                    NPSDialogIcon.Question,
                                    Nothing, True, False,
                                    "", "", "", "", "&Cancel", "Save &Indexed", "Save &As...", "", "", "", Me)
            End If
            ' OK clears AttemptTruecolorGif for GIF so an indexed save is not later overridden by
            ' an earlier true-colour answer. Retry sets the flag.
            If result = MsgBoxResult.Ok Then
                If ImageInfo.Format = NPSImageFormat.GIF Then
                    ImageInfo.AttemptTruecolorGif = False
                End If
            ElseIf result = MsgBoxResult.Retry Then
                ImageInfo.AttemptTruecolorGif = True
            ElseIf result = MsgBoxResult.Cancel Then
                Throw New DialogCanceledException
            ElseIf result = MsgBoxResult.Abort Then
                UiFileSaveAs()
                Exit Sub
            End If
        End If
        ' Formats that can store transparency skip this block completely.
        If Not FormatSupportsTransparency(ImageInfo.Format) Then
            Dim Message As String = ""
            Dim detail As String = ""
            Dim TbgColor As Color = Canvas.CurrentDocument.TransparentBackgroundColor
            ' The scan for transparent pixels runs only when the transparent background colour is
            ' itself not fully opaque. With alpha 255 the check is skipped and no warning appears.
            If TbgColor.A <> 255 Then
                ' Only need to test if a transparent background is set. If it's set to full opaque, then no part of the image can
                ' possibly be transparent any more than the background color is.
                DebMsg("Testing for transparency at " & microtime(), NPSDebugMessageType.Information)
                ' HasTransparency may scan the whole document, which is why it is bracketed by
                ' timing messages.
                Dim HasT = Canvas.CurrentDocument.HasTransparency()
                DebMsg("Transparency result is " & HasT & " at " & microtime(), NPSDebugMessageType.Information)
                If HasT Then
                    If ImageInfo.Format = NPSImageFormat.JPG Then
                        Message = "The selected format does not support transparency."
                        detail = "Any transparent regions in your image will be replaced with a default background color upon saving." & vbNewLine & vbNewLine &
                                            "You can cancel saving and manually remove the transparency, set a transparent background color, or choose a different format to save in, or you can continue as-is."
                    ElseIf ImageInfo.Format = NPSImageFormat.GIF Then
                        Message = "The selected format does not fully support transparency."
                        detail = "Any semitransparent regions in your image will be replaced with a default background color upon saving." & vbNewLine & vbNewLine &
                                            "You can cancel saving and manually remove the transparency or choose a different format to save in, or you can continue as-is."
                    End If
                End If
            End If
            If Message <> "" Then
                ' Only an explicit Cancel stops the save. OK ("Save Anyway") and any other result
                ' continue.
                If MsgBoxEx("SaveTransparencyWarning", Message, detail, "Save File",
                                   NPSDialogButtonFlags.OkButton Or NPSDialogButtonFlags.CancelButton,
                                   NPSDialogButtonFlags.OkButton,
                                   NPSDialogIcon.Question,
                                   Nothing, True, False,
                                   "", "", "", "", "Cancel", "Save Anyway", "", "", "", "", Me) = DialogResult.Cancel Then
                    Throw New DialogCanceledException
                End If
            End If
        End If

        If ImageInfo.Format = NPSImageFormat.GIF Then
            ' GIF keeps a single transparent palette entry, so a palette holding several
            ' transparent colours is offered a fix before writing.
            If DocumentContainsPaletteWithMultipleTransparentColors(Canvas.CurrentDocument) Then
                Select Case MsgBoxEx("SaveMultiTransparencyWarning", "One or more layers contain a palette with multiple transparent colors.", "The GIF format only supports a single transparent color in the palette. Some layers may not blend correctly since only one of the colors will be saved as transparent. You can fix the palette to combine all of the transparent colors into one entry.",
                                     "Save File",
                                     NPSDialogButtonFlags.CancelButton Or NPSDialogButtonFlags.YesNoButtonSet,
                                     NPSDialogButtonFlags.OkButton,
                                     NPSDialogIcon.Warning,
                                     Nothing, False, True,
                                     "", "", "Fix Palette", "Save Anyway", "", "", "", "", "", "", Me)
                    Case MsgBoxResult.Yes ' Fix Palette
                        ' In global colour mode only the background layer's palette is converted.
                        ' Otherwise every layer that has a palette is converted, and all of those
                        ' conversions are grouped into one undo step.
                        If Canvas.IsGlobalColorMode(False) Then
                            Canvas.ConvertMultiPaletteTransparentColors(Canvas.CurrentDocument.BackgroundLayer, False)
                        Else
                            Canvas.BeginMultiUndoStep("Fix Multiple Transparent Colors")
                            For Each Layer In Canvas.CurrentDocument.Layers
                                If Layer.Palette IsNot Nothing Then
                                    Canvas.ConvertMultiPaletteTransparentColors(Layer, True)
                                End If
                            Next
                            Canvas.EndMultiUndoStep()
                        End If
                    ' No ("Save Anyway") keeps the palettes as they are. Cancel or closing the box
                    ' throws.
                    Case MsgBoxResult.No ' Save Anyway
                    Case Else ' Cancel, X
                        Throw New DialogCanceledException
                End Select
            End If
        End If

        ' The icon checks are keyed on the file extension, compared in lower case, not on
        ' ImageInfo.Format. They also apply only to single-layer documents.
        If FileName.ToLower.EndsWith(".ico") Then
            If Canvas.CurrentDocument.Layers.Count = 1 Then
                ' Fires when either side is over 256. For example, 300 by 200 triggers the prompt
                ' and 256 by 256 does not.
                If Canvas.BackgroundLayer.Size.Width > 256 OrElse Canvas.BackgroundLayer.Size.Height > 256 Then
                    If MsgBoxEx("", "Icons must be 256x256 pixels or smaller", "NPS Image Editor can automatically resize the image for you, but you will likely have better results doing it yourself using Image Size and Canvas Size (since the icon needs to fit within a square and maintain aspect ratio).", "Save Icon",
                                NPSDialogButtonFlags.CancelButton Or NPSDialogButtonFlags.OkButton,
                                NPSDialogButtonFlags.None,
                                NPSDialogIcon.Warning,
                                Nothing, False, False,
                                "", "", "", "", "", "Resize for me", "", "", "", "", Me) = DialogResult.OK Then
                        ' Both Width and Height are set to 256, and the active layer is resized
                        ' with these arguments.
                        Dim args As New NPSImageResizeArgs
                        args.Width = 256
                        args.Height = 256
                        Canvas.ResizeActiveLayer(args)
                    Else
                        Throw New DialogCanceledException
                    End If
                End If
                Dim response As DialogResult = MsgBoxEx("PromptIconGenerate", "Do you want to generate multiple icon variants for better display?", "The ICO format supports saving multiple size and color variations of your icon for faster loading and more predictable display." & vbNewLine & vbNewLine & "Would you like to generate these variants?", "Save Icon",
                                        NPSDialogButtonFlags.YesNoButtonSet Or NPSDialogButtonFlags.CancelButton,
                                        NPSDialogButtonFlags.None,
                                        NPSDialogIcon.Question,
                                        Nothing, False, False,
                                        "", "", "Generate &Variants", "Save Flat", "", "", "", "", "", "", Me)
                ' Yes runs the variant generator, and a False result from it cancels. No saves a
                ' single flat image. Cancel or closing the box throws.
                If response = DialogResult.Yes Then
                    If Not UiImageGenerateIconVariants() Then
                        Throw New DialogCanceledException
                    End If
                ElseIf response <> DialogResult.No Then
                    Throw New DialogCanceledException
                End If
            End If
        End If

        UpdateStatus("Saving file...", NPSStatusPanel.Main)

        ' A .bru extension forces the brush format whatever filter was chosen, so the header setup
        ' below runs for it.
        If FileName.ToLower.EndsWith(".bru") Then
            ImageInfo.Format = NPSImageFormat.ObsidianBrush
        End If
        If ImageInfo.Format = NPSImageFormat.ObsidianBrush Then
            ' Configure brush information header
            Dim configureBrush As Boolean = False
            ' An empty BrushName marks a header that has never been set up. Only then are defaults
            ' filled in and the editor shown, so re-saving an existing brush skips the dialog.
            If ImageInfo.BrushInfoHeader.BrushName = "" Then
                ImageInfo.BrushInfoHeader.BrushName = IO.Path.GetFileNameWithoutExtension(FileName)
                ' The author defaults to the user name setting, with a single space as the
                ' fallback value.
                ImageInfo.BrushInfoHeader.BrushAuthor = NPSSettings.ReadSettingString("User", "Name", " ")
                If Canvas.GetCurrentColorMode() = NPSLayerColorMode.Grayscale OrElse Canvas.GetCurrentColorMode() = NPSLayerColorMode.Bitmap Then
                    ImageInfo.BrushInfoHeader.ColorMode = NPSBrushColorMode.Monochrome
                Else
                    ImageInfo.BrushInfoHeader.ColorMode = NPSBrushColorMode.FullColor
                End If
                configureBrush = True
            End If
            Try
                If configureBrush Then
                    Dim BrushEditor As New frmBrushEditorBasic
                    ' Document metadata, when present, replaces the file-name and user-name
                    ' defaults filled in above.
                    If Canvas.CurrentDocument.Metadata.ContainsKey("Title") Then
                        ImageInfo.BrushInfoHeader.BrushName = Canvas.CurrentDocument.Metadata("Title")
                    End If
                    If Canvas.CurrentDocument.Metadata.ContainsKey("Author") Then
                        ImageInfo.BrushInfoHeader.BrushAuthor = Canvas.CurrentDocument.Metadata("Author")
                    End If
                    If Canvas.CurrentDocument.Metadata.ContainsKey("Version") Then
                        ImageInfo.BrushInfoHeader.BrushVersion = Canvas.CurrentDocument.Metadata("Version")
                    End If
                    If Canvas.GetCurrentColorMode() = NPSLayerColorMode.Grayscale OrElse Canvas.GetCurrentColorMode() = NPSLayerColorMode.Bitmap Then
                        ImageInfo.BrushInfoHeader.ColorMode = NPSBrushColorMode.Monochrome
                    End If
                    ImageInfo.BrushInfoHeader = BrushEditor.ShowDialog(Canvas.CurrentDocument.BackgroundLayer.ImageData, ImageInfo.BrushInfoHeader, Me)
                    ' Save selected options to the document in case user re-saves brush to different format
                    Canvas.CurrentDocument.Metadata("Title") = ImageInfo.BrushInfoHeader.BrushName
                    ' Copying the choices into metadata lets a later brush save, or a save to
                    ' another format, start from the same name, author and version.
                    Canvas.CurrentDocument.Metadata("Author") = ImageInfo.BrushInfoHeader.BrushAuthor
                    Canvas.CurrentDocument.Metadata("Version") = ImageInfo.BrushInfoHeader.BrushVersion
                    ' Set color mode similar to flatten
                    If ImageInfo.BrushInfoHeader.ColorMode = NPSBrushColorMode.Monochrome AndAlso Canvas.GetCurrentColorMode() <> NPSLayerColorMode.Grayscale Then
                        If Not Canvas.IsGlobalColorMode(False) Then
                            Canvas.SetGlobalColorMode(True, False, False)
                        End If
                        Canvas.SetDocumentColorMode(NPSLayerColorMode.Grayscale, False, False)
                    End If
                End If
                ' The check is a case-insensitive substring test of the target path against both
                ' brush folders. A file saved under either folder is not offered for the library.
                If Not FileName.ToLower.Contains(NPSDir("Brushes", False, False).ToLower) AndAlso Not FileName.ToLower.Contains(NPSDir("UserBrushes", False, False).ToLower) Then
                    If MsgBoxEx("", "Add this brush to the Brush Library?", "You must add the brush to the Brush Library in order for it to be selectable from the list of custom brushes." & vbNewLine & vbNewLine &
                                                                        "Would you like to add it now?", Text,
                                                                        NPSDialogButtonFlags.YesNoButtonSet,
                                                                        NPSDialogButtonFlags.YesButton,
                                                                        NPSDialogIcon.Question,
                                                                        Nothing, False, False,
                                                                        "", "", "Add to Library", "Don't Add", "", "", "", "", "", "", Me) = DialogResult.Yes Then
                        ' The target folder is the directory part of the path GetUserFilePath
                        ' builds under "Brushes\My Brushes", and it is created if it does not
                        ' exist.
                        Dim folder As String = IO.Path.GetDirectoryName(GetUserFilePath("Brushes\My Brushes", IO.Path.GetFileName(FileName), False, False, False))
                        If Not My.Computer.FileSystem.DirectoryExists(folder) Then
                            My.Computer.FileSystem.CreateDirectory(folder)
                        End If
                        ' The library copy is written with the current header before the main file
                        ' is saved below. LoadCustomBrushes then refreshes the brush list.
                        Canvas.CurrentDocument.SaveCopy(folder & PathSeparator & LastFromEnd(FileName, PathSeparator), ImageInfo)
                        LoadCustomBrushes()
                    End If
                End If
            Catch ex As DialogCanceledException
                ' A cancel in the brush step ends the save silently instead of rethrowing, so
                ' callers see a normal return with nothing written.
                Exit Sub
            End Try
        End If

        ' The form is disabled for the duration of the write, and the Finally block re-enables it
        ' and hides progress even if the write throws.
        SetNativeEnabled(Handle, False)
        ' The progress dialog and notifier are attached only for multi-layer formats with more
        ' than one layer. Other saves show only the status text.
        If FormatSupportsMultiLayer(ImageInfo.Format) AndAlso Canvas.CurrentDocument.Layers.Count > 1 Then
            ShowGenericProgress("Saving file...", -1, Me, False)
            ImageInfo.ProgressNotifier = GetGenericProgressNotifier()
        End If
        Try
            ' No override means a normal save: the info becomes the document's own, the file is
            ' written, and the canvas is marked clean. With an override, SaveCopy writes the file
            ' and leaves the document's state as it was.
            If OverrideImageInfo Is Nothing Then
                ' Overwrite current file in open document
                Canvas.CurrentDocument.ImageInfo = ImageInfo
                Canvas.CurrentDocument.Save(FileName)
                Canvas.MarkClean()
            Else
                ' Save a copy with provided info, don't change current details
                Canvas.CurrentDocument.SaveCopy(FileName, ImageInfo)
            End If
        Finally
            SetNativeEnabled(Handle, True)
            HideGenericProgress()
        End Try
    End Sub

#End Region
#End Region

#Region "Drag And Drop"

    ''' <summary>
    ''' WelcomeScreen.WebView.CoreWebView2 being Nothing selects the form's own drop handling
    ''' through InitDragonDrop.
    ''' </summary>
    Private Sub frmPaint_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        DebMsg("event: DragEnter on frmPaint", NPSDebugMessageType.Event)
        ' Drop mode is shown over an open document only while WelcomeScreenDragged is False.
        ' Without a browser in the welcome screen (its fallback panel) the form's own drop
        ' targets take the drop.
        If WelcomeScreen.WebView.CoreWebView2 Is Nothing Then
            InitDragonDrop(e)
        ElseIf Canvas.IsDocumentOpen And Not WelcomeScreenDragged Then
            WelcomeScreen.Visible = True
            WelcomeScreen.EnterDropMode(True)
        End If
    End Sub

    Private Sub frmPaint_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DragLeave
        DebMsg("event: DragLeave on frmPaint", NPSDebugMessageType.Event)
        ' Leaving the form resets WelcomeScreenDragged so the next drag can enter drop mode again,
        ' and hides pnlDragon.
        WelcomeScreenDragged = False
        pnlDragon.Visible = False
    End Sub

#End Region

#End Region
End Class
