' Drives the paint form's Edit menu, its mirrored context-menu and toolbar items, the undo-history
' dropdown, and the filter, extension and script menus. Most commands pass an action name to
' ExecAction, but when text is active several of them call the Canvas text methods directly.
' UpdateEditMenu recomputes enabled states from the clipboard and canvas each time the Edit or
' selection context menu opens; the Edit items are set first and everything else copies them.
' Undo-history entries store a signed step count in Tag: positive means undo that many times,
' negative means redo, zero is the current state.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports NPSDesktop.Extern
Imports NPSDesktop.Ext
Partial Public Class frmPaint
    Inherits Form

#Region "Copy"

    ''' <summary>
    ''' Does nothing unless text or a selection is active. Any exception from the canvas copy is
    ''' reported as a locked-clipboard message with the exception text appended, and nothing
    ''' propagates.
    ''' </summary>
    Private Sub CopyMerged()
        If Canvas.IsTextActive = True Or Canvas.IsSelectionActive = True Then
            Try
                Canvas.CopyMerged()
            Catch ex As Exception

                MsgBoxEx("", "Clipboard error",
                         "The specified data was not copied to the clipboard " &
                        "because another application has exclusive control of it. " &
                        "Please close any applications that are locking the clipboard and " &
                        "try again." & vbCrLf & vbCrLf &
                         "Additional details: " & ex.Message, "Copy", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Information,
                         Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)

                Exit Sub
            End Try
        End If

    End Sub

#End Region

#Disable Warning IDE1006 ' Naming Styles

    ''' <summary>
    ''' With no document open, paste becomes "paste as new image", reusing that handler with the
    ''' same sender and arguments. Otherwise it runs through the "Paste" action.
    ''' </summary>
    Private Sub mnuEditPaste_Click(sender As Object, e As EventArgs) Handles mnuEditPaste.Click, tsStandardPaste.Click, mnuCSelectionPaste.Click
        If Canvas.IsDocumentOpen = False Then
            ' Start new file from clipboard instead
            mnuEditPasteAsNewImage_Click(sender, e)
        Else
            ExecAction("Paste", "")
        End If
    End Sub

    Private Sub mnuEditSelectAll_Click(sender As Object, e As EventArgs) Handles mnuEditSelectAll.Click, mnuCSelectionSelectAll.Click
        ExecAction("SelectAll", "")
    End Sub

    Private Sub mnuEditSelectAllContent_Click(sender As Object, e As EventArgs) Handles mnuEditSelectAllContent.Click
        ExecAction("SelectAllContent", "")
    End Sub

    ''' <summary>
    ''' Active text is committed by the canvas text method. Otherwise the "PlaceSelection" action
    ''' places the floating selection.
    ''' </summary>
    Private Sub mnuEditPlaceSelection_Click(sender As Object, e As EventArgs) Handles mnuEditPlaceObject.Click, mnuCSelectionPlaceSelection.Click
        If Canvas.IsTextActive Then
            Canvas.PlaceText()
        Else
            ExecAction("PlaceSelection", "")
        End If
    End Sub

    ''' <summary>
    ''' Builds a layer from the current selection with an empty name argument, then switches to the
    ''' move tool by its button name.
    ''' </summary>
    Private Sub mnuEditSelectionToLayer_Click(sender As Object, e As EventArgs) Handles mnuCSelectionNewLayer.Click
        Canvas.AddLayerFromSelection("")
        LoadToolByName("tbMove")
    End Sub

    Private Sub mnuEdit_DropDownOpening(sender As Object, e As EventArgs) Handles mnuEdit.DropDownOpening
        UpdateEditMenu()
    End Sub

    ''' <summary>
    ''' Recomputes every Edit-related enabled state from scratch. Paste depends only on the
    ''' clipboard. All selection- and text-dependent items are then forced off and re-enabled by the
    ''' first matching canvas state. The context menu, toolbar and tool panels copy the resulting
    ''' Edit values, so the order of blocks here matters.
    ''' </summary>
    Private Sub UpdateEditMenu(Optional WelcomeToo As Boolean = False)

        ' Querying the clipboard can throw, for example when another process holds it. Any failure
        ' disables both paste commands instead of letting the menu fail to open.
        Try
            ' Try en masse
            If NPSClipboard.ContainsImage Then

                ' Set canPaste.
                mnuEditPaste.Enabled = True
                mnuEditPasteAsNewImage.Enabled = True
            Else
                mnuEditPaste.Enabled = False
                mnuEditPasteAsNewImage.Enabled = False
            End If
        Catch ex As Exception
            mnuEditPaste.Enabled = False
            mnuEditPasteAsNewImage.Enabled = False
        End Try

        'Reset all values to default
        mnuEditCut.Enabled = False
        mnuEditCopy.Enabled = False
        mnuEditCopyMerged.Enabled = False
        mnuEditDelete.Enabled = False
        mnuEditPlaceObject.Enabled = False
        mnuEditDeselect.Enabled = False
        mnuEditCopyTo.Enabled = False
        mnuEditEditText.Enabled = False
        mnuEditRasterizeText.Enabled = False
        mnuEditInvertSelection.Enabled = False
        mnuImageCropToSelection.Enabled = False
        ' Clear Image is the one reset item tied to document state rather than forced off. The
        ' text branch below turns it off again.
        mnuImageClearImage.Enabled = Canvas.IsDocumentOpen
        mnuEditMove.Enabled = False
        mnuCSelectionMoveOriginLayer.Enabled = False

        'Filter menu items by current state
        If Canvas.IsSelectionActive = True Then

            mnuEditCut.Enabled = True
            mnuEditCopy.Enabled = True
            mnuEditCopyMerged.Enabled = True
            mnuEditDelete.Enabled = True
            mnuEditPlaceObject.Enabled = True
            mnuEditDeselect.Enabled = True
            mnuEditCopyTo.Enabled = True
            mnuEditInvertSelection.Enabled = True
            mnuImageCropToSelection.Enabled = True
            mnuEditMove.Enabled = True
            mnuCSelectionMoveOriginLayer.Enabled = True

        ElseIf Canvas.IsTextActive Then

            mnuEditCopyMerged.Enabled = True
            mnuEditEditText.Enabled = True
            mnuEditRasterizeText.Enabled = True
            mnuEditDelete.Enabled = True
            mnuEditPlaceObject.Enabled = True
            mnuEditDeselect.Enabled = True
            mnuImageClearImage.Enabled = False
            mnuEditMove.Enabled = True
            mnuCSelectionMoveOriginLayer.Enabled = True

        ElseIf Canvas.CurrentTool = NPSDrawingTool.Move Then

            mnuEditMove.Enabled = True
            mnuCSelectionMoveOriginLayer.Enabled = False

        End If

        ' Context-menu items mirror the Edit items and must run after the state branches above.
        ' mnuCSelection_Opening depends on this method to fill both menus.
        mnuCSelectionCut.Enabled = mnuEditCut.Enabled
        mnuCSelectionCopy.Enabled = mnuEditCopy.Enabled
        mnuCSelectionCopyMerged.Enabled = mnuEditCopyMerged.Enabled
        mnuCSelectionPaste.Enabled = mnuEditPaste.Enabled
        mnuCSelectionDelete.Enabled = mnuEditDelete.Enabled
        mnuCSelectionPlaceSelection.Enabled = mnuEditPlaceObject.Enabled
        mnuCSelectionDeselect.Enabled = mnuEditDeselect.Enabled
        mnuCSelectionInvert.Enabled = mnuEditInvertSelection.Enabled
        mnuCSelectionMove.Enabled = mnuEditMove.Enabled

        ' AndAlso skips the canvas ripple-delete check whenever Delete is already disabled.
        mnuEditRippleDelete.Enabled = mnuEditDelete.Enabled AndAlso Canvas.CanRippleDeleteSelection()
        mnuCSelectionRippleDelete.Enabled = mnuEditRippleDelete.Enabled
        ' Refine is offered only for an active selection that neither modifies the image nor
        ' carries a mask, independent of the Edit items.
        mnuCSelectionRefine.Enabled = Canvas.IsSelectionActive AndAlso Not Canvas.SelectionModifiesImage AndAlso Not Canvas.SelectionHasMask

        'Workaround, this doesn't seem to be working correctly
        tsStandardCut.Enabled = mnuEditCut.Enabled
        ' Undo and Redo are copied from Edit items that this method never assigns, so the toolbar
        ' gets whatever those items were last set to elsewhere.
        tsStandardCopy.Enabled = mnuEditCopy.Enabled
        tsStandardPaste.Enabled = mnuEditPaste.Enabled
        tsStandardDelete.Enabled = mnuEditDelete.Enabled
        tsStandardUndo.Enabled = mnuEditUndo.Enabled
        tsStandardRedo.Enabled = mnuEditRedo.Enabled

        'Set tools panel items too
        pnlToolsSelection.SelectionControlsEnabled = mnuEditPlaceObject.Enabled
        pnlToolsText.TextControlsEnabled = mnuEditEditText.Enabled

        ' Update main welcome screen
        If WelcomeToo Then
            WelcomeScreen.UpdateWelcomePasteButtons()
        End If

    End Sub

    Private Sub mnuEditDelete_Click(sender As Object, e As EventArgs) Handles mnuEditDelete.Click, tsStandardDelete.Click, mnuCSelectionDelete.Click
        ' Active text is removed directly; otherwise the "Delete" action handles the selection.
        If Canvas.IsTextActive Then
            Canvas.DeleteText()
        Else
            ExecAction("Delete", "")
        End If
    End Sub

    Private Sub mnuEditDeselect_Click(sender As Object, e As EventArgs) Handles mnuEditDeselect.Click, mnuCSelectionDeselect.Click
        ' With text active, Deselect discards the text the same way Delete does, instead of
        ' running the "Deselect" action.
        If Canvas.IsTextActive Then
            Canvas.DeleteText()
        Else
            ExecAction("Deselect", "")
        End If
    End Sub

    Private Sub mnuCSelection_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuCSelection.Opening
        ' Reuses the Edit dropdown handler so the context menu gets identical enabled states, then
        ' applies the skin. The CancelEventArgs is passed on as plain EventArgs.
        mnuEdit_DropDownOpening(sender, e)
        SetDropdownSkin(mnuCSelection)
    End Sub

    Private Sub mnuEditCopyTo_Click(sender As Object, e As EventArgs) Handles mnuEditCopyTo.Click
        ' Any error jumps to ErrHandler, which skips the dialog-state restore at the end of the
        ' With block.
        On Error GoTo ErrHandler
        With dlgSave

            ' The save dialog is shared with normal saving. Its filter index, name and directory
            ' are captured so they can be put back after this temporary use.
            Dim origIndex As Integer = .FilterIndex
            Dim origName As String = .FileName
            Dim origDir As String = .InitialDirectory

            .AddExtension = True
            .CheckPathExists = True
            .FileName = strFileName
            .Filter = GetImageFormatFilterString(False)
            ' The default filter comes from the "Image/Format" setting, falling back to PNG when
            ' the setting is absent.
            .FilterIndex = IndexFromImageFormat(ImageFormatFromString(NPSSettings.ReadSettingString("Image", "Format", "PNG")))
            .OverwritePrompt = True
            .Title = "Copy To..."
            If .ShowDialog = DialogResult.OK Then
                ' The chosen filter index is cast straight to NPSImageFormat. The order of entries
                ' from GetImageFormatFilterString(False) must therefore line up with the enum
                ' values.
                Dim format As NPSImageFormat = CType(.FilterIndex, NPSImageFormat)
                Dim Info As New NPSImageInfo
                Info.Format = format

                ' Only the selection's image is written. The document itself, its file name and
                ' its dirty state are left alone.
                SaveImageToFile(Canvas.SelectionImage, .FileName, Info, False)
            End If

            .FilterIndex = origIndex
            .InitialDirectory = origDir
            .FileName = origName
        End With
        Exit Sub
ErrHandler:
        ' The context string and method name identify this command in the error report.
        ShowError("CopyToFile", Err.Number, Err.Description, "frmPaint.mnuEditCopyTo_Click", "", False, False)
    End Sub

    Private Sub mnuEditPasteFrom_Click(sender As Object, e As EventArgs) Handles mnuEditPasteFrom.Click
        'Recall our existing file name, dir, and type
        Dim existingname As String = dlgOpen.FileName
        Dim existingdir As String = dlgOpen.InitialDirectory
        Dim existingtype As Integer = dlgOpen.FilterIndex

        'Supply new name, dir, and type
        dlgOpen.Title = "Paste From..."
        dlgOpen.Filter = GetImageFormatFilterString(True)

        If dlgOpen.ShowDialog = DialogResult.OK Then

            ' The loaded bitmap goes into the selection only if the canvas resize prompt returns
            ' True. Otherwise it is disposed here.
            Dim b As Bitmap = LoadFromFile(dlgOpen.FileName)
            If Canvas.PromptResizeCanvasOnPaste(b) Then
                Canvas.ReplaceSelection(b)

                ' set paste blending mode
                Canvas.ResetSelectionCompositingMode = Canvas.SelectionCompositingMode
                SetSelectionCompositingMode(NPSCompositingMode.Blend)
            Else
                b.Dispose()
            End If

        End If

        'Revert back to original settings
        dlgOpen.InitialDirectory = existingdir
        dlgOpen.FilterIndex = existingtype
        dlgOpen.FileName = existingname

    End Sub

    Private Sub mnuEditPasteInserScreenClipping_Click(sender As Object, e As EventArgs) Handles mnuEditInsertScreenClipping.Click
        ' A Nothing result means no clipping was produced, so the command simply ends.
        Dim b As Bitmap = NewScreenClippingImage(False)
        If b Is Nothing Then Exit Sub
        If Canvas.IsDocumentOpen Then
            ' Matches Paste From: a declined resize prompt disposes the bitmap and stops,
            ' otherwise the clipping replaces the selection with Blend compositing.
            If Not Canvas.PromptResizeCanvasOnPaste(b) Then b.Dispose() : Exit Sub
            Canvas.ReplaceSelection(b)

            ' set paste blending mode
            Canvas.ResetSelectionCompositingMode = Canvas.SelectionCompositingMode
            SetSelectionCompositingMode(NPSCompositingMode.Blend)
        Else
            ' create new document
            Dim i As New NPSImageInfo
            Dim doc As New NPSDocument(b, i, False)

            Canvas.OpenDocument(doc)

            NewDocumentCount = GetNewImageCount()
            strFileName = ""

            Canvas.MarkDirty()

            ' The default save format is assigned to the info object only after the document has
            ' been built from it.
            i.Format = ImageFormatFromString(NPSSettings.ReadSettingString("Image", "Format", "PNG"))

            ' The instance monitor records the new document name and saves it immediately.
            InstanceMonitor.WriteString("Instance", "DocumentName", GetDocumentName())
            InstanceMonitor.Save(NPSConfigFileFormat.Default, 0)

            ' The title and UI refresh run last, once name, dirty flag and count are in place.
            UpdateFormTitle()

            NewDocumentUIUpdate()
        End If
    End Sub

    Private Sub mnuEditUndo_Click(sender As Object, e As EventArgs) Handles mnuEditUndo.Click, tsStandardUndo.Click
        ExecAction("Undo", "")
    End Sub

    Private Sub mnuEditRedo_Click(sender As Object, e As EventArgs) Handles mnuEditRedo.Click, tsStandardRedo.Click
        ExecAction("Redo", "")
    End Sub

    Private Sub mnuEditUndoHistory_DropDownOpening(sender As Object, e As EventArgs) Handles mnuEditUndoHistory.DropDownOpening
        ' The list is rebuilt on every open. A setting of 0 shows only an "(Empty)" placeholder.
        mnuEditUndoHistory.DropDownItems.Clear()

        Dim History As Integer = NPSSettings.ReadSettingInt("General", "UndoHistoryDisplay", 20)
        Dim NoMoreIndicator As Boolean = False


        If History = 0 Then

            mnuEditUndoHistory.DropDownItems.Add(GetPlaceholderMenuItem("(Empty)", False))

            Exit Sub

        End If

        Dim curSkipped As Integer
        Dim sbCurCount As Integer
        Dim stoppedShort As Boolean

        ' First pass: redo steps, capped at half the setting and inserted at the top. The literal
        ' True suppresses end markers here. The local NoMoreIndicator is passed as the
        ' IsInMultistep argument, so it actually carries the multi-step flag between passes.
        ProcessUndoHistoryRange(True, Canvas.UndoManager.Position, History \ 2, NoMoreIndicator, curSkipped, 0, True, stoppedShort)
        ' sbCurCount is minus the number of redo entries listed. It later serves as both the
        ' restart offset and the Tag offset.
        sbCurCount = -curSkipped
        Dim sbCurrentMoreRedo As Boolean = NoMoreIndicator

        If curSkipped <= History Then
            ' The current state is named by the action at Position - 1. A "#END" name is resolved
            ' to its group's start bookend, and an empty name shows as "(New)". Tag 0 makes it the
            ' checked entry.
            Dim currentName As String = Canvas.UndoManager.GetStateActionName(Canvas.UndoManager.Position - 1)
            If currentName <> "" Then
                If currentName = "#END" Then currentName = Canvas.UndoManager.GetStateActionName(Canvas.UndoManager.GetStartBookendIndex(Canvas.UndoManager.Position - 1))
                AddUndoHistoryItem(currentName, 0, False)
            Else
                AddUndoHistoryItem("(New)", 0, False)
            End If
        End If

        If curSkipped <= History Then
            NoMoreIndicator = False
            ' The undo pass continues the same Count, so its History limit includes the redo
            ' entries already listed. The multi-step flag is reset because this pass walks
            ' backwards.
            ProcessUndoHistoryRange(False, Canvas.UndoManager.Position, History, NoMoreIndicator, curSkipped, 0, False, False)

            ' When the redo pass hit its half limit, redo listing resumes after the listed
            ' entries, using any room the undo side left. Example with History 20, 12 redo and 3
            ' undo steps: 10 redo, current, 3 undo, then redo entries with Tags -11 and -12 are
            ' added.
            If stoppedShort Then
                NoMoreIndicator = sbCurrentMoreRedo
                ProcessUndoHistoryRange(True, Canvas.UndoManager.Position - sbCurCount,
                                        History, NoMoreIndicator, curSkipped,
                                        sbCurCount, False, False)
            End If
            If mnuEditUndoHistory.DropDownItems.Count = 0 Then mnuEditUndoHistory.DropDownItems.Add(GetPlaceholderMenuItem("(Empty)", False))

        End If


    End Sub

    ''' <summary>
    ''' Walks the undo stack from Start in one direction, counting only entries outside multi-step
    ''' groups. Count is shared with the caller, so Max caps the total across passes. Redo entries
    ''' are inserted at the top and undo entries appended below. Each entry's Tag is its signed
    ''' distance plus CountOffset. StoppedShort reports whether the limit ended the walk.
    ''' </summary>
    Private Sub ProcessUndoHistoryRange(Redo As Boolean, Start As Integer, Max As Integer, ByRef IsInMultistep As Boolean, ByRef Count As Integer, CountOffset As Integer, NoMoreIndicator As Boolean, ByRef StoppedShort As Boolean)
        Dim countNew As Integer = 0
        StoppedShort = False
        If Redo Then
            For stepIndex As Integer = Start To Canvas.UndoManager.Count - 1
                ' Redo checks the limit before listing a step, so at most Max are counted. Unless
                ' suppressed, the top gains "Final state" with Tag -Count, which redoes until
                ' nothing is left, then a separator and a "more" placeholder.
                If Count + 1 > Max And stepIndex <> 0 Then
                    If Not NoMoreIndicator Then
                        mnuEditUndoHistory.DropDownItems.Insert(0, GetPlaceholderMenuItem("(More available...)", False))
                        mnuEditUndoHistory.DropDownItems.Insert(0, New ToolStripSeparator())
                        AddUndoHistoryItem("Final state", -Canvas.UndoManager.Count, True, My.Resources.undo_end)
                    End If
                    StoppedShort = True
                    Exit Sub
                End If
                Dim redostep As NPSUndoState = Canvas.UndoManager.GetStateAt(stepIndex)
                ' A group collapses into one entry. Going forward, MultiBegin and the states
                ' inside are hidden and the MultiEnd state is listed, with its "#END" name
                ' replaced by the start bookend's name.
                If redostep.Action = NPSUndoAction.MultiBegin Then
                    IsInMultistep = True
                End If
                If redostep.Action = NPSUndoAction.MultiEnd Then
                    IsInMultistep = False
                End If
                If Not IsInMultistep Then
                    Count += 1
                    countNew -= 1
                    Dim actionName As String = Canvas.UndoManager.GetStateActionName(stepIndex)
                    If stepIndex = 0 And actionName = "" Then
                        ' #NEW
                        actionName = "(New)"
                    End If
                    If actionName = "#END" Then
                        actionName = Canvas.UndoManager.GetStateActionName(Canvas.UndoManager.GetStartBookendIndex(stepIndex))
                    End If
                    If IsInMultistep Then
                        actionName = "    " & actionName
                    End If
                    AddUndoHistoryItem(actionName, countNew + CountOffset, True)

                End If
            Next

        Else
            ' Undo walks backwards and names each entry by the action before it. Here MultiEnd
            ' starts the hidden run and MultiBegin ends it, so the group is listed at its
            ' beginning.
            For stepIndex As Integer = Start - 1 To 0 Step -1
                Dim undostep As NPSUndoState = Canvas.UndoManager.GetStateAt(stepIndex)
                If undostep.Action = NPSUndoAction.MultiEnd Then
                    IsInMultistep = True
                End If
                If undostep.Action = NPSUndoAction.MultiBegin Then
                    IsInMultistep = False
                End If
                If Not IsInMultistep Then
                    Count += 1
                    countNew += 1
                    Dim actionName As String = Canvas.UndoManager.GetStateActionName(stepIndex - 1)

                    If stepIndex = 0 And actionName = "" Then
                        ' #NEW
                        actionName = "(New)"
                    End If
                    If actionName = "#END" And stepIndex >= 1 Then
                        actionName = Canvas.UndoManager.GetStateActionName(Canvas.UndoManager.GetStartBookendIndex(stepIndex - 1))
                    End If
                    If IsInMultistep Then
                        actionName = "    " & actionName
                    End If
                    AddUndoHistoryItem(actionName, countNew + CountOffset, False)
                End If
                ' Undo checks the limit after listing a step. Unless suppressed, the bottom gains
                ' a "more" placeholder, a separator and "Beginning of time" with Tag Count, which
                ' undoes until nothing is left.
                If Count + 1 > Max And stepIndex <> 0 Then

                    If Not NoMoreIndicator Then
                        mnuEditUndoHistory.DropDownItems.Add(GetPlaceholderMenuItem("(More available...)", False))
                        mnuEditUndoHistory.DropDownItems.Add(New ToolStripSeparator())
                        AddUndoHistoryItem("Beginning of time", Canvas.UndoManager.Count, False, My.Resources.undo_beginning)
                    End If
                    StoppedShort = True
                    Exit Sub
                End If
            Next
        End If


    End Sub

    ''' <summary>
    ''' An explicit icon wins. Otherwise a positive Tag gets the undo icon, a negative one the redo
    ''' icon, and zero no icon but a check mark as the current state.
    ''' </summary>
    Private Sub AddUndoHistoryItem(StepName As String, Count As Integer, InsertAtBeginning As Boolean, Optional Icon As Image = Nothing)
        Dim item As New ToolStripMenuItem
        item.Text = StepName
        If item.Text = "#NEW" Then item.Text = "(New)"
        item.ForeColor = SkinColorTable.MenuText
        item.Tag = Count
        If Icon IsNot Nothing Then
            item.Image = Icon
        Else
            If Count > 0 Then
                item.Image = My.Resources.undo_translucent
            End If
            If Count < 0 Then
                item.Image = My.Resources.redo_translucent
            End If
        End If
        If Count = 0 Then
            item.Checked = True
        End If
        AddHandler item.Click, AddressOf mnuEditUndoHistoryItem_Click
        If InsertAtBeginning Then
            mnuEditUndoHistory.DropDownItems.Insert(0, item)
        Else
            mnuEditUndoHistory.DropDownItems.Add(item)
        End If

    End Sub

    Private Sub mnuEditUndoHistoryItem_Click(sender As Object, e As EventArgs)
        ' The Tag is replayed as single Undo or Redo actions. For example, 3 performs three undos
        ' and -2 two redos. Each loop stops early once the manager reports nothing left, which
        ' makes the oversized end-marker Tags safe to use.
        Dim count As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)

        If count = 0 Then Exit Sub

        If count > 0 Then
            For i = 0 To count - 1
                If Not Canvas.UndoManager.CanUndo Then Exit For
                ExecAction("Undo", "")
            Next
        Else
            For i = 1 To -count
                If Not Canvas.UndoManager.CanRedo Then Exit For
                ExecAction("Redo", "")
            Next
        End If

    End Sub

    Private Sub mnuEditPurgeUndo_Click(sender As Object, e As EventArgs) Handles mnuEditPurgeUndo.Click
        ' Clears only after an explicit Yes. The dialog opens with No as its default button.
        If MsgBoxEx("PurgeUndo", "Discard all undo/redo steps?",
                 "If you discard all undo steps, you will no longer be able to undo or " &
                 "redo any actions you have performed up until this point.",
                 "Purge Undo", NPSDialogButtonFlags.YesNo, NPSDialogButtonFlags.No,
                 NPSDialogIcon.Warning, Nothing, True, False, "PurgeUndoWarning",
                 "", "", "", "", "", "", "", "", "", Me) = DialogResult.Yes Then

            Canvas.ClearUndoSteps(True)

        End If
    End Sub

#Region "Filters Menu"

    Public Sub SOInternalFilterClickHandler(sender As Object, e As EventArgs)
        ' Only menu items are handled. Their Tag holds an integer filter id, which is cast to
        ' NPSInternalFilter and handed to the filter panel.
        If TypeOf sender Is ToolStripMenuItem Then
            pnlToolsFilter.SelectedFilter = CType(CInt(CType(sender, ToolStripMenuItem).Tag), NPSInternalFilter)
        End If
    End Sub

#Disable Warning IDE1006 ' Naming Styles
    Public Sub pnlToolsFilter_FilterChanged(sender As Object, e As SingleValueChangedEventArgs(Of NPSInternalFilter)) Handles pnlToolsFilter.FilterChanged
        ' The canvas's current filter follows whatever the filter panel reports.
        Canvas.CurFilter = e.Value
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    Private Sub mnuFilterGallery_Click(sender As Object, e As EventArgs) Handles mnuXFilterGallery.Click
        ' The gallery is centred on this form and shown modeless with this form as owner.
        Dim galleryDisplay As New frmFilterGallery

        CenterForm(galleryDisplay, Me)


        galleryDisplay.Show(Me)
    End Sub

    Private Sub mnuFilterScript_Click(sender As Object, e As EventArgs)
        ErrNotImplemented("FilterScripting", Nothing)
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    Private Sub mnuFilterMapper_Click(sender As Object, e As EventArgs) Handles mnuXFilterMapper.Click
        ErrNotImplemented("FilterMapper", Nothing)
    End Sub

    Private Sub LoadExtensionMenus()
        ' Incompatible or disabled extensions are listed only in highlight mode. Each item's Tag
        ' stores the extension's index in NPSExtensions.
        For Each extension In NPSExtensions
            'Hide if highlight isn't on and extension incompatible or disabled
            If Not HighlightExtensions AndAlso (extension.VersionIncompatible OrElse extension.Disabled) Then Continue For

            Dim ParentMenu As ToolStripMenuItem = CreateParentMenu(extension.Menu.Parent, extension.ParentMenu)

            Dim NewOption As New ToolStripMenuItem
            NewOption.Name = GetValidControlName(ParentMenu.Name & extension.InternalName)
            NewOption.Tag = NPSExtensions.IndexOf(extension)
            NewOption.Text = extension.Name
            If HighlightExtensions Then
                ' The colour checks run in order, so a disabled extension shows gray even if it is
                ' also incompatible. Only DLL extensions also tint their parent menu.
                If extension.Disabled Then
                    NewOption.BackColor = BlendColors(Color.Gray, Color.White, 64)
                ElseIf extension.VersionIncompatible Then
                    NewOption.BackColor = BlendColors(Color.Red, Color.White, 64)
                ElseIf extension.IsDLL Then
                    NewOption.BackColor = BlendColors(Color.Lime, Color.White, 64)
                    ParentMenu.BackColor = NewOption.BackColor
                Else
                    NewOption.BackColor = BlendColors(SystemColors.Highlight, Color.White, 64)
                End If
            End If

            ' Items go into their declared group and location. Separators are added per item, and
            ' CleanSeparators tidies them once after all items are placed.
            ParentMenu.DropDownItems.Insert(GetMenuGroupIndex(ParentMenu, extension.Menu.Group, extension.Menu.Location), NewOption)

            AddHandler NewOption.Click, AddressOf ExtensionMenuHandler

            CreateMenuSeparators(ParentMenu, NewOption, extension.Menu.BeginsGroup, extension.Menu.EndsGroup)
        Next

        CleanSeparators()
    End Sub
    Public Sub LoadScriptMenus(Optional DirName As String = "", Optional ParentMenu As ToolStripMenuItem = Nothing)
        ' Recursive: a top-level call (empty DirName) fills mnuScript, while nested calls fill a
        ' folder submenu. All errors are swallowed, both per entry and for the whole call.
        Try
            If DirName = "" Then
                Dim SepIndex As Integer = mnuScript.DropDownItems.IndexOf(mnuScriptSepBegin)
                ' The top-level call first removes everything between the two script separators.
                ' This loop expects mnuScriptSepEnd to follow mnuScriptSepBegin; if it does not,
                ' the removal runs out of range and the outer Catch ends the load.
                While Not mnuScript.DropDownItems(SepIndex + 1).Equals(mnuScriptSepEnd)
                    mnuScript.DropDownItems.RemoveAt(SepIndex + 1)
                End While
            End If

            Dim scriptDirs As List(Of DirectoryInfo) = GetSubdirs($"Scripts\{DirName}")
            Dim scriptfiles As List(Of FileInfo) = GetFiles($"Scripts\{DirName}", False)

            If ParentMenu Is Nothing Then
                ParentMenu = mnuScript
            End If

            For Each scriptd In scriptDirs
                Try
                    ' A folder becomes a submenu only when it directly holds at least one .npss
                    ' file. Folders whose scripts sit only in deeper subfolders are skipped
                    ' entirely.
                    If scriptd.GetFiles("*.npss").Count > 0 Then
                        Dim newFolder As New ToolStripMenuItem

                        newFolder.Text = scriptd.Name

                        ' load dir in correct place
                        ParentMenu.DropDownItems.Insert(If(ParentMenu Is mnuScript, ParentMenu.DropDownItems.IndexOf(mnuScriptSepEnd), ParentMenu.DropDownItems.Count), newFolder)
                        LoadScriptMenus(Path.Combine(DirName, scriptd.Name), newFolder)

                        'Set theme for subitem
                        AcrylicMenuThemer.SetMenuTheme(newFolder, FormScaleFactor)

                    End If
                Catch
                End Try
            Next

            For Each script As FileInfo In scriptfiles
                Try


                    Dim newMenuItem As New ToolStripMenuItem

                    ' The extension is cut from the display name, so "Blur.npss" (9 characters,
                    ' extension 5) shows as "Blur". The full path goes in Tag.
                    newMenuItem.Text = Strings.Left(script.Name, Len(script.Name) - Len(script.Extension))
                    newMenuItem.Tag = script.FullName
                    AddHandler newMenuItem.Click, AddressOf ScriptMenuHandler
                    If ParentMenu Is mnuScript Then
                        ParentMenu.DropDownItems.Insert(ParentMenu.DropDownItems.IndexOf(mnuScriptSepEnd), newMenuItem)
                    Else

                        ParentMenu.DropDownItems.Add(newMenuItem)
                    End If
                Catch
                End Try
            Next

        Catch
        End Try

    End Sub


#End Region

End Class
