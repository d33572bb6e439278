' Drag-and-drop of files onto the main form, welcome screen handling, auto-recovery saving, screen
' clippings and the recently used file menus. When a drag enters, InitDragonDrop lays out one, two
' or four target buttons on pnlDragon. DragOver records in CurrentDragDropAction the button under
' the cursor. DragDrop passes the files and that action to HandleDragDropFile. The welcome screen
' raises its own FileDropAction event, which goes through the same HandleDragDropFile path. Screen
' clippings and monitor pastes both become a new untitled document, after the user has had the
' chance to save the current one.
Imports NPSShared

Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form
    Implements ISkinnable, IWarningDisplay 'adds support for skinning

    ''' <summary>
    ''' Only sets a flag; the welcome screen handles its own drop mode and reports the result
    ''' through FileDropAction.
    ''' </summary>
    Private Sub WelcomeScreen_DragEnter(sender As Object, e As EventArgs) Handles WelcomeScreen.BrowserDragEnter
        DebMsg("event: DragEnter on WelcomeScreen", NPSDebugMessageType.Event)
        WelcomeScreenDragged = True
    End Sub
    Private Sub WelcomeScreen_DragLeave(sender As Object, e As EventArgs) Handles WelcomeScreen.BrowserDragLeave
        DebMsg("event: DragLeave on WelcomeScreen", NPSDebugMessageType.Event)
    End Sub

    ''' <summary>
    ''' The welcome screen is dismissed only when a document is open behind it, so it stays in place
    ''' when there is nothing else to show.
    ''' </summary>
    Private Sub WelcomeScreen_DragModeLeave(sender As Object, e As EventArgs) Handles WelcomeScreen.DragModeLeave
        If Canvas.IsDocumentOpen Then
            WelcomeScreenDragCancel()
        End If
    End Sub

    ''' <summary>
    ''' Called before the warning dialogs in HandleDragDropFile, so the welcome screen's drop mode
    ''' does not stay up behind the message box.
    ''' </summary>
    Private Sub WelcomeScreenDragCancel()
        If Canvas.IsDocumentOpen Then
            WelcomeScreen.ExitDropMode()
            WelcomeScreen.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Builds the drop target overlay for the files being dragged. The number of buttons shown,
    ''' stored in Window as 1, 2 or 4, depends on whether a document is open and on the first file's
    ''' extension.
    ''' </summary>
    Public Sub InitDragonDrop(e As DragEventArgs)
        Dim FileList() As String

        ' The overlay is sized to PaintAreaPanel before the button layout below reads
        ' pnlDragon.Width and Height.
        pnlDragon.Refresh()
        pnlDragon.BringToFront()
        pnlDragon.Left = 0
        pnlDragon.Top = 0
        pnlDragon.Width = PaintAreaPanel.Width
        pnlDragon.Height = PaintAreaPanel.Height
        pnlDragon.Dock = DockStyle.Fill

        FileList = e.Data.GetData(DataFormats.FileDrop)

        Dim Window As Integer

        ' With no document open, the only choice is to open the file here, so a single button
        ' fills the panel.
        If Canvas.IsDocumentOpen = False Then
            cmdFileDropCurrentWindow.Visible = True
            cmdFileDropNewWindow.Visible = False
            cmdFileDropSelection.Visible = False
            cmdFileDropNewLayer.Visible = False
            Window = 1
        Else
            cmdFileDropCurrentWindow.Visible = True
            cmdFileDropNewWindow.Visible = True
            ' Only the first file decides the layout. Files ending in .npsd, .npst or .bru offer
            ' no selection or layer buttons, which matches the refusal in HandleDragDropFile.
            If FileList(0).ToLower.EndsWith(".npsd") Or FileList(0).ToLower.EndsWith(".npst") Or FileList(0).ToLower.EndsWith(".bru") Then
                cmdFileDropNewLayer.Visible = False
                cmdFileDropSelection.Visible = False
                Window = 2
            Else
                cmdFileDropNewLayer.Visible = True
                cmdFileDropSelection.Visible = True
                Window = 4
            End If
        End If

        ' The margin scales with the form's DPI factor. For an 800x600 panel at factor 1, Margin
        ' is 16, halfWidth is 400 and halfHeight is 300. Each button is then 368x268, and the second column
        ' starts at 16+368+32=416.
        Dim Margin As Integer = 16 * FormScaleFactor.Width

        ' Integer division: for an odd width such as 801, halfWidth is 400.
        Dim halfWidth As Integer = pnlDragon.Width \ 2
        Dim halfHeight As Integer = pnlDragon.Height \ 2

        ' In the single-button case the button takes the whole panel less the margin on each side;
        ' for 800x600 at factor 1 it is 768x568 at (16,16).
        If Window = 1 Then
            cmdFileDropCurrentWindow.Width = pnlDragon.Width - Margin * 2
            cmdFileDropCurrentWindow.Height = pnlDragon.Height - Margin * 2
            cmdFileDropCurrentWindow.Left = Margin
            cmdFileDropCurrentWindow.Top = Margin

        ElseIf Window = 2 Then
            cmdFileDropCurrentWindow.Width = halfWidth - Margin * 2
            cmdFileDropCurrentWindow.Height = halfHeight - Margin * 2
            cmdFileDropCurrentWindow.Left = Margin
            ' Centred vertically: with halfHeight 300 and a height of 268, Top is 300 - 134 = 166,
            ' so the two buttons sit side by side at mid-height.
            cmdFileDropCurrentWindow.Top = halfHeight - (cmdFileDropCurrentWindow.Height \ 2)

            cmdFileDropNewWindow.Width = halfWidth - Margin * 2
            cmdFileDropNewWindow.Height = halfHeight - Margin * 2
            cmdFileDropNewWindow.Left = cmdFileDropCurrentWindow.Left + cmdFileDropCurrentWindow.Width + Margin * 2
            cmdFileDropNewWindow.Top = halfHeight - (cmdFileDropNewWindow.Height \ 2)

        ElseIf Window = 4 Then
            cmdFileDropCurrentWindow.Width = halfWidth - Margin * 2
            cmdFileDropCurrentWindow.Height = halfHeight - Margin * 2
            cmdFileDropCurrentWindow.Left = Margin
            cmdFileDropCurrentWindow.Top = Margin

            cmdFileDropNewWindow.Width = halfWidth - Margin * 2
            cmdFileDropNewWindow.Height = halfHeight - Margin * 2
            cmdFileDropNewWindow.Left = cmdFileDropCurrentWindow.Left + cmdFileDropCurrentWindow.Width + Margin * 2
            cmdFileDropNewWindow.Top = Margin

            cmdFileDropSelection.Width = halfWidth - Margin * 2
            cmdFileDropSelection.Height = halfHeight - Margin * 2
            cmdFileDropSelection.Left = Margin
            cmdFileDropSelection.Top = cmdFileDropCurrentWindow.Top + cmdFileDropCurrentWindow.Height + Margin * 2

            cmdFileDropNewLayer.Width = halfWidth - Margin * 2
            cmdFileDropNewLayer.Height = halfHeight - Margin * 2
            cmdFileDropNewLayer.Left = cmdFileDropCurrentWindow.Left + cmdFileDropCurrentWindow.Width + Margin * 2
            cmdFileDropNewLayer.Top = cmdFileDropCurrentWindow.Top + cmdFileDropCurrentWindow.Height + Margin * 2
        End If

        pnlDragon.Visible = True
    End Sub

    ''' <summary>
    ''' DragOver gives screen coordinates, so every button is tested against its screen rectangle;
    ''' the first button that contains the point wins.
    ''' </summary>
    Private Sub frmPaint_DragOver(sender As Object, e As DragEventArgs) Handles Me.DragOver
        If pnlDragon.Visible Then
            Dim p As New Point(e.X, e.Y)
            If IsScreenPointInControl(cmdFileDropCurrentWindow, p) Then
                CurrentDragDropAction = NPSDragDropAction.OpenInCurrentWindow
            ElseIf IsScreenPointInControl(cmdFileDropNewWindow, p) Then
                CurrentDragDropAction = NPSDragDropAction.OpenInNewWindow
            ElseIf IsScreenPointInControl(cmdFileDropSelection, p) Then
                CurrentDragDropAction = NPSDragDropAction.CreateSelection
            ElseIf IsScreenPointInControl(cmdFileDropNewLayer, p) Then
                CurrentDragDropAction = NPSDragDropAction.CreateLayer
            Else
                CurrentDragDropAction = NPSDragDropAction.None
            End If
            ' The Copy effect is shown only over a button. Anywhere else the cursor shows no-drop,
            ' so releasing there does not go ahead.
            If CurrentDragDropAction = NPSDragDropAction.None Then
                e.Effect = DragDropEffects.None
            Else
                e.Effect = DragDropEffects.Copy
            End If

            ' Each Refresh forces the Paint handler, which highlights whichever button matches the
            ' new CurrentDragDropAction.
            cmdFileDropCurrentWindow.Refresh()
            cmdFileDropNewWindow.Refresh()
            cmdFileDropSelection.Refresh()
            cmdFileDropNewLayer.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' The button is always drawn unhighlighted first. It is drawn again as checked only when it
    ''' matches the current action; the checked pass clears the background itself.
    ''' </summary>
    Private Sub cmdFileDrop_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles cmdFileDropCurrentWindow.Paint, cmdFileDropNewWindow.Paint, cmdFileDropNewLayer.Paint, cmdFileDropSelection.Paint
        PaintDragDropTargetButton(DirectCast(sender, Button), e, False)
        If sender Is cmdFileDropCurrentWindow AndAlso CurrentDragDropAction = NPSDragDropAction.OpenInCurrentWindow Then
            PaintDragDropTargetButton(DirectCast(sender, Button), e, True)
        ElseIf sender Is cmdFileDropNewWindow AndAlso CurrentDragDropAction = NPSDragDropAction.OpenInNewWindow Then
            PaintDragDropTargetButton(DirectCast(sender, Button), e, True)
        ElseIf sender Is cmdFileDropSelection AndAlso CurrentDragDropAction = NPSDragDropAction.CreateSelection Then
            PaintDragDropTargetButton(DirectCast(sender, Button), e, True)
        ElseIf sender Is cmdFileDropNewLayer AndAlso CurrentDragDropAction = NPSDragDropAction.CreateLayer Then
            PaintDragDropTargetButton(DirectCast(sender, Button), e, True)
        End If
    End Sub

    ''' <summary>
    ''' Custom drawing for a drop target. A checked button gets the skin's accent colours and a thin
    ''' border; an unchecked one uses the canvas colour with a thick dashed border inset by its own
    ''' width.
    ''' </summary>
    Private Sub PaintDragDropTargetButton(ctl As Button, e As System.Windows.Forms.PaintEventArgs, Checked As Boolean)
        'Paint button text into graphics context but with a different font size
        Dim CanvasColor As Color = PaintAreaPanel.BackColor
        ' Text colour is derived from the canvas background so that it can be read against it.
        Dim TextColor As Color = GetReadableTextColor(CanvasColor, 128)
        If Checked Then
            e.Graphics.Clear(SkinColorTable.ModernAccentBackground)
            TextColor = SkinColorTable.ModernAccentForeground
        Else
            e.Graphics.Clear(CanvasColor)
        End If


        Dim FontSize As Single = 24
        Dim ptWidth As Single
        Dim tmpFont As Font
        Dim tmpSize As SizeF
        Dim tmpPen As Pen
        ptWidth = e.Graphics.MeasureString(ctl.Text, New Font(ctl.Font.FontFamily, FontSize)).Width
        ' Shrinks the font in proportion when the text at 24 points is wider than the button; text
        ' measuring 600 in a 300-wide button gives 24 * 300 / 600 = 12 points.
        If ptWidth > ctl.Width Then
            FontSize = FontSize * ctl.Width / ptWidth
        End If
        tmpFont = New Font(ctl.Font.FontFamily, FontSize)
        tmpSize = e.Graphics.MeasureString(ctl.Text, tmpFont)

        ' Centres the text using its measured size at the final font.
        e.Graphics.DrawString(ctl.Text, tmpFont, New SolidBrush(TextColor), New PointF((ctl.Width - tmpSize.Width) / 2, (ctl.Height - tmpSize.Height) / 2))

        If Checked Then
            tmpPen = New Pen(SkinColorTable.ButtonPressedBorder)
            e.Graphics.DrawRectangle(tmpPen, New Rectangle(0, 0, ctl.Width - 1, ctl.Height - 1))
        Else

            ' At scale factor 1 the pen is 4 wide. The rectangle starts at (4,4) and is width - 9
            ' wide, keeping the thick dashed line inside the button.
            Dim BorderSize As Integer = 4 * FormScaleFactor.Width
            tmpPen = New Pen(TextColor, BorderSize)
            tmpPen.DashStyle = Drawing2D.DashStyle.Dash

            e.Graphics.DrawRectangle(tmpPen, New Rectangle(BorderSize, BorderSize, ctl.Width - BorderSize * 2 - 1, ctl.Height - BorderSize * 2 - 1))
        End If
    End Sub

    ''' <summary>
    ''' Converts the control's client area to screen coordinates, so that it can be compared with
    ''' drag event positions.
    ''' </summary>
    Private Function IsScreenPointInControl(ByVal ctl As Control, ByVal p As Point) As Boolean
        Return ctl.RectangleToScreen(ctl.ClientRectangle).Contains(p)
    End Function

    ''' <summary>
    ''' Uses the action recorded by the last DragOver. The overlay is hidden and the action reset
    ''' afterwards so the next drag starts clean.
    ''' </summary>
    Private Sub frmPaint_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        Dim FileList() As String
        FileList = e.Data.GetData(DataFormats.FileDrop)
        HandleDragDropFile(FileList, CurrentDragDropAction)
        pnlDragon.Visible = False
        CurrentDragDropAction = NPSDragDropAction.None
    End Sub

    Private Sub WelcomeScreen_FileDropAction(sender As Object, e As FileDropActionEventArgs) Handles WelcomeScreen.FileDropAction
        HandleDragDropFile(e.Files, e.Action)
    End Sub

    ''' <summary>
    ''' The first file follows the chosen action. Every later file opens in a new program instance,
    ''' except with CreateLayer, where image files are added as further layers. Any Exit Sub or
    ''' exception stops the loop, so files after that point are not processed.
    ''' </summary>
    Private Sub HandleDragDropFile(FileNames As String(), DragDropAction As NPSDragDropAction)
        Try
            Dim First As Boolean = True
            For Each f As String In FileNames
                DebMsg("Drag and drop file " & f, NPSDebugMessageType.PlainText)
                If First Then
                    DebMsg("Opening first file...", NPSDebugMessageType.PlainText)
                    Dim CanBeSelectionOrLayer As Boolean = False
                    ' Despite the name, this flag marks the document and brush types that cannot
                    ' become a selection or layer; it triggers the refusal prompts below.
                    If f.ToLower.EndsWith(".npsd") Or f.ToLower.EndsWith(".npst") Or f.ToLower.EndsWith(".bru") Then
                        CanBeSelectionOrLayer = True
                    End If
                    Select Case DragDropAction
                        Case NPSDragDropAction.OpenInCurrentWindow
                            DebMsg("Opening file in current window...", NPSDebugMessageType.PlainText)
                            ' Yes saves first; if the document is still modified afterwards, the
                            ' save did not complete and the open is abandoned. Cancel abandons it
                            ' outright, and No opens without saving.
                            Select Case PromptSave(Canvas.IsImageModified, GetDocumentName, Me)
                                Case DialogResult.Yes
                                    UiFileSaveAs() 'keep going!
                                    If Canvas.IsImageModified Then Exit Sub
                                Case DialogResult.Cancel
                                    Exit Sub
                            End Select
                            OpenDocument(f, False, False, False)
                        Case NPSDragDropAction.OpenInNewWindow
                            'open the image in a new instance of NPS.
                            DebMsg("Opening a new instance of NPS to load the file...", NPSDebugMessageType.PlainText)
                            ' The path is wrapped in quotes so that a path containing spaces
                            ' arrives as one argument.
                            RunNewNPSInstance($"""{f}""")
                        Case NPSDragDropAction.CreateSelection
                            DebMsg("Creating selection...", NPSDebugMessageType.PlainText)
                            If CanBeSelectionOrLayer Then
                                WelcomeScreenDragCancel()
                                If MsgBoxEx("", "This file type cannot be opened as a selection", "Would you like to open it in a new window instead?", "Drag Drop File",
                            Enums.NPSDialogButtonFlags.Yes Or Enums.NPSDialogButtonFlags.No, Enums.NPSDialogButtonFlags.Cancel, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "Open in &New Window", "", "", "", "", "", "", "", Me) = DialogResult.Yes Then
                                    RunNewNPSInstance($"""{f}""")
                                End If
                                Exit Sub
                            End If
                            ' The file is loaded as a bitmap and replaces the current selection,
                            ' which is then set to blend compositing.
                            Dim b As Bitmap = LoadFromFile(f)
                            Canvas.ReplaceSelection(b)
                            SetSelectionCompositingMode(NPSCompositingMode.Blend)
                        Case NPSDragDropAction.CreateLayer
                            If CanBeSelectionOrLayer Then
                                WelcomeScreenDragCancel()
                                If MsgBoxEx("", "This file type cannot be added into an existing document as a new layer", "Would you like to open it in a new window instead?", "Drag Drop File",
                            Enums.NPSDialogButtonFlags.Yes Or Enums.NPSDialogButtonFlags.No, Enums.NPSDialogButtonFlags.Cancel, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "Open in &New Window", "", "", "", "", "", "", "", Me) = DialogResult.Yes Then
                                    RunNewNPSInstance($"""{f}""")
                                End If
                                Exit Sub
                            End If
                            Dim b As Bitmap = LoadFromFile(f)
                            ' The new layer is named after the file name without its folder.
                            Canvas.AddLayer(b, IO.Path.GetFileName(f), False, False)
                    End Select
                Else
                    If DragDropAction = NPSDragDropAction.CreateLayer Then
                        ' Later files in a CreateLayer drop are added as layers unless they are
                        ' document or brush files, which go to a new instance instead.
                        If f.ToLower.EndsWith("npsd") = False AndAlso f.ToLower.EndsWith("bru") = False Then
                            Canvas.AddLayer(LoadFromFile(f), IO.Path.GetFileName(f), False, False)
                        Else
                            'open the image in a new instance of NPS.
                            DebMsg("Opening a new instance of NPS to load the file...", NPSDebugMessageType.PlainText)
                            RunNewNPSInstance($"""{f}""")
                        End If
                    Else
                        'open the image in a new instance of NPS.
                        DebMsg("Opening a new instance of NPS to load the file...", NPSDebugMessageType.PlainText)
                        RunNewNPSInstance($"""{f}""")
                    End If
                End If
                First = False
            Next
        Catch ex As Exception
            ' One error report covers the whole batch.
            ShowError("HandleDragDropFile", ex, "", "", False, False)
        End Try
    End Sub

    Private Sub TmrAutosave_Tick(sender As Object, e As EventArgs) Handles tmrAutosave.Tick
        ' Saves only when there is an open document with unsaved recovery changes and no active
        ' selection or text edit, so a half-finished floating edit is not captured.
        If Canvas.IsDocumentOpen AndAlso Canvas.IsAutoRecoverySaved = False AndAlso Canvas.IsSelectionActive = False AndAlso Canvas.IsTextActive = False Then
            CommitAutosave()
        End If
    End Sub

    Private Sub CommitAutosave()
        Try
            UpdateStatus("Saving auto-recovery data...", NPSStatusPanel.Main)
            ' The recovery folder is the temp directory plus InstanceID and ".rec", so each
            ' instance keeps its own data. The "General.UndoStorageFormat" setting picks raw
            ' bitmap data when it is "raw" and PNG otherwise.
            Canvas.CurrentDocument.SaveNPSDFolder(NPSDir("Temp", False, False) & InstanceID & ".rec\", If(NPSSettings.ReadSettingString("General.UndoStorageFormat", "raw", "") = "raw", NPSImageFormat.BitmapRaw, NPSImageFormat.PNG), True)
            ' Later timer ticks do nothing while this flag stays True. On failure it stays False,
            ' so the next tick tries again.
            Canvas.IsAutoRecoverySaved = True
            UpdateStatus("Ready", NPSStatusPanel.Main)
        Catch ex As Exception
            UpdateStatus("An error occurred while saving auto-recovery data: " & ex.Message, NPSStatusPanel.Main)
        End Try
    End Sub

    ''' <summary>
    ''' The welcome screen does not accept drops itself; drops on it arrive through the
    ''' BrowserDragEnter and FileDropAction events instead.
    ''' </summary>
    Private Sub LoadWelcomeScreen()
        WelcomeScreen.AllowDrop = False
        WelcomeScreen.DocumentTemplateMenus = GetDocumentTemplateMenus(False)
        PaintAreaPanel.Controls.Add(WelcomeScreen)

    End Sub

    Public Sub ReloadTemplates()
        WelcomeScreen.DocumentTemplateMenus = GetDocumentTemplateMenus(False)
    End Sub

    Private Sub WelcomeScreen_UiAction(sender As Object, e As SingleValueChangedEventArgs(Of String)) Handles WelcomeScreen.UiAction
        ' Turns "%22" back into double quotes before the action string is executed.
        ExecAction(e.Value.Replace("%22", """"), "")
    End Sub

    ''' <summary>
    ''' Returns a captured bitmap, or Nothing on any failure. For a live capture the form is made
    ''' fully transparent so it does not appear in the capture; the Finally block restores it even
    ''' when GetSnip throws.
    ''' </summary>
    Private Function NewScreenClippingImage(Optional FromClipboard As Boolean = False) As Bitmap
        If FromClipboard = False Then
            Me.Opacity = 0
        End If
        Try
            Dim s As Bitmap = GetSnip(FromClipboard)
            ' With the Snipper AutoCopy setting on, the capture is also placed on the clipboard; a
            ' failure there is ignored and the capture is still returned.
            If NPSSettings.ReadSettingBool("Snipper", "AutoCopy", False) = True Then
                Try
                    NPSClipboard.SetImage(s)
                Catch ex As Exception

                End Try
            End If
            Return s
        Catch ex As Exception
            Return Nothing
        Finally
            If FromClipboard = False Then
                Me.Opacity = 1
            End If
        End Try
    End Function

    ''' <summary>
    ''' Turns a clipping into a new untitled document, using the same save prompt rules as opening a
    ''' dropped file in the current window.
    ''' </summary>
    Private Sub NewScreenClipping(Optional FromClipboard As Boolean = False)
        Dim s As Bitmap = NewScreenClippingImage(FromClipboard)
        If s IsNot Nothing Then
            If s IsNot Nothing Then
                Select Case PromptSave(Canvas.IsImageModified, GetDocumentName, Me)
                    Case DialogResult.Yes
                        mnuFileSaveAs_Click(Me, Nothing) 'keep going!
                        If Canvas.IsImageModified Then Exit Sub
                    Case DialogResult.Cancel
                        Exit Sub
                End Select
                Dim OpenImage As Bitmap = s
                Dim NewInfo As New NPSImageInfo
                ' The new document wraps the clipped bitmap. Clearing strFileName and marking it
                ' dirty makes it an unsaved, untitled image, so closing it prompts for a save.
                Dim OpenDoc As New NPSDocument(OpenImage, NewInfo, False)
                Canvas.OpenDocument(OpenDoc)
                NewDocumentCount = GetNewImageCount()
                strFileName = ""
                Canvas.MarkDirty()
                NewInfo.Format = ImageFormatFromString(NPSSettings.ReadSettingString("Image", "Format", "PNG"))
                ' Records the new document name in the instance monitor file and writes it out
                ' straight away.
                InstanceMonitor.WriteString("Instance", "DocumentName", GetDocumentName)
                InstanceMonitor.Save(NPSConfigFileFormat.Default, 0)
                UpdateFormTitle()
                NewDocumentUIUpdate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The clipboard image is handed to frmMonitorSelect for cropping. If the dialog returns no
    ''' ClippedImage, nothing changes.
    ''' </summary>
    Private Sub PasteFromMonitor()
        Dim s As Bitmap = NPSClipboard.GetImage(False, True)
        Dim f As New frmMonitorSelect
        f.SourceImage = s
        f.ShowDialog(Me)
        s = f.ClippedImage
        If s IsNot Nothing Then
            If s IsNot Nothing Then
                Select Case PromptSave(Canvas.IsImageModified, GetDocumentName, Me)
                    Case DialogResult.Yes
                        mnuFileSaveAs_Click(Me, Nothing) 'keep going!
                        If Canvas.IsImageModified Then Exit Sub
                    Case DialogResult.Cancel
                        Exit Sub
                End Select
                Dim OpenImage As Bitmap = s
                Dim NewInfo As New NPSImageInfo
                Dim OpenDoc As New NPSDocument(OpenImage, NewInfo, False)
                Canvas.OpenDocument(OpenDoc)
                NewDocumentCount = GetNewImageCount()
                strFileName = ""
                Canvas.MarkDirty()
                NewInfo.Format = ImageFormatFromString(NPSSettings.ReadSettingString("Image", "Format", "PNG"))
                InstanceMonitor.WriteString("Instance", "DocumentName", GetDocumentName)
                InstanceMonitor.Save(NPSConfigFileFormat.Default, 0)
                UpdateFormTitle()
                NewDocumentUIUpdate()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Docked, brought to the front and made visible after its content is opened, so it covers the
    ''' paint area.
    ''' </summary>
    Private Sub OpenWelcomePane()
        WelcomeScreen.Dock = DockStyle.Fill
        WelcomeScreen.BringToFront()
        WelcomeScreen.OpenWelcomePane()
        WelcomeScreen.Visible = True
    End Sub

    Private Sub CloseWelcomePane()
        ' When animation is enabled, the close animation gets 200 ms to play before the control is
        ' hidden.
        If NPSSettings.ReadSettingBool("Interface", "Animation", True) Then
            WelcomeScreen.CloseAnimation()
            Wait(200, True)
        End If
        WelcomeScreen.Visible = False
    End Sub

    ''' <summary>
    ''' Adds one recent file entry to both the File menu and the welcome screen's Open drop-down.
    ''' Both entries keep the full path in Tag and share one click handler.
    ''' </summary>
    Private Sub AddMRUMenuItem(Path As String, i As Integer)
        Dim mi As New ToolStripMenuItem
        mi.Name = "mnuMRUItem" & i
        ' The number becomes the entry's access key, and the shortened path display is capped at
        ' 500.
        mi.Text = "&" & i & " - " & Ellipsis(SquishPath(Path), 500, True)
        mi.Tag = Path
        mi.ToolTipText = Path
        mi.Visible = True
        mi.ForeColor = SkinColorTable.MenuText
        ' Inserted i positions after mnuFileMRUSeparator, so entries 1, 2, 3 follow the separator
        ' in order.
        mnuFile.DropDownItems.Insert(mnuFile.DropDownItems.IndexOf(mnuFileMRUSeparator) + i, mi)
        AddHandler mi.Click, AddressOf MRUItemClickHandler

        Dim wmi As New ToolStripMenuItem
        wmi.Name = "mnuWelcomeMRUItem" & i
        wmi.Text = mi.Text
        wmi.Tag = mi.Tag
        wmi.Visible = True
        WelcomeScreen.cmdWelcomeOpen.DropDownItems.Add(wmi)
        AddHandler wmi.Click, AddressOf MRUItemClickHandler

    End Sub

    ''' <summary>
    ''' Rebuilds both recent file lists from the MRUList settings slots 1 to MRUCount, with 8 slots
    ''' by default.
    ''' </summary>
    Private Sub LoadMRUItems()

        Dim MRUCount As Integer = NPSSettings.ReadSettingInt("General", "MRUCount", 8)

        RemoveMRUMenuItems()
        Dim CurrentMRUEntry As Integer
        Dim Path As String
        For i As Integer = 1 To MRUCount
            Path = NPSSettings.ReadSettingString("MRUList", i.ToString, "")
            ' Empty slots are skipped and the numbering is compacted: if only slots 1 and 3 hold
            ' paths, the entries are numbered 1 and 2.
            If Path <> "" Then
                CurrentMRUEntry += 1
                AddMRUMenuItem(Path, CurrentMRUEntry)
            End If
        Next
        ' With no entries, the second separator is hidden and the welcome drop-down shows an
        ' "(Empty)" placeholder instead.
        If CurrentMRUEntry = 0 Then
            mnuFileMRUSeparator2.Visible = False
            WelcomeScreen.cmdWelcomeOpen.DropDownItems.Add(GetPlaceholderMenuItem("(Empty)", False))

        Else
            mnuFileMRUSeparator2.Visible = True
        End If

        WelcomeScreen.LoadMRU()

    End Sub

End Class
