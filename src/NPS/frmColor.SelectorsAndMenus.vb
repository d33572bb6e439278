' Part of the colour dialog form: it swaps the active colour selector page, switches between
' simple and advanced layouts, builds the copy-format menus, and handles colour-mode, clipboard
' and status-bar actions. LoadSelectorByName creates or reuses a page inside pnlColorSelectors,
' hooks its ColorChanged event to ColorChangeHandler, syncs the tab buttons and mode menu, and
' then seeds the page with CurColor. Load failures go to ColorSelectorLoadError, which covers the
' pane with an error panel. Copy formats live as Tag strings on tbCopyFormat's drop-down items,
' and mnuEditCopy is rebuilt from them each time it opens. Status messages on sbStatus are cleared
' by tmrResetStatus.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Documents.DocumentStructures

Partial Public Class frmColor
    Inherits Form
    Implements ISkinnable, IColorPickerHost, IWarningDisplay

#Region "Event handlers"
    ''' <summary>
    ''' Returns silently until the tab buttons exist. Reusing the already-loaded page skips creation
    ''' but still re-seeds it with CurColor at the end, so calling this with the current name pushes
    ''' a new colour into the page.
    ''' </summary>
    Private Sub LoadSelectorByName(SelectorName As String)

        ' Confirm that selectors are already loaded
        If tsSColorTabs.Items.Count = 0 Then Return

        ' The empty-name check runs before the wait cursor and IsShowingSelector are set, so this
        ' early return leaves both untouched.
        If SelectorName = "" Then
            MsgBox("SelectorName must be specified")
            Return
        End If

        ' Names are normalised to carry the prefix: "RGB" becomes "pagRGB". The test ignores case
        ' only for the comparison, so "PAGrgb" keeps its spelling, and that spelling is later used
        ' in the case-sensitive button and menu name matches.
        If SelectorName.Substring(0, 3).ToLower() <> "pag" Then
            SelectorName = "pag" & SelectorName
        End If

        Dim Success As Boolean = False

        UseWaitCursor = True
        ' A page that is shown for the first time reports its own (unset) colour from its Load;
        ' that report is ignored until the page has been given the dialog's colour below.
        IsShowingSelector = True

        DebMsg("Loading color selector " & SelectorName, NPSDebugMessageType.Information)

        ' If the control exists and is the correct tool, make sure its visible
        If Not CurrentSelectorPage Is Nothing AndAlso CurrentSelectorPage.Name = SelectorName Then

            ' The correct tool already loaded; do nothing
            Success = True

        Else

            ' is something else showing? Make it not visible
            If Not CurrentSelectorPage Is Nothing Then
                ' The old page is hidden and forgotten before the new one is created, so at most
                ' one page in the pane is visible and current.
                CurrentSelectorPage.Visible = False
                CurrentSelectorPage = Nothing
            End If

            ' hide color selector pane
            pnlColorSelectors.Visible = False

            ' CreateSelectorPage may return Nothing. In that case Success stays False and the
            ' error panel is shown below.
            Dim pg As DialogPage = CreateSelectorPage(SelectorName)
            If Not pg Is Nothing Then

                pg.Location = New Point(0, 0)
                ' The page fills the selector pane from its top-left corner.
                pg.Size = pnlColorSelectors.Size

                'Apply the skin
                Dim SkinPG = TryCast(pg, ISkinnable)
                ' The skin is applied only to pages that implement ISkinnable.
                If Not SkinPG Is Nothing Then SkinPG.SetSkinColors()
                DebMsg("Showing selector " & pg.Name & " dimensions " & pg.Size.ToString(), NPSDebugMessageType.Information)

                ' add change information
                If TypeOf pg Is DialogPage Then
                    ' The cast goes through Object, so the IColorPicker conversion is checked at
                    ' run time. The page's colour reports then reach ColorChangeHandler, and the
                    ' page becomes CurrentSelectorPage, which is what the Try block below seeds.
                    AddHandler DirectCast(CObj(pg), IColorPicker).ColorChanged,
                        New IColorPicker.ColorChangedEventHandler(AddressOf ColorChangeHandler)
                    CurrentSelectorPage = pg
                End If

                pg.Visible = True
                Success = True

            End If

            ' Re-show color selector pane and return
            pnlColorSelectors.Visible = True

        End If

        ' Only the "could not be load" case uses the error icon. The initialization failure
        ' further down falls back to the exclamation icon.
        If Not Success Then

            ColorSelectorLoadError("The dialog page """ & SelectorName & """ could not be load.", SystemIcons.Error.ToBitmap())

        End If

        ' now reselect the tool button selection
        Dim ct As Integer = 0
        Dim toolindex As Integer = 0
        ' Each item must be a ToolStripButton, because For Each casts every element to that type.
        ' Every button is unchecked, and only the one named "tb" plus the selector name is
        ' checked. Its position becomes toolindex; for example, the third button gives 2. If
        ' nothing matches, toolindex stays 0 and the strip scrolls to the first tab.
        For Each ctrl As ToolStripButton In tsSColorTabs.Items

            ' if this buttonis for this tool, select it
            ctrl.Checked = False
            If ctrl.Name = "tb" & SelectorName Then
                ctrl.Checked = True
                toolindex = ct
            End If
            ct = ct + 1
        Next

        ' Scroll to the newly selected tab.
        NavScrollTo(toolindex)

        ' Same sync for the mode menu, matched on "mnuMode" plus the selector name. Every
        ' drop-down item must be a ToolStripMenuItem.
        For Each item As ToolStripMenuItem In mnuMode.DropDownItems
            item.Checked = False
            If item.Name = "mnuMode" & SelectorName Then
                item.Checked = True
            End If
        Next

        ' The previous name is saved before it is overwritten. ColorSelectorName is updated even
        ' when the page failed to load.
        PrevColorSelectorName = ColorSelectorName
        ColorSelectorName = SelectorName

        ' The caption and description change only for names in Selectors; otherwise the previous
        ' selector's text stays.
        If Selectors.ContainsKey(SelectorName) Then
            lblColorSelectorName.Text = Selectors(SelectorName).DisplayName
            txtDescription.Text = Selectors(SelectorName).Description
        End If

        pnlBottom.Refresh()

        ' The flag is cleared before InitializeWithColor, so colour reports from this point on are
        ' handled as real changes.
        IsShowingSelector = False
        ' Any exception here switches the pane to the error panel with the exception message.
        Try
            ' set the initialize values
            If Not CurrentSelectorPage Is Nothing Then
                DirectCast(CObj(CurrentSelectorPage), IColorPicker).InitializeWithColor(CurColor)
            End If
            pnlColorSelectors.Visible = True
        Catch ex As Exception
            ' The exception text is appended. Passing Nothing makes ColorSelectorLoadError use the
            ' exclamation icon.
            ColorSelectorLoadError("The dialog page """ & SelectorName & """ could not be initialized." & vbCrLf & vbCrLf & ex.Message, Nothing)
        End Try

        UseWaitCursor = False

    End Sub

#Region "Color Selector Management"
    ''' <summary>
    ''' Disables and hides the current page and shows pnlLoadError on top of the pane with the
    ''' message and icon. Clearing CurrentSelectorPage makes the next LoadSelectorByName create a
    ''' fresh page instead of treating this one as already loaded.
    ''' </summary>
    Private Sub ColorSelectorLoadError(ErrorMessage As String, Optional Icon As Bitmap = Nothing)

        ' Make sure color selector pane is visible
        If Not CurrentSelectorPage Is Nothing Then
            CurrentSelectorPage.Visible = False
            CurrentSelectorPage.Enabled = False
        End If
        pnlColorSelectors.Visible = True

        ' Show the page
        pnlLoadError.Location = New Point(0, 0)
        lblLoadError.Text = ErrorMessage

        If Icon Is Nothing Then
            Icon = SystemIcons.Exclamation.ToBitmap()
        End If
        picIcon.Image = Icon

        pnlLoadError.Visible = True
        pnlLoadError.BringToFront()
        CurrentSelectorPage = Nothing

    End Sub
