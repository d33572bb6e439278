' Keeps the recent-files list in numbered settings slots under "MRUList", builds the "new from
' template" menu, and passes tool-panel and Format-menu choices on to Canvas. Recent-file entries
' are read into a list, reordered or pruned, and written back to every slot, and only then are the
' menus rebuilt from the settings. Template menu items each carry a DocumentTemplate in Tag, and
' clicking one sends it to LaunchTemplate, which chooses what to do from the template's Source.
' The fill-style menu tags each item with an Integer, a HatchStyle or a String, and SetFillStyle
' uses those tags to keep the check marks in step with Canvas.PaintHatchStyle.
#Region "Imports"
Imports System.IO
Imports Zentavia.SharedFramework
#End Region

Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form

#Region "Private methods"
    ''' <summary>
    ''' Puts Filename at the front of the recent list. Non-empty slots 1 to MRUCount (default 8) are
    ''' read in order and every slot is then rewritten, so gaps close up and unused slots are
    ''' blanked. Example: with MRUCount 3 and slots A, B, C, adding D gives D, A, B, while adding B
    ''' gives B, A, C.
    ''' </summary>
    Private Sub AddMRUItem(ByVal Filename As String)
        Dim MRUSize As Integer = NPSSettings.ReadSettingInt("General", "MRUCount", 8)
        Dim MRUList As New ArrayList
        Dim sData As String
        For index As Integer = 1 To MRUSize
            sData = NPSSettings.ReadSettingString("MRUList", index.ToString, "")
            If sData <> "" Then
                MRUList.Add(sData)
            End If
        Next
        On Error Resume Next
        ' ArrayList.Contains compares strings with String.Equals, which is case-sensitive, so the
        ' same path typed in a different case is stored as a separate entry.
        If MRUList.Contains(Filename) Then
            MRUList.Remove(Filename)
            MRUList.Insert(0, Filename)
        Else
            ' If the list is full, remove the last (oldest) item
            If MRUList.Count >= MRUSize Then MRUList.RemoveAt(MRUList.Count - 1)
            ' Insert the new item in the first slot
            MRUList.Insert(0, Filename)
        End If
        ' Every slot up to MRUSize is written, including blank ones, so entries pushed off the end
        ' or moved forward do not stay behind in their old slots.
        For index As Integer = 1 To MRUSize
            If index <= MRUList.Count Then
                NPSSettings.WriteSetting("MRUList", index.ToString, MRUList(index - 1))
            Else
                NPSSettings.WriteSetting("MRUList", index.ToString, "")
            End If
        Next
        ' This must come after the writes, because the menus are rebuilt from the saved slots and
        ' not from MRUList.
        LoadMRUItems()
    End Sub
    ''' <summary>
    ''' Uses the same read-and-rewrite cycle as AddMRUItem but only removes the entry. Example:
    ''' slots A, B, C with B removed become A, C, "". It does not refresh the menus, so callers run
    ''' LoadMRUItems afterwards, as OpenDocumentMRU does.
    ''' </summary>
    Private Sub RemoveMRUItem(ByVal Filename As String)
        Dim MRUSize As Integer = NPSSettings.ReadSettingInt("General", "MRUCount", 8)
        Dim MRUList As New ArrayList
        Dim sData As String
        For index As Integer = 1 To MRUSize
            sData = NPSSettings.ReadSettingString("MRUList", index.ToString, "")
            If sData <> "" Then
                MRUList.Add(sData)
            End If
        Next
        If MRUList.Contains(Filename) Then MRUList.Remove(Filename)
        For index As Integer = 1 To MRUSize
            If index <= MRUList.Count Then
                NPSSettings.WriteSetting("MRUList", index.ToString, MRUList(index - 1))
            Else
                NPSSettings.WriteSetting("MRUList", index.ToString, "")
            End If
        Next
    End Sub
    ''' <summary>
    ''' Items are gathered first and disposed in a second loop, because disposing a ToolStripItem
    ''' takes it out of DropDownItems, and doing that during the first For Each would change the
    ''' collection being enumerated.
    ''' </summary>
    Private Sub RemoveMRUMenuItems()
        Dim mnuItem As ToolStripItem
        Dim alsMRUDocumentItems As New ArrayList
        For Each mnuItem In mnuFile.DropDownItems
            ' Only items whose Name starts with "mnuMRUItem" are removed, so recent-file items
            ' created elsewhere must keep that prefix to be cleared here.
            If Strings.Left(mnuItem.Name, 10) = "mnuMRUItem" Then alsMRUDocumentItems.Add(mnuItem)
        Next
        For Each mnuItem In alsMRUDocumentItems
            mnuItem.Dispose()
        Next
        ' The welcome screen's Open dropdown holds only recent items, so it is cleared entirely
        ' instead of being filtered by name.
        WelcomeScreen.cmdWelcomeOpen.DropDownItems.Clear()
        mnuFileMRUSeparator2.Visible = False
    End Sub
    ''' <summary>
    ''' The menu item's Tag holds the full path as a String.
    ''' </summary>
    Private Sub MRUItemClickHandler(ByVal sender As Object, e As EventArgs)
        OpenDocumentMRU(CType(CType(sender, ToolStripMenuItem).Tag, String))
    End Sub
    ''' <summary>
    ''' Gives the user a chance to save unsaved changes, then tries to open FileName. If the open
    ''' fails, it offers to remove the entry from the recent list.
    ''' </summary>
    Private Sub OpenDocumentMRU(ByVal FileName As String)
        Dim blnSuccess As Boolean = False
        ' Yes saves through Save As and opens the file only if the image was saved. No opens it
        ' without saving, and Cancel stops.
        Select Case PromptSave(Canvas.IsImageModified, GetDocumentName(), Me)
            Case DialogResult.Yes
                UiFileSaveAs()
                ' When the Save As is abandoned the image is still modified, so the open is
                ' cancelled rather than discarding the changes.
                If Canvas.IsImageModified Then Exit Sub
            Case DialogResult.No
            Case DialogResult.Cancel
                Exit Sub
        End Select
        ' Any exception from OpenDocument counts as a failure and leads to the removal prompt
        ' instead of propagating.
        Try
            OpenDocument(FileName, False, False, False)
            blnSuccess = True
        Catch ex As Exception
            blnSuccess = False
        End Try
        If blnSuccess = False Then
            ' Only a Yes answer removes the entry. LoadMRUItems follows because RemoveMRUItem
            ' updates only the settings.
            If MsgBoxEx("MRUInvalid", "The recent item cannot be opened.", "Cannot load the specified file or URI: " & vbCrLf & FileName & vbCrLf & vbCrLf & "Would you like to remove this item from the recent files list?", "Open Recent", Enums.NPSDialogButtonFlags.Yes Or Enums.NPSDialogButtonFlags.No, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Exclamation, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me) = DialogResult.Yes Then
                RemoveMRUItem(FileName)
                LoadMRUItems()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when a file exists at that path; a directory path gives False.
    ''' </summary>
    Private Function MRUExists(ByVal FileName As String) As Boolean
        If My.Computer.FileSystem.FileExists(FileName) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Builds a fresh item list on each call. The order is: default size, Custom..., the clipboard
    ''' entry, seven screen sizes, two paper sizes, and then the user's template files, with
    ''' separators between the groups. Every clickable item carries its DocumentTemplate in Tag.
    ''' IncludeDeleted brings back built-ins and files that the user has deleted.
    ''' </summary>
    Public Function GetDocumentTemplateMenus(Optional IncludeDeleted As Boolean = False) As List(Of ToolStripItem)
        GetDocumentTemplateMenus = New List(Of ToolStripItem)
        UpdateSplashProgressLarge("Loading templates...", False)
        GetDocumentTemplateMenus.Add(GetDocumentTemplateMenuItem(GetDefaultDocumentTemplate, True))
        ' A Source of "prompt" makes LaunchTemplate open the size dialog instead of creating a
        ' document directly.
        GetDocumentTemplateMenus.Add(GetDocumentTemplateMenuItem(New DocumentTemplate("Custom...", "prompt"), True))
        GetDocumentTemplateMenus.Add(New ToolStripSeparator())
        ' The clipboard slot gets the same Name in all three branches, so it can be found by name
        ' whatever state the clipboard is in.
        If NPSClipboard.ContainsImage Then
            Try
                ' The size is taken from the clipboard image when the menu is built. If reading it
                ' throws, for example when the image comes back as Nothing and .Size fails, a
                ' disabled error item takes its place.
                Dim mnuClipboard As ToolStripMenuItem = GetDocumentTemplateMenuItem(New DocumentTemplate("Clipboard", CType(NPSClipboard.GetImage, Image).Size, "", True), True)
                mnuClipboard.Name = "mnuDocTemplateClipboard"
                GetDocumentTemplateMenus.Add(mnuClipboard)
            Catch ex As Exception
                Dim mnuClipboardEmpty As New ToolStripMenuItem("Clipboard (error retrieving data)")
                mnuClipboardEmpty.Name = "mnuDocTemplateClipboard"
                mnuClipboardEmpty.Enabled = False
                GetDocumentTemplateMenus.Add(mnuClipboardEmpty)
            End Try
        Else
            Dim mnuClipboardEmpty As New ToolStripMenuItem("Clipboard (empty)")
            mnuClipboardEmpty.Name = "mnuDocTemplateClipboard"
            mnuClipboardEmpty.Enabled = False
            GetDocumentTemplateMenus.Add(mnuClipboardEmpty)
        End If
        GetDocumentTemplateMenus.Add(New ToolStripSeparator())
        AddBuiltInTemplateMenuItem(GetDocumentTemplateMenus, New DocumentTemplate("VGA", New Size(640, 480), "White", True), IncludeDeleted)
        AddBuiltInTemplateMenuItem(GetDocumentTemplateMenus, New DocumentTemplate("SVGA", New Size(800, 600), "White", True), IncludeDeleted)
        AddBuiltInTemplateMenuItem(GetDocumentTemplateMenus, New DocumentTemplate("XGA", New Size(1024, 768), "White", True), IncludeDeleted)
        AddBuiltInTemplateMenuItem(GetDocumentTemplateMenus, New DocumentTemplate("720p", New Size(1280, 720), "White", True), IncludeDeleted)
        AddBuiltInTemplateMenuItem(GetDocumentTemplateMenus, New DocumentTemplate("1080p", New Size(1920, 1080), "White", True), IncludeDeleted)
        AddBuiltInTemplateMenuItem(GetDocumentTemplateMenus, New DocumentTemplate("UHD (4K)", New Size(3840, 2160), "White", True), IncludeDeleted)
        AddBuiltInTemplateMenuItem(GetDocumentTemplateMenus, New DocumentTemplate("UHD (8K)", New Size(7680, 4320), "White", True), IncludeDeleted)
        GetDocumentTemplateMenus.Add(New ToolStripSeparator())
        ' 816x1056 is 8.5x11 inches at 96 pixels per inch. A4's 794x1123 is 210x297 mm at the same
        ' density, rounded (210 / 25.4 * 96 = 793.7).
        AddBuiltInTemplateMenuItem(GetDocumentTemplateMenus, New DocumentTemplate("Letter, 8.5x11""", New Size(816, 1056), "White", True), IncludeDeleted)
        AddBuiltInTemplateMenuItem(GetDocumentTemplateMenus, New DocumentTemplate("A4, 210x297mm", New Size(794, 1123), "White", True), IncludeDeleted)
        Dim separatorAdded As Boolean = False
        Dim templates As List(Of FileInfo) = GetFiles("Templates", IncludeDeleted)
        For Each finf As FileInfo In templates
            UpdateSplashProgressSmall(finf.Name)
            ' The separator is added only before the first file, so no trailing separator appears
            ' when there are no template files.
            If separatorAdded = False Then GetDocumentTemplateMenus.Add(New ToolStripSeparator())
            separatorAdded = True
            ' Files with .npst or .ini extensions become menu items. Files with any other
            ' extension still update the splash text and can trigger the separator, but add no
            ' item.
            If finf.Extension.ToLower = ".npst" Then
                Dim dt As New DocumentTemplate(Path.GetFileNameWithoutExtension(finf.Name), finf.Name)
                GetDocumentTemplateMenus.Add(GetDocumentTemplateMenuItem(dt, True))
            ElseIf finf.Extension.ToLower = ".ini" Then
                ' The .ini file is parsed now so the label shows its settings. A deleted user copy
                ' is instead loaded from the path GetUserFilePath returns when its fourth argument
                ' is True.
                Dim dt As DocumentTemplate = LoadBasicTemplateFromFile(GetUserFilePath("Templates", finf.Name, True, False, False))
                If IncludeDeleted AndAlso UserFileDeleted("Templates", finf.Name) Then
                    dt = LoadBasicTemplateFromFile(GetUserFilePath("Templates", finf.Name, True, True, False))
                End If
                ' Source is set to the file name so that LaunchTemplate reloads the .ini when the
                ' item is clicked.
                dt.Source = finf.Name
                GetDocumentTemplateMenus.Add(GetDocumentTemplateMenuItem(dt, True))
            End If
        Next
        UpdateSplashProgressLarge("Launching", False)
    End Function
    ''' <summary>
    ''' A built-in is hidden when the user has deleted an .ini file named after the template. That
    ''' name is built by passing dt.Name through CreateValidFilename with "_" and adding ".ini".
    ''' </summary>
    Private Sub AddBuiltInTemplateMenuItem(mnus As List(Of ToolStripItem), dt As DocumentTemplate, Optional IncludeDeleted As Boolean = False)
        If IncludeDeleted OrElse Not UserFileDeleted("Templates", CreateValidFilename(dt.Name, "_"c) & ".ini") Then
            mnus.Add(GetDocumentTemplateMenuItem(dt, True))
        End If
    End Sub
    ''' <summary>
    ''' Text comes from dt.ToString, and Tag keeps the template itself for
    ''' NewDocumentTemplateClickHandler.
    ''' </summary>
    Private Function GetDocumentTemplateMenuItem(dt As DocumentTemplate, Optional Enabled As Boolean = True) As ToolStripMenuItem
        GetDocumentTemplateMenuItem = New ToolStripMenuItem()
        GetDocumentTemplateMenuItem.Text = dt.ToString
        GetDocumentTemplateMenuItem.Tag = dt
        AddHandler GetDocumentTemplateMenuItem.Click, AddressOf NewDocumentTemplateClickHandler
    End Function
    ''' <summary>
    ''' With a document open, the default size matches the rendered image. Otherwise it comes from
    ''' the Image.Width and Image.Height settings, falling back to 1280x720.
    ''' </summary>
    Private Function GetDefaultDocumentTemplate() As DocumentTemplate
        Dim sz As Size
        If Canvas.IsDocumentOpen Then
            sz = CType(Canvas.GetRenderedDocument, Image).Size
        Else
            sz = New Size(NPSSettings.ReadSetting(Of Integer)("Image.Width", 1280), NPSSettings.ReadSetting(Of Integer)("Image.Height", 720))
        End If
        Return New DocumentTemplate("Default Size", sz, "White", True)
    End Function
    Private Sub NewDocumentTemplateClickHandler(sender As Object, e As EventArgs)
        LaunchTemplate(CType(CType(sender, ToolStripMenuItem).Tag, DocumentTemplate))
    End Sub
    ''' <summary>
    ''' Chooses an action from dt.Source, compared in lower case. An empty Source (default,
    ''' clipboard and built-in sizes) goes straight to NewDocument. "prompt" opens the size dialog
    ''' seeded with the default size. An .ini Source is reloaded from disk at click time, so edits
    ''' made after the menu was built are used. Any other Source is opened as a document file.
    ''' </summary>
    Private Sub LaunchTemplate(dt As DocumentTemplate)
        If dt.Source <> "" Then
            If dt.Source.ToLower = "prompt" Then
                Dim promptScreen As New frmBasicTemplate()
                promptScreen.Template = GetDefaultDocumentTemplate()
                If promptScreen.ShowDialog(Me) = DialogResult.OK Then
                    NewDocument(promptScreen.Template)
                End If
                ' The dialog is disposed whether the user confirmed or cancelled.
                promptScreen.Dispose()
                Exit Sub
            ElseIf dt.Source.ToLower.EndsWith(".ini") Then
                dt = LoadBasicTemplateFromFile(GetUserFilePath("Templates", dt.Source, True, False, False))
                NewDocument(dt)
                Exit Sub
            Else
                OpenDocument(GetUserFilePath("Templates", dt.Source, True, False, False), True, False, False)
                Exit Sub
            End If
        End If
        NewDocument(dt)
    End Sub
    ''' <summary>
    ''' The dropdown is rebuilt each time it opens so the clipboard entry and template files are
    ''' current. Skinning runs after the items are added so it covers the new items.
    ''' </summary>
    Private Sub mnuFileNewFromTemplate_DropDownOpening(sender As Object, e As EventArgs) Handles mnuFileNewFromTemplate.DropDownOpening
        mnuFileNewFromTemplate.DropDownItems.Clear()
        mnuFileNewFromTemplate.DropDownItems.AddRange(GetDocumentTemplateMenus(False).ToArray)
        SetDropdownSkin(mnuFileNewFromTemplate)
    End Sub
    Private Sub pnlToolsSelection_SelectionPlaced(sender As Object, e As EventArgs) Handles pnlToolsSelection.SelectionPlaced
        ' Pass false because the panel's Place action only commits the current selection; what the
        ' argument controls is decided inside Canvas.
        Canvas.PlaceSelection(False)
    End Sub
    Private Sub pnlToolsText_TextPlaced(sender As Object, e As EventArgs) Handles pnlToolsText.TextPlaced
        Canvas.PlaceText()
    End Sub
    Private Sub pnlToolsShapeFill_ShapeFillModeChanged(sender As Object, e As SingleValueChangedEventArgs(Of NPSFillStyle)) Handles pnlToolsShapeFill.ShapeFillModeChanged
        Canvas.FillStyle = e.Value
    End Sub
    Public Sub SOCustomBrushClickHandler(sender As Object, e As EventArgs)
        pnlToolsCustomBrush.SOCustomBrushClickHandler(sender, e)
    End Sub
    Private Sub pnlToolsCustomBrush_CustomBrushShapeChanged(sender As Object, e As SingleValueChangedEventArgs(Of NPSCustomBrush)) Handles pnlToolsCustomBrush.CustomBrushShapeChanged
        Canvas.CustomBrushShape = e.Value
    End Sub
    Private Sub pnlToolsTextureBrush_TextureChanged(sender As Object, e As SingleValueChangedEventArgs(Of NPSTextureBrush)) Handles pnlToolsTextureBrush.TextureChanged
        ' The texture is cleared first, so a Nothing value from the panel leaves the canvas with
        ' no texture brush.
        Canvas.TextureBrushTexture = Nothing
        If e.Value IsNot Nothing Then
            Canvas.TextureBrushTexture = e.Value
        End If
    End Sub
    Private Sub pnlToolsWarp_WarpOpacityChanged(sender As Object, e As SingleValueChangedEventArgs(Of Integer)) Handles pnlToolsWarp.WarpOpacityChanged
        Canvas.WarpOpacity = e.Value
    End Sub
    Private Sub pnlToolsWarp_WarpDirectionChanged(sender As Object, e As SingleValueChangedEventArgs(Of Enums.Compass)) Handles pnlToolsWarp.WarpDirectionChanged
        Canvas.WarpDirection = e.Value
    End Sub
    Private Sub pnlToolsSelection_SelectionInverted(sender As Object, e As EventArgs) Handles pnlToolsSelection.SelectionInverted
        ' These requests go through ExecAction by action name instead of calling Canvas directly.
        ExecAction("InvertSelection", "")
    End Sub
    Private Sub pnlToolsText_TextPromptRequested(sender As Object, e As EventArgs) Handles pnlToolsText.TextPromptRequested
        ExecAction("UIPromptText", "")
    End Sub
    Private Sub pnlToolsText_TextFontChangeRequested(sender As Object, e As EventArgs) Handles pnlToolsText.TextFontChangeRequested
        ExecAction("UIFormatFont", "")
    End Sub
    Private Sub pnlToolsText_TextEffectChanged(sender As Object, e As EventArgs) Handles pnlToolsText.TextEffectChanged
        ' Both properties are assigned before UpdateTextTool, so the redraw uses the new effect
        ' and background together.
        Canvas.TextEffect = pnlToolsText.TextEffect
        Canvas.TextBackground = pnlToolsText.TextBackground
        Canvas.UpdateTextTool()
    End Sub
    ''' <summary>
    ''' Each toolbar dropdown has a matching Opening and Closed handler that use the same button and
    ''' menu pair. LoadSharedMenuItems fills the button from the menu when it opens, and
    ''' UnloadSharedMenuItems runs when it closes, so any change to one handler must be made to the
    ''' other too.
    ''' </summary>
    Private Sub tbColorCyclingMode_DropDownClosed(sender As Object, e As EventArgs) Handles tbColorCyclingMode.DropDownClosed
        UnloadSharedMenuItems(tbColorCyclingMode, mnuColorCycling)
    End Sub
    Private Sub tbColorCyclingMode_DropDownOpening(sender As Object, e As EventArgs) Handles tbColorCyclingMode.DropDownOpening
        LoadSharedMenuItems(tbColorCyclingMode, mnuColorCycling, Me, False, True, "")
    End Sub
    Private Sub tbTransparencyMode_DropDownClosed(sender As Object, e As EventArgs) Handles tbTransparencyEditingMode.DropDownClosed
        UnloadSharedMenuItems(tbTransparencyEditingMode, mnuFormatTransparencyEditingMode)
    End Sub
    Private Sub tbTransparencyMode_DropDownOpening(sender As Object, e As EventArgs) Handles tbTransparencyEditingMode.DropDownOpening
        LoadSharedMenuItems(tbTransparencyEditingMode, mnuFormatTransparencyEditingMode, Me, False, True, "")
    End Sub
    Private Sub tbCompositingMode_DropDownClosed(sender As Object, e As EventArgs) Handles tbColorCompositingMode.DropDownClosed
        UnloadSharedMenuItems(tbColorCompositingMode, mnuFormatColorCompositingMode)
    End Sub
    Private Sub tbCompositingMode_DropDownOpening(sender As Object, e As EventArgs) Handles tbColorCompositingMode.DropDownOpening
        LoadSharedMenuItems(tbColorCompositingMode, mnuFormatColorCompositingMode, Me, False, True, "")
    End Sub
    ''' <summary>
    ''' All six check marks are cleared, including Custom, and then the clicked item is checked.
    ''' UpdatePaint and RefreshPaintArea then make the new dash style visible.
    ''' </summary>
    Private Sub mnuBorderStyle_Click(sender As Object, e As EventArgs) Handles mnuBorderStyleSolid.Click, mnuBorderStyleDot.Click, mnuBorderStyleDash.Click, mnuBorderStyleDashDot.Click, mnuBorderStyleDashDotDot.Click
        mnuBorderStyleSolid.Checked = False
        mnuBorderStyleDot.Checked = False
        mnuBorderStyleDash.Checked = False
        mnuBorderStyleDashDot.Checked = False
        mnuBorderStyleDashDotDot.Checked = False
        mnuBorderStyleCustom.Checked = False
        If sender Is mnuBorderStyleSolid Then
            Canvas.PaintDashStyle = Drawing2D.DashStyle.Solid
            mnuBorderStyleSolid.Checked = True
        ElseIf sender Is mnuBorderStyleDot Then
            Canvas.PaintDashStyle = Drawing2D.DashStyle.Dot
            mnuBorderStyleDot.Checked = True
        ElseIf sender Is mnuBorderStyleDash Then
            Canvas.PaintDashStyle = Drawing2D.DashStyle.Dash
            mnuBorderStyleDash.Checked = True
        ElseIf sender Is mnuBorderStyleDashDot Then
            Canvas.PaintDashStyle = Drawing2D.DashStyle.DashDot
            mnuBorderStyleDashDot.Checked = True
        ElseIf sender Is mnuBorderStyleDashDotDot Then
            Canvas.PaintDashStyle = Drawing2D.DashStyle.DashDotDot
            mnuBorderStyleDashDotDot.Checked = True
        End If
        Canvas.UpdatePaint()
        Canvas.RefreshPaintArea()
    End Sub
    Private Sub mnuBorderStyleCustom_Click(sender As Object, e As EventArgs) Handles mnuBorderStyleCustom.Click
        UiBorderStyleCustomPrompt()
    End Sub
    ''' <summary>
    ''' Asks repeatedly until the pattern setter accepts the text or the input is empty, for example
    ''' the default "1 1". An empty answer returns with the style and check marks unchanged. The
    ''' style switches to Custom and its item is checked only after a pattern has been accepted.
    ''' </summary>
    Private Sub UiBorderStyleCustomPrompt()
        Dim strPattern As String
        Do
            strPattern = InputBoxEx("Enter the dash pattern below. The first number represents a dash, the second a space, and so on.", _
                                    "Custom Pattern", "1 1", False, False, False, "", "", Me)
            If strPattern = "" Then Return
            Try
                ' A pattern the setter cannot use throws here, which shows the error and asks
                ' again.
                Canvas.PaintDashCustomPattern = strPattern
                Exit Do
            Catch ex As Exception
                MsgBox("Error: bad pattern. Please trying again.", MsgBoxStyle.Exclamation)
            End Try
        Loop
        Canvas.PaintDashStyle = Drawing2D.DashStyle.Custom
        mnuBorderStyleSolid.Checked = False
        mnuBorderStyleDot.Checked = False
        mnuBorderStyleDash.Checked = False
        mnuBorderStyleDashDot.Checked = False
        mnuBorderStyleDashDotDot.Checked = False
        mnuBorderStyleCustom.Checked = True
    End Sub
    ''' <summary>
    ''' Solid is tagged with the Integer -1 and clicked straight away, so the menu starts with Solid
    ''' checked and Canvas gets -1 as its hatch style. Custom... is tagged with the String "CUSTOM",
    ''' which mnuFillStyle_Click sends to the dialog.
    ''' </summary>
    Private Sub LoadFillStyleMenus()
        mnuFormatFillStyle.DropDownItems.Clear()
        Dim mnuFillStyleItem As New ToolStripMenuItem
        mnuFillStyleItem.Text = "Solid"
        mnuFillStyleItem.Tag = -1
        AddHandler mnuFillStyleItem.Click, AddressOf mnuFillStyle_Click
        mnuFormatFillStyle.DropDownItems.Add(mnuFillStyleItem)
        mnuFillStyle_Click(mnuFillStyleItem, Nothing)
        ' There are 53 types of hatching, but the most useful - and least cluttered - are
        ' shown below.
        AddHatchMenuItem(Drawing2D.HatchStyle.Horizontal)
        AddHatchMenuItem(Drawing2D.HatchStyle.Vertical)
        AddHatchMenuItem(Drawing2D.HatchStyle.LightDownwardDiagonal)
        AddHatchMenuItem(Drawing2D.HatchStyle.LightUpwardDiagonal)
        AddHatchMenuItem(Drawing2D.HatchStyle.Cross)
        AddHatchMenuItem(Drawing2D.HatchStyle.DiagonalCross)
        AddHatchMenuItem(Drawing2D.HatchStyle.Percent50)
        mnuFormatFillStyle.DropDownItems.Add(New ToolStripSeparator())
        mnuFillStyleItem = New ToolStripMenuItem
        mnuFillStyleItem.Text = "Custom..."
        mnuFillStyleItem.Tag = "CUSTOM"
        AddHandler mnuFillStyleItem.Click, AddressOf mnuFillStyle_Click
        mnuFormatFillStyle.DropDownItems.Add(mnuFillStyleItem)
    End Sub
    ''' <summary>
    ''' The item's text is the enum member name unless a Title is given, and Tag holds the
    ''' HatchStyle value that mnuFillStyle_Click casts back.
    ''' </summary>
    Private Sub AddHatchMenuItem(ID As Drawing2D.HatchStyle, Optional Title As String = "")
        Dim mnuFillStyleItem As New ToolStripMenuItem
        If Title = "" Then
            mnuFillStyleItem.Text = [Enum].GetName(GetType(Drawing2D.HatchStyle), ID)
        Else
            mnuFillStyleItem.Text = Title
        End If
        mnuFillStyleItem.Tag = ID
        AddHandler mnuFillStyleItem.Click, AddressOf mnuFillStyle_Click
        mnuFormatFillStyle.DropDownItems.Add(mnuFillStyleItem)
    End Sub
    ''' <summary>
    ''' The item's Tag holds the action name that is passed to ExecAction.
    ''' </summary>
    Private Sub ScriptableMenu(sender As ToolStripItem, e As EventArgs)
        ExecAction(sender.Tag, "")
    End Sub
    ''' <summary>
    ''' Any String tag opens the custom dialog. Any other tag, including Solid's -1, is cast to
    ''' HatchStyle and applied.
    ''' </summary>
    Private Sub mnuFillStyle_Click(sender As ToolStripItem, e As EventArgs)
        If TypeOf sender.Tag Is String Then
            UiSetFillStyleCustom()
            Exit Sub
        End If
        SetFillStyle(CType(sender.Tag, Drawing2D.HatchStyle))
    End Sub
    ''' <summary>
    ''' Checks the preset item whose tag equals the style and unchecks the others. If no preset
    ''' matches, for example a style chosen in the dialog that has no menu item, Custom... gets the
    ''' check instead. Canvas is updated in every case.
    ''' </summary>
    Private Sub SetFillStyle(PaintHatchStyle As Drawing2D.HatchStyle)
        Dim blnHasSetSelection As Boolean
        Dim mnuTarget As ToolStripMenuItem = Nothing
        For Each mnuItem As ToolStripItem In mnuFormatFillStyle.DropDownItems
            If TypeOf mnuItem Is ToolStripMenuItem Then
                ' The Solid entry's tag is the Integer -1, not a HatchStyle, so both tag types are
                ' accepted here. The comparison with PaintHatchStyle is late-bound, which lets -1
                ' match Solid.
                If (TypeOf mnuItem.Tag Is Drawing2D.HatchStyle Or TypeOf mnuItem.Tag Is Integer) AndAlso mnuItem.Tag = PaintHatchStyle Then
                    CType(mnuItem, ToolStripMenuItem).Checked = True
                    blnHasSetSelection = True
                ElseIf TypeOf mnuItem.Tag Is String AndAlso mnuItem.Tag = "CUSTOM" Then
                    mnuTarget = mnuItem
                    mnuTarget.Checked = False
                Else
                    CType(mnuItem, ToolStripMenuItem).Checked = False
                End If
            End If
        Next
        If Not blnHasSetSelection And mnuTarget IsNot Nothing Then mnuTarget.Checked = True
        Canvas.PaintHatchStyle = PaintHatchStyle
        ' UpdateTextTool is called after the hatch style changes so the text tool picks up the new
        ' fill.
        Canvas.UpdateTextTool()
    End Sub
    ''' <summary>
    ''' Any exception from the hatch dialog is ignored, which leaves the fill style unchanged.
    ''' Otherwise the HatchStyle that ShowDialog returns goes through SetFillStyle, so the menu
    ''' checks stay in step.
    ''' </summary>
    Private Sub UiSetFillStyleCustom()
        Dim dialog As New frmHatchStyle
        Try
            SetFillStyle(dialog.ShowDialog(Canvas.PaintHatchStyle, Me))
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The scope text is converted to NPSEyedropperScope and set on the panel. The canvas value is
    ''' set in the handler below when the panel raises EyedropperScopeChanged.
    ''' </summary>
    Private Sub SetEyedropperScope(Scope As String)
        pnlToolsEyedropper.EyedropperScope = TextToScriptableType(Of NPSEyedropperScope)(Scope)
    End Sub
    Private Sub pnlToolsEyedropper_EyedropperScopeChanged(sender As Object, e As SingleValueChangedEventArgs(Of NPSEyedropperScope)) Handles pnlToolsEyedropper.EyedropperScopeChanged
        Canvas.EyedropperScope = e.Value
    End Sub
    ''' <summary>
    ''' Maps the three menu items to the mode names "Alpha", "Keyed" and "Opaque"; the None item
    ''' corresponds to "Opaque".
    ''' </summary>
    Private Sub mnuFormatTransparency_Click(sender As Object, e As EventArgs) Handles mnuFormatTransparencyNone.Click, mnuFormatTransparencyKeyed.Click, mnuFormatTransparencyAlpha.Click
        If sender Is mnuFormatTransparencyAlpha Then
            SetTransparencyEditingMode("Alpha")
        ElseIf sender Is mnuFormatTransparencyKeyed Then
            SetTransparencyEditingMode("Keyed")
        ElseIf sender Is mnuFormatTransparencyNone Then
            SetTransparencyEditingMode("Opaque")
        End If
    End Sub
#End Region


End Class