#End Region
    ''' <summary>
    ''' The split button's main part acts as the Simple view command.
    ''' </summary>
    Private Sub tbDialogView_ButtonClick(sender As Object, e As EventArgs) Handles tbDialogView.ButtonClick
        mnuViewDialogSimple_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Simple view hides all four tool strip panels, the navigation, the right border and the
    ''' bottom panel. The client area is sized to pnlMainControls plus 8 pixels of height; for
    ''' example, a 400x300 panel gives a 400x308 client area.
    ''' </summary>
    Private Sub mnuViewDialogSimple_Click(sender As Object, e As EventArgs) Handles mnuViewDialogSimple.Click

        ' Dialog is of simple type
        ToolStripContainer.TopToolStripPanelVisible = False
        ToolStripContainer.BottomToolStripPanelVisible = False
        ToolStripContainer.LeftToolStripPanelVisible = False
        ToolStripContainer.RightToolStripPanelVisible = False

        ' Resize the Window
        ClientSize = New Size(pnlMainControls.Size.Width, pnlMainControls.Size.Height + 4 * 2)
        ' The main controls move to the origin because the navigation panel no longer takes the
        ' left side.
        pnlMainControls.Left = 0
        pnlMainControls.Top = 0
        pnlNavigation.Visible = False
        picRightBorder.Visible = False
        pnlBottom.Visible = False

        cmdAdvancedView.Visible = True
        ' pnlSafe is resized only while shown: it takes the selector pane's width and the new
        ' client height.
        If pnlSafe.Visible Then
            pnlSafe.Width = pnlColorSelectors.ClientSize.Width
            pnlSafe.Height = ClientSize.Height
        End If

        ' hide optional sections
        tbAddToFavorites.Visible = False
        tbCopy.Visible = False
        tbPaste.Visible = False

        ' DialogView records the active layout as a string.
        DialogView = "Simple"
    End Sub

    ''' <summary>
    ''' Advanced view places the main controls to the right of the navigation panel, shows every
    ''' tool strip panel again, and restores the client size from MyClientSize.
    ''' </summary>
    Private Sub mnuViewDialogAdvanced_Click(sender As Object, e As EventArgs) Handles mnuViewDialogAdvanced.Click

        pnlMainControls.Left = pnlNavigation.Left + pnlNavigation.Width
        pnlMainControls.Top = 1
        ToolStripContainer.TopToolStripPanelVisible = True
        ToolStripContainer.BottomToolStripPanelVisible = True
        ToolStripContainer.LeftToolStripPanelVisible = True
        ToolStripContainer.RightToolStripPanelVisible = True
        ClientSize = MyClientSize
        pnlNavigation.Visible = True
        picRightBorder.Visible = True
        pnlBottom.Visible = True
        cmdAdvancedView.Visible = False
        If pnlSafe.Visible Then
            pnlSafe.Width = pnlColorSelectors.ClientSize.Width
            pnlSafe.Height = ClientSize.Height
        End If

        ' show optional sections
        tbAddToFavorites.Visible = True
        tbCopy.Visible = True
        tbPaste.Visible = True

        ' The command strip is right-aligned in the top panel after that panel has been made
        ' visible.
        tsCommands.Left = ToolStripContainer.TopToolStripPanel.Width - tsCommands.Width

        DialogView = "Advanced"

    End Sub

    Private Sub cmdAdvancedView_Click(sender As Object, e As EventArgs) Handles cmdAdvancedView.Click
        mnuViewDialogAdvanced_Click(sender, e)
    End Sub

    Private Sub mnuCDialogSimple_Click(sender As Object, e As EventArgs) Handles mnuCDialogSimple.Click
        mnuViewDialogSimple_Click(sender, e)
    End Sub

    Private Sub mnuCDialogAdvanced_Click(sender As Object, e As EventArgs) Handles mnuCDialogAdvanced.Click
        mnuViewDialogAdvanced_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Ignored while the form is loading. The Tag records the choice: "SYSTEM" when the item ends
    ''' up unchecked, and an empty string when it is checked.
    ''' </summary>
    Private Sub mnuSettingsUseNPSColorPicker_Click(sender As Object, e As EventArgs) Handles mnuSettingsUseNPSColorPicker.Click
        If IsLoading Then Return

        If Not mnuSettingsUseNPSColorPicker.Checked Then

            MsgBoxEx("ColorPickerDisable", "You have disabled the NPS Color Picker.", "NPS will now use the standard Windows color selection dialog. You may re-enable the NPS Color Picker in the NPS Configuration Panel.", Me.Text, Enums.NPSDialogButtonFlags.Ok, Enums.NPSDialogButtonFlags.Default, Enums.NPSDialogIcon.Question, Nothing, True, False, "", "", "", "", "", "", "", "", "", "", Nothing)
            mnuSettingsUseNPSColorPicker.Tag = "SYSTEM"
        Else
            mnuSettingsUseNPSColorPicker.Tag = ""
        End If
    End Sub

    Private Sub mnuHelpContents_Click(sender As Object, e As EventArgs) Handles mnuHelpContents.Click
        ShowHelp("features/color/ColorDialog.htm", HelpNavigator.Topic, Me, False, False)
    End Sub

    Private Sub mnuHelpAbout_Click(sender As Object, e As EventArgs) Handles mnuHelpAbout.Click
        ShowAboutBox(Me, True)
    End Sub

    Private Sub mnuSettingsManageColorSelectors_Click(sender As Object, e As EventArgs) Handles mnuSettingsManageColorSelectors.Click
        ' Selector buttons are rebuilt only when the management dialog returns OK.
        Dim Cfg = GetSimpleConfigurationDialog("pagColorSelectors", "Manage Color Selectors", False)
        If Cfg.ShowDialog(Me) = DialogResult.OK Then
            LoadSelectorButtons()
        End If
    End Sub

    Private Sub mnuSettingsOptions_Click(sender As Object, e As EventArgs) Handles mnuSettingsOptions.Click
        ' Current settings are saved before the options page opens. On OK, LoadForm reloads the
        ' form from them.
        SaveSettings()
        Dim Cfg = GetSimpleConfigurationDialog("pagColorPicker", Text & " Options", False)
        If Cfg.ShowDialog() = DialogResult.OK Then
            LoadForm()
        End If

    End Sub

    Private Sub mnuViewRefresh_Click(sender As Object, e As EventArgs) Handles mnuViewRefresh.Click
        RefreshCurrentSelector()
    End Sub

    ''' <summary>
    ''' The order of calls sets the menu order. Each second argument becomes the item's Tag, which
    ''' is used as CopyColorFormat and passed to ConvertColor when the copy menu is built.
    ''' </summary>
    Private Sub PopulateQuickCopyMenus()
        AddQuickCopyMenu("Automatic", "weboptimized")
        AddQuickCopyMenu("Named Color", "named")
        AddQuickCopyMenu("HTML", "#rrggbb")
        AddQuickCopyMenu("HTML Compact", "#rgb")
        AddQuickCopyMenu("Hex", "Hrrggbb")
        AddQuickCopyMenu("Hex Compact", "Hrgb")
        AddQuickCopyMenu("CSS3 RGB(A)", "rgba")
        AddQuickCopyMenu("CSS3 HSL(A)", "hsla")
        AddQuickCopyMenu("CSS4 HWB", "hwb")
        AddQuickCopyMenu("ARGB", "argb")
        AddQuickCopyMenu("RGB", "rgb")
        AddQuickCopyMenu("RGB Triplets", "spacedrgb")
        AddQuickCopyMenu("CMY", "cmy")
        AddQuickCopyMenu("CMYK", "cmyk")
        AddQuickCopyMenu("HSV", "hsv")
        AddQuickCopyMenu("HSL", "hsl")
        AddQuickCopyMenu("YUV", "yuv")
        AddQuickCopyMenu("Win32/OLE", "legacy")
        AddQuickCopyMenu("Android", "android")
    End Sub

    Private Sub AddQuickCopyMenu(Text As String, Format As String)

        Dim mi As New ToolStripMenuItem
        ' Rnd gives each item a distinct-looking name. Code in this file finds these items by Tag,
        ' not by Name.
        mi.Name = "mnuColorCopy" & CStr(Rnd())
        mi.Text = Text
        mi.ForeColor = SkinColorTable.MenuText
        mi.Tag = Format
        ' The item whose Tag equals the saved CopyColorFormat starts checked, and its caption is
        ' shown on the drop-down button.
        If mi.Tag.ToString() = CopyColorFormat Then
            mi.Checked = True
            tbCopyFormat.Text = mi.Text
        End If
        mi.Visible = True
        tbCopyFormat.DropDownItems.Add(mi)

        AddHandler mi.Click, AddressOf mnuQuickCopyMenu_Click

    End Sub

    ''' <summary>
    ''' Works like a radio group: every format item is unchecked, the clicked one is checked, its
    ''' Tag becomes CopyColorFormat, and the display is refreshed with the new format.
    ''' </summary>
    Private Sub mnuQuickCopyMenu_Click(sender As Object, e As EventArgs)

        For Each p As ToolStripMenuItem In tbCopyFormat.DropDownItems
            p.Checked = False
        Next

        DirectCast(sender, ToolStripMenuItem).Checked = True
        CopyColorFormat = (CType(sender, ToolStripItem)).Tag.ToString()
        tbCopyFormat.Text = (CType(sender, ToolStripItem)).Text
        UpdateColorDisplay()

    End Sub

#Region "Copy Menus"
    ' Event handlers for copy menus for both toolstrip and menu options
    Private Sub mnuEditCopy_DropDownOpening(sender As Object, e As EventArgs) Handles mnuEditCopy.DropDownOpening
        ' The menu is rebuilt on each opening, so the values shown match the colour at that
        ' moment.
        PopulateCopyMenus()
    End Sub

    Private Sub PopulateCopyMenus()

        mnuEditCopy.DropDownItems.Clear()

        For Each p As ToolStripMenuItem In tbCopyFormat.DropDownItems
            Dim mi As New ToolStripMenuItem
            mi.Tag = p.Tag
            mi.Text = p.Text
            mi.ForeColor = SkinColorTable.MenuText
            ' The converted value is stored as the shortcut text. It is shown at the right of the
            ' item, and mnuCopyColors_Click reads it back as the text to copy.
            mi.ShortcutKeyDisplayString = ConvertColor(CurColor, p.Tag.ToString())
            mnuEditCopy.DropDownItems.Add(mi)
            AddHandler mi.Click, AddressOf mnuCopyColors_Click
        Next

    End Sub

    Private Sub mnuCopyColors_Click(sender As Object, e As EventArgs)
        CopyToClipboard(DirectCast(sender, ToolStripMenuItem).ShortcutKeyDisplayString)
    End Sub

    ''' <summary>
    ''' Non-empty text replaces the clipboard contents and is echoed in the status bar. Empty text
    ''' only shows a highlighted notice. In both cases the timer is started so the status resets.
    ''' </summary>
    Private Sub CopyToClipboard(Text As String)
        If Text <> "" Then
            Clipboard.Clear()
            Clipboard.SetText(Text)
            sbStatus.Text = "Copied to clipboard: """ & Text & """"
        Else
            sbStatus.Text = "Nothing to copy."
            sbStatus.BackColor = SystemColors.Highlight
            sbStatus.ForeColor = SystemColors.HighlightText
        End If
        sb.Refresh()
        tmrResetStatus.Enabled = True
    End Sub

    Private Sub mnuCopyColors_Paint(mnu As ToolStripMenuItem, e As PaintEventArgs)
        ' The text is right-aligned with a fixed 27-pixel inset. For example, a 200-pixel item
        ' with 60-pixel text and 2-pixel right padding draws at x = 111.
        e.Graphics.DrawString(mnu.ShortcutKeyDisplayString, mnu.Font, New SolidBrush(mnu.ForeColor), New PointF(mnu.Width - e.Graphics.MeasureString(mnu.ShortcutKeyDisplayString, mnu.Font).Width - mnu.Padding.Right - 27, mnu.Padding.Top))
    End Sub



#End Region

    ''' <summary>
    ''' One handler serves all seven mode items. The 256-colour item maps to Indexed, and Monochrome
    ''' maps to Bitmap.
    ''' </summary>
    Private Sub mnuColorMode_Click(sender As Object, e As EventArgs) Handles _
mnuColorFull.Click,
mnuColorWebSafe.Click,
mnuColorGrayscale.Click,
mnuColorIndexed256.Click,
mnuColorMonochrome.Click,
mnuColorHigh.Click,
mnuColorNamedColors.Click
        If sender Is mnuColorFull Then SetColorMode(NPSColorMode.TrueColor)
        If sender Is mnuColorHigh Then SetColorMode(NPSColorMode.HighColor)
        If sender Is mnuColorNamedColors Then SetColorMode(NPSColorMode.NamedColors)
        If sender Is mnuColorWebSafe Then SetColorMode(NPSColorMode.WebSafe)
        If sender Is mnuColorGrayscale Then SetColorMode(NPSColorMode.Grayscale)
        If sender Is mnuColorIndexed256 Then SetColorMode(NPSColorMode.Indexed)
        If sender Is mnuColorMonochrome Then SetColorMode(NPSColorMode.Bitmap)

    End Sub

    ''' <summary>
    ''' All mode checks are cleared first, so exactly one item ends up checked unless the mode is
    ''' unknown.
    ''' </summary>
    Private Sub SetColorMode(Mode As NPSColorMode)

        mnuColorFull.Checked = False
        mnuColorHigh.Checked = False
        mnuColorWebSafe.Checked = False
        mnuColorNamedColors.Checked = False
        mnuColorGrayscale.Checked = False
        mnuColorMonochrome.Checked = False
        mnuColorIndexed256.Checked = False

        ColorMode = Mode

        Select Case Mode
            Case NPSColorMode.TrueColor
                mnuColorFull.Checked = True
                tbColorMode.Text = "True Color"
                tbColorMode.Image = mnuColorFull.Image
            Case NPSColorMode.HighColor
                mnuColorHigh.Checked = True
                tbColorMode.Text = "High Color"
                tbColorMode.Image = mnuColorHigh.Image
            Case NPSColorMode.NamedColors
                mnuColorNamedColors.Checked = True
                tbColorMode.Text = "Named C..."
                tbColorMode.Image = mnuColorNamedColors.Image
            Case NPSColorMode.WebSafe
                mnuColorWebSafe.Checked = True
                tbColorMode.Text = mnuColorWebSafe.Text
                tbColorMode.Image = mnuColorWebSafe.Image
            Case NPSColorMode.Grayscale
                mnuColorGrayscale.Checked = True
                tbColorMode.Text = mnuColorGrayscale.Text
                tbColorMode.Image = mnuColorGrayscale.Image
            Case NPSColorMode.Bitmap
                mnuColorMonochrome.Checked = True
                tbColorMode.Text = "Monoch..."
                tbColorMode.Image = mnuColorMonochrome.Image
            Case NPSColorMode.Indexed
                ' Without a quantizer, Indexed falls back to True Color. The recursive call
                ' already updates the display and the page, so the Return avoids doing both twice.
                If IndexedQuantizer Is Nothing Then
                    SetColorMode(NPSColorMode.TrueColor)
                    Return
                End If
                mnuColorIndexed256.Checked = True
                tbColorMode.Text = "Indexed"
                tbColorMode.Image = mnuColorIndexed256.Image
            Case Else

                ' For an unknown mode, ColorMode keeps the value, no item is checked, and the
                ' refresh below still runs.
                ErrNotImplemented("Color mode: " & Mode.ToString(), Nothing)
        End Select

        ' The swatch and the active page are both refreshed so they reflect the new mode.
        UpdateColorDisplay()
        RefreshCurrentSelector()
    End Sub

#End Region

    Private Sub ResetColorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ResetColorToolStripMenuItem.Click
        ' A colour given as a string is reset in string form and resolved again. Otherwise the
        ' original Color is restored. Only the display is updated; the page is not reloaded.
        If IsStringColor Then
            CurColorA = InitialColorA
            CurColor = ResolveColor(CurColorA)
        Else
            CurColor = InitialColor
        End If
        UpdateColorDisplay()
    End Sub

    Private Sub tsDialogViews_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tsDialogViews.ItemClicked

    End Sub

    Private Sub tsDialogViews_Layout(sender As Object, e As LayoutEventArgs) Handles tsDialogViews.Layout
        ' Re-align the toolstrip under Mono, since the items are left-shifted
        If IsMono() Then
            tsDialogViews.Left = 4
        End If
    End Sub


    Private Sub picColor_Paint(sender As Object, e As PaintEventArgs) Handles picColor.Paint
        ' Half pixel offset keeps the fill edges aligned to whole pixels.
        e.Graphics.PixelOffsetMode = PixelOffsetMode.Half
        Using backImage = My.Resources.transparency_back, backBrush As New TextureBrush(backImage)
            ' The checkerboard is drawn first so that translucent colours painted over it show it
            ' through.
            e.Graphics.FillRectangle(backBrush, picColor.ClientRectangle)
        End Using
        If mnuViewShowSolid.Checked Then

            Using leftBrush As New SolidBrush(picColor.BackColor)
                ' The split uses integer halves plus one pixel so that odd widths leave no gap: at
                ' a width of 101, the left half is 50 pixels wide and the right starts at 50 and
                ' is 51 pixels wide.
                e.Graphics.FillRectangle(leftBrush, New Rectangle(0, 0, picColor.ClientRectangle.Width \ 2 + 0, picColor.ClientRectangle.Height + 1))
            End Using
            Using rightBrush As New SolidBrush(CurColorActual)
                e.Graphics.FillRectangle(rightBrush, New Rectangle(picColor.ClientRectangle.Width \ 2, 0, picColor.ClientRectangle.Width \ 2 + 1, picColor.ClientRectangle.Height + 1))
            End Using
        Else
            Using backColorBrush As New SolidBrush(picColor.BackColor)
                ' Without the solid view, the whole swatch shows BackColor over the checkerboard.
                e.Graphics.FillRectangle(backColorBrush, e.ClipRectangle)
            End Using
        End If

    End Sub

    Private Sub mnuViewShowSolid_CheckedChanged(sender As Object, e As EventArgs) Handles mnuViewShowSolid.CheckedChanged
        UpdateColorDisplay()
    End Sub


    Private Sub tmrResetStatus_Tick(sender As Object, e As EventArgs) Handles tmrResetStatus.Tick
        ' One-shot: the timer stops itself and restores the ready text and the colours that the
        ' empty-copy notice changed.
        tmrResetStatus.Enabled = False
        sbStatus.Text = StatusReady
        sbStatus.BackColor = Color.Transparent
        sbStatus.ForeColor = SkinColorTable.MenuText
    End Sub

    Private Sub lblHTML_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub cmdLoadSelectors_Click(sender As Object, e As EventArgs) Handles cmdLoadSelectors.Click
        mnuSettingsManageColorSelectors_Click(sender, e)
    End Sub

    Private Sub tsSColorTabs_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tsSColorTabs.ItemClicked

    End Sub

    Private Sub tbPlane_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub sb_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles sb.ItemClicked

    End Sub

    Private Sub sb_Paint(sender As Object, e As PaintEventArgs) Handles sb.Paint
        ' Draws a one-pixel border along the top edge of the status bar.
        Using borderPen As New Pen(SkinColorTable.PanelBorder)
            e.Graphics.DrawLine(borderPen, New Point(0, 0), New Point(sb.ClientSize.Width, 0))
        End Using

    End Sub

    Private Sub lblCopyColor_DoubleClick(sender As Object, e As EventArgs) Handles lblCopyColor.DoubleClick

        ' A successful copy plays the normal animation and adds the value to the recent list. Any
        ' exception instead shows an error status and the failure animation. The reset timer is
        ' started either way.
        Try
            CopyToClipboard(lblCopyColor.Text)
            AnimateLabelOnCopy(lblCopyColor, False)
            AddToRecent(lblCopyColor.Text)
        Catch ex As Exception
            sbStatus.Text = "Error while copying."
            AnimateLabelOnCopy(lblCopyColor, True)
        End Try
        tmrResetStatus.Enabled = True
    End Sub


    Private Sub lblCopyColor_Click(sender As Object, e As EventArgs) Handles lblCopyColor.Click

    End Sub

    Private Sub lblCopyColor_MouseEnter(sender As Object, e As EventArgs) Handles lblCopyColor.MouseEnter
        ' The tooltip shows the current value, and the green text marks the label as clickable.
        ' MouseLeave restores the skin colour.
        ttMain.SetToolTip(lblCopyColor, lblCopyColor.Text & ControlChars.NewLine & "Double-click to copy value")
        lblCopyColor.ForeColor = Color.ForestGreen
    End Sub

    Private Sub lblCopyColor_MouseLeave(sender As Object, e As EventArgs) Handles lblCopyColor.MouseLeave
        lblCopyColor.ForeColor = SkinColorTable.ControlText
    End Sub

    Private Sub mnuEditQuickCopy_Click(sender As Object, e As EventArgs) Handles mnuEditQuickCopy.Click
        lblCopyColor_DoubleClick(sender, e)
    End Sub

    Private Sub mnuEditQuickPaste_Click(sender As Object, e As EventArgs) Handles mnuEditQuickPaste.Click

        ' Outside the evaluator page, the clipboard text must resolve to a colour. Color.Empty
        ' counts as invalid and only beeps with a status message.
        Dim StringColor = Clipboard.GetText()

        ' if in eval, load to eval
        If Not TypeOf CurrentSelectorPage Is pagEval Then

            ' validate
            Dim NewColor = ResolveColor(StringColor)
            If NewColor <> Color.Empty Then
                CurColor = NewColor
                ' The selector name is unchanged, so this reuses the loaded page and re-seeds it
                ' with the pasted colour.
                LoadSelectorByName(ColorSelectorName)
                UpdateColorDisplay()
            Else
                Beep()
                sbStatus.Text = "Invalid color expression."
                tmrResetStatus.Enabled = True
            End If
        Else
            ' On the evaluator page, the raw clipboard text is handed over unvalidated for
            ' evaluation.
            DirectCast(CObj(CurrentSelectorPage), pagEval).EvalString(StringColor)
        End If

    End Sub

    Private Sub QuickEvaluatorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuEditQuickEvaluator.Click
        ' The nested quick-evaluator dialog's result replaces CurColor, and reloading the current
        ' selector pushes it into the page.
        CurColor = ShowColorDialog(CurColor, Me, NPSColorDialogType.QuickEval, True, NPSColorMode.TrueColor, Nothing, False)
        LoadSelectorByName(ColorSelectorName)
        UpdateColorDisplay()

    End Sub

    Private Sub mnuEditSystemDialog_Click(sender As Object, e As EventArgs) Handles mnuEditSystemDialog.Click
        ' Same flow as the quick evaluator, but through the system colour dialog type.
        CurColor = ShowColorDialog(CurColor, Me, NPSColorDialogType.System, True, NPSColorMode.TrueColor, Nothing, False)
        LoadSelectorByName(ColorSelectorName)
        UpdateColorDisplay()

    End Sub

    Private Sub tbAddToFavorites_Click(sender As Object, e As EventArgs) Handles tbAddToFavorites.Click

        ' The favourite is stored as the formatted text in lblCopyColor, not as the Color value.
        AddToFavorites(lblCopyColor.Text)

    End Sub


End Class
