' Builds and wires the color picker window at startup. A timer tick calls LoadForm, which fills
' the selector buttons, menu entries and list view from GetAllColorSelectors. It then restores
' color mode, copy and display formats, toolbar visibility and dialog view from NPSSettings, picks
' the starting selector and reveals the main panels. Selector pages are created from their type
' name and kept as hidden children of pnlColorSelectors, keyed by page ID; buttons and menu items
' carry that ID in their Name after a fixed prefix, which the click handlers strip before calling
' LoadSelectorByName. The navigation strip scrolls by moving tsSColorTabs one button row at a
' time, and context-menu toolbar toggles are routed through the View menu handler so both menus
' stay in step.
Option Strict On
Option Explicit On

Imports System.Drawing.Drawing2D
Imports Zentavia.NPS.Shared
Partial Public Class frmColor
    Inherits Form
    Implements ISkinnable, IColorPickerHost, IWarningDisplay


    ''' <summary>
    ''' Runs the whole startup sequence. Each stage sits in its own Try so that a failure is
    ''' reported through ShowError and the later stages still run.
    ''' </summary>
    Private Sub LoadForm()
        Try
            ' Runs first so that pnlSafe is already shown or hidden by the time the loading
            ' overlay below decides whether to disable the main menu.
            LoadSelectorButtons()
        Catch ex As Exception
            ShowError("LoadForm", ex, "frmColor", "LoadSelectorButtons", False, False)
        End Try
        Try
            InitializeToolstripControls()
            pnlNavigation.HorizontalScroll.Visible = False
            pnlNavigation.VerticalScroll.Visible = True
        Catch ex As Exception
            ShowError("LoadForm", ex, "frmColor", "Toolstrips", False, False)
        End Try
        LoadColorModeSettings()
        ' Set only while menu state is restored from settings, and cleared before the final
        ' LoadSelectorFromConfig call.
        IsLoading = True
        Try
            mnuSettingsUseNPSColorPicker.Checked = NPSSettings.ReadSettingBool("ColorPicker", "UseNPSColorPicker", True)
            mnuViewShowSolid.Checked = NPSSettings.ReadSettingBool("ColorPicker", "SolidColor", True)
            mnuSettingsSaveSettingsOnExit.Checked = NPSSettings.ReadSettingBool("ColorPicker", "SaveSettingsOnExit", True)
            ' Each flag is stored inverted because mnuViewToolbars_Click flips Checked. After the
            ' two calls below, Checked matches the saved value and the toolbar visibility has been
            ' applied. For example, a saved MenuBar of True is set to False here, flipped to True,
            ' and MainMenu is made visible.
            mnuViewToolbarsMenuBar.Checked = Not NPSSettings.ReadSettingBool("ColorPicker", "MenuBar", True)
            mnuViewToolbarsDialogViews.Checked = Not NPSSettings.ReadSettingBool("ColorPicker", "DialogViewsToolbar", False)
            mnuViewToolbars_Click(mnuViewToolbarsMenuBar, Nothing)
            mnuViewToolbars_Click(mnuViewToolbarsDialogViews, Nothing)
            ' Follows the same inverted pattern as the toolbar items, this time for the status bar
            ' handler.
            mnuViewStatusBar.Checked = Not NPSSettings.ReadSettingBool("ColorPicker", "StatusBar", True)
            mnuViewStatusBar_Click(Nothing, Nothing)

            ' The DialogType string overrides the boolean read a few lines above. Any value other
            ' than "nps" (in any letter case) unchecks the item.
            If LCase(NPSSettings.ReadSettingString("ColorPicker", "DialogType", "NPS")) = "nps" Then
                mnuSettingsUseNPSColorPicker.Checked = True
            Else
                mnuSettingsUseNPSColorPicker.Checked = False
            End If
            ' The current DialogView is the default, so a missing setting keeps whatever value the
            ' field already holds.
            DialogView = NPSSettings.ReadSettingString("ColorPicker", "DialogView", DialogView)

            ' Normalises the casing. Any stored value other than "simple" becomes "Advanced".
            If LCase(DialogView) = "simple" Then
                DialogView = "Simple"

                ' The selector is loaded before the view switches to Simple. It is loaded again
                ' near the end of LoadForm once IsLoading is cleared.
                LoadSelectorFromConfig()

                mnuViewDialogSimple_Click(Nothing, Nothing)
            Else
                DialogView = "Advanced"
            End If

            ' In the advanced view a loading overlay covers the whole content panel until the end
            ' of LoadForm hides it.
            If DialogView <> "Simple" Then
                lblColorSelectorName.Text = ""
                txtDescription.Text = ""
                pnlLoading.Left = 0
                pnlLoading.Top = 0
                pnlLoading.Size = ToolStripContainer.ContentPanel.Size
                ' The menu is disabled only when the safe-mode panel is hidden, meaning at least
                ' one selector button exists. It is re-enabled a few lines below.
                If pnlSafe.Visible = False Then
                    MainMenu.Enabled = False
                    sbStatus.Text = "Loading NPS Color Picker..."
                End If
            End If
            Dim basic = StandaloneMode
            tsSMain.Visible = False
            pnlColorInformation.Top = 0
            pnlColorInformation.Width = pnlMainControls.Width - pnlColorSelectors.Width

        Catch ex As Exception
            ShowError("LoadForm", ex, "frmColor", "Load settings", False, False)
        End Try
        ' The Remove-then-Add pair keeps exactly one Paint handler attached even if LoadForm runs
        ' more than once. Removing a handler that is not attached does nothing.
        ApplyExplorerTheme(lvwSelectors.Handle)
        RemoveHandler ToolStripContainer.ContentPanel.Paint, AddressOf ToolStripContainer_ContentPanel_Paint
        AddHandler ToolStripContainer.ContentPanel.Paint, AddressOf ToolStripContainer_ContentPanel_Paint

        UseWaitCursor = False
        MainMenu.Enabled = True
        sbStatus.Text = StatusReady

        IsLoading = False
        Try
            ' Chooses the starting selector, falling back as described in LoadSelectorFromConfig.
            LoadSelectorFromConfig()
        Catch ex As Exception
            ShowError("LoadForm", ex, "frmColor", "LoadSelectorFromConfig", False, False)
        End Try
        pnlMainControls.Visible = True


        pnlLoading.Visible = False
        ToolStripContainer.Visible = True
        ' Layout is resumed and the window is sized to its panels only after every panel's
        ' visibility is final, because ResizeForm adds up the current panel and toolstrip sizes.
        PerformLayout()
        ResumeLayout()
        ResizeForm()
        UpdateColorDisplay()
        CheckWarnings()
        ' Errors from the update notification and from the update check are swallowed so they
        ' never block the form from finishing its load. The update check runs only in standalone
        ' mode.
        Try
            ShowUpdateNotification()
            If StandaloneMode Then
                CheckForUpdatesAsync()
            End If
        Catch ex As Exception
        End Try

        ' Later calls to LoadColorModeSettings see this flag and skip rebuilding the copy menus
        ' and the display format list.
        LoadedOnce = True
    End Sub

    ''' <summary>
    ''' Restores the color mode, copy format and display format, and sets which color-mode menu
    ''' items are enabled.
    ''' </summary>
    Private Sub LoadColorModeSettings()
        Try
            ' An InitialColorMode of zero means no mode was imposed, so the mode comes from
            ' settings (default TrueColor) and every mode item is enabled. The exception is
            ' Indexed256, which also needs an IndexedQuantizer.
            If InitialColorMode = 0 Then
                SetColorMode(NPSSettings.ReadSetting(Of NPSColorMode)("ColorPicker.ColorMode", NPSColorMode.TrueColor))

                mnuColorFull.Enabled = True
                mnuColorHigh.Enabled = True
                mnuColorGrayscale.Enabled = True
                mnuColorMonochrome.Enabled = True
                mnuColorWebSafe.Enabled = True
                mnuColorNamedColors.Enabled = True
                mnuColorIndexed256.Enabled = IndexedQuantizer IsNot Nothing
                mnuColorLoadPalette.Enabled = True
            Else
                ' An imposed mode locks the menu: only the item matching that mode stays enabled.
                ' Load Palette is enabled only when the imposed mode is TrueColor.
                SetColorMode(InitialColorMode)

                mnuColorFull.Enabled = (InitialColorMode = NPSColorMode.TrueColor)
                mnuColorHigh.Enabled = (InitialColorMode = NPSColorMode.HighColor)
                mnuColorGrayscale.Enabled = (InitialColorMode = NPSColorMode.Grayscale)
                mnuColorMonochrome.Enabled = (InitialColorMode = NPSColorMode.Bitmap)
                mnuColorWebSafe.Enabled = (InitialColorMode = NPSColorMode.WebSafe)
                mnuColorNamedColors.Enabled = (InitialColorMode = NPSColorMode.NamedColors)
                mnuColorIndexed256.Enabled = (InitialColorMode = NPSColorMode.Indexed)
                mnuColorLoadPalette.Enabled = (InitialColorMode = NPSColorMode.TrueColor)
            End If
        Catch ex As Exception
            ' Any failure while reading or applying the mode falls back to TrueColor.
            SetColorMode(NPSColorMode.TrueColor)
        End Try

        If ColorMode = NPSColorMode.NamedColors Then
            ' Named-color mode needs the lookup cache built before colors are displayed.
            NamedColorQuantizer.GenerateOptimizedLookupCache(False, False)
        End If

        Try
            CopyColorFormat = NPSSettings.ReadSettingString("ColorPicker", "CopyColorFormat", "weboptimized")
            ' The copy menus and the format list are built only on the first load. On later calls
            ' only the stored choices are re-read.
            If LoadedOnce = False Then
                PopulateQuickCopyMenus()
                PopulateCopyMenus()
            End If
            mnuEditAutoCopy.Checked = NPSSettings.ReadSettingBool("ColorPicker", "AutoCopy", False)
        Catch ex As Exception
            ShowError("LoadForm", ex, "frmColor", "Copy Feature", False, False)
        End Try

        'Set display color format 
        Try
            If LoadedOnce = False Then
                LoadColorFormats()
            End If
            ' The stored value is assigned directly, so an unrecognised string stays in
            ' DisplayColorFormat even though SetDisplayColorFormat then checks no item.
            DisplayColorFormat = NPSSettings.ReadSettingString("ColorPicker", "DisplayColorFormat", "rgb")
            SetDisplayColorFormat(DisplayColorFormat)
        Catch ex As Exception
            ShowError("LoadForm", ex, "frmColor", "Display Color", False, False)
        End Try

    End Sub


    'Initialization
    Private Sub LoadSettings()
    End Sub

    ''' <summary>
    ''' Sizes the client area to fit the content: the navigation and main panel widths plus the left
    ''' and right toolstrip panels, and the navigation height plus the top and bottom panels. The
    ''' result is also kept in MyClientSize.
    ''' </summary>
    Private Sub ResizeForm()
        Dim newheight As Integer
        Dim newwidth As Integer
        newheight = pnlNavigation.Height + ToolStripContainer.TopToolStripPanel.Height + ToolStripContainer.BottomToolStripPanel.Height
        newwidth = pnlNavigation.Width + pnlMainControls.Width + ToolStripContainer.LeftToolStripPanel.Width + ToolStripContainer.RightToolStripPanel.Width
        ClientSize = New Size(newwidth, newheight)
        MyClientSize = ClientSize
    End Sub

    ''' <summary>
    ''' Rebuilds the channel display dropdown with eight formats. The Tag strings are the keys
    ''' stored in settings, and "rgb" is checked until the saved format is applied.
    ''' </summary>
    Private Sub LoadColorFormats()
        tbChannelDisplay.DropDownItems.Clear()
        AddColorFormat("Red, Green, Blue", "rgb")
        AddColorFormat("Hue, Saturation, Value", "hsv")
        AddColorFormat("Hue, Saturation, Lightness", "hsl")
        AddColorFormat("Hue, Whiteness, Blackness", "hwb")
        AddColorFormat("Y, U, V", "yuv")
        AddColorFormat("X, Y, Z", "xyz")
        AddColorFormat("L, a, b", "lab")
        AddColorFormat("Hue, Chrominance, Luminance", "hcl")
        SetDisplayColorFormat("rgb")
        tbChannelDisplay.ToolTipText = ""
    End Sub

    ''' <summary>
    ''' Each item carries its format key in Tag, which ColorFormat_Click reads back.
    ''' </summary>
    Private Sub AddColorFormat(DisplayName As String, Format As String)
        Dim item As New ToolStripMenuItem
        item.Text = DisplayName
        item.ForeColor = SkinColorTable.MenuText
        item.Tag = Format
        AddHandler item.Click, AddressOf ColorFormat_Click
        tbChannelDisplay.DropDownItems.Add(item)
    End Sub

    Private Sub ColorFormat_Click(sender As Object, e As EventArgs)
        Dim mnu As ToolStripMenuItem
        mnu = CType(sender, ToolStripMenuItem)
        SetDisplayColorFormat(DirectCast(mnu.Tag, String))
    End Sub

    ''' <summary>
    ''' Unchecks every item and checks the one whose Tag matches, so at most one item ends up
    ''' checked. The loop casts every entry to ToolStripMenuItem, which holds because AddColorFormat
    ''' adds only that type.
    ''' </summary>
    Private Sub SetDisplayColorFormat(Format As String)
        For Each item As ToolStripMenuItem In tbChannelDisplay.DropDownItems
            item.Checked = False
            If DirectCast(item.Tag, String) = Format Then
                item.Checked = True
                DisplayColorFormat = Format
            End If
        Next
        UpdateColorDisplay()
    End Sub

    ''' <summary>
    ''' Tries three sources in turn: the stored selector name, then "MixerHSL", then the first
    ''' navigation button. A CurrentSelectorPage that is still Nothing after a load attempt counts
    ''' as a failure.
    ''' </summary>
    Private Sub LoadSelectorFromConfig()

        ColorSelectorName = NPSSettings.ReadSettingString("ColorPicker", "ColorSelector", "MixerHSL")
        LoadSelectorByName(ColorSelectorName)

        If CurrentSelectorPage Is Nothing Then
            LoadSelectorByName("MixerHSL")
            If CurrentSelectorPage Is Nothing Then
                If tsSColorTabs.Items.Count > 0 Then
                    ' Button names are "tb" plus the page ID, so Substring(2) recovers the ID.
                    LoadSelectorByName(tsSColorTabs.Items(0).Name.Substring(2))
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the existing page if a control with that key is already in pnlColorSelectors.
    ''' Otherwise it creates one. The result is Nothing when creation fails.
    ''' </summary>
    Private Function CreateSelectorPage(PageID As String) As DialogPage
        Dim newPage As DialogPage
        If pnlColorSelectors.Controls.ContainsKey(PageID) Then
            newPage = CType(pnlColorSelectors.Controls(PageID), DialogPage)
        Else
            Try
                ' The page type is found by its full name, so PageID must match a class in
                ' Zentavia.NPS. Any failure to create it yields Nothing instead of throwing.
                newPage = NewObjectByName(Of DialogPage)("Zentavia.NPS." & PageID)
                If TypeOf newPage Is IColorPicker Then
                    ' Pages that implement IColorPicker get this form as their host, so they can
                    ' call back into it.
                    DirectCast(newPage, IColorPicker).Host = Me
                End If
            Catch ex As Exception
                newPage = Nothing
            End Try

            If newPage IsNot Nothing Then
                ' New pages start hidden, and the Name is set to PageID so that later ContainsKey
                ' and indexer lookups find them.
                newPage.Visible = False
                newPage.Name = PageID
                DebMsg("Added color selector: " & PageID & " dimensions " & newPage.Size.ToString, NPSDebugMessageType.PlainText)
                pnlColorSelectors.Controls.Add(newPage)
            End If
        End If

        Return newPage
    End Function

    ''' <summary>
    ''' Lets the page run its unload logic before it is removed from the panel and disposed. Unknown
    ''' IDs are ignored.
    ''' </summary>
    Private Sub DestroySelectorPage(PageID As String)
        If pnlColorSelectors.Controls.ContainsKey(PageID) Then
            Dim page As Control = pnlColorSelectors.Controls(PageID)
            If TypeOf page Is DialogPage Then
                CType(page, DialogPage).DoUnload(Me, New EventArgs)
            End If
            pnlColorSelectors.Controls.Remove(page)
            page.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds every selector entry point from the GetAllColorSelectors result: the page, a list
    ''' view row holding the page ID in its second column, a navigation button and a Mode menu item.
    ''' </summary>
    Private Sub LoadSelectorButtons()

        Dim selectorButton As ToolStripButton
        Dim selectorMenu As ToolStripMenuItem
        Dim selectorpage As DialogPage


        Selectors = GetAllColorSelectors(False)

        tsSColorTabs.Items.Clear() 'might not delete
        mnuMode.DropDownItems.Clear()
        lvwSelectors.Items.Clear()
        tbAddToFavorites.Enabled = False
        ' In safe mode no selectors are created and the load-selectors command is disabled, which
        ' leaves the strip empty and shows pnlSafe below.
        If StartupArgs.SafeMode = False Then
            For Each selectorInfo As ColorPickerInfo In Selectors.Values
                Try
                    If pnlColorSelectors.Controls.ContainsKey(selectorInfo.PageID) = False Then
                        selectorpage = CreateSelectorPage(selectorInfo.PageID)
                    End If

                    Dim lvitem As New ListViewItem(selectorInfo.DisplayName)
                    lvitem.SubItems.Add(selectorInfo.PageID)
                    lvwSelectors.Items.Add(lvitem)

                    selectorButton = AddSelectorButton(selectorInfo.DisplayName, selectorInfo.PageID)
                    selectorMenu = AddSelectorMenu(selectorInfo.DisplayName, selectorInfo.PageID)
                    ' The Add to Favorites button is enabled only when the favorites page is among
                    ' the selectors.
                    If selectorInfo.PageID = "pagFavorites" Then tbAddToFavorites.Enabled = True

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Next
        Else
            cmdLoadSelectors.Enabled = False
        End If

        pnlSafe.Visible = False
        ' With no buttons, pnlSafe is placed over the selector area in place of any page.
        If tsSColorTabs.Items.Count = 0 Then
            pnlSafe.Visible = True
            pnlSafe.Left = 0
            pnlSafe.Top = 0
            pnlSafe.Width = pnlColorSelectors.ClientSize.Width
            pnlSafe.Height = ClientSize.Height
            pnlSafe.BringToFront()
            lblColorSelectorName.Text = ""
            txtDescription.Text = ""
        Else
            ' Resets the strip to its first row. NavScrollTo reads the first button's height, so
            ' it is called only when at least one button exists.
            NavScrollTo(0)
        End If
        UpdateNavScrollState()
    End Sub

    ''' <summary>
    ''' The button Name is "tb" plus the page ID, which ColorSelector_Click strips to find the
    ''' selector. The tooltip is looked up in Selectors by that ID.
    ''' </summary>
    Private Function AddSelectorButton(Caption As String, SelectorName As String) As ToolStripButton
        Dim tbButton As New ToolStripButton
        tbButton.Text = Caption
        tbButton.Name = "tb" & SelectorName
        tbButton.ToolTipText = Selectors(SelectorName).Description
        tbButton.Padding = New Padding(3, 2, 3, 2)
        tbButton.Margin = New Padding(0, 1, 0, 1)
        tbButton.AutoSize = False
        ' The size scales with the form's DPI factor. For example, a factor of 1.5 gives a width
        ' of 165, and a height of CInt(34.5) = 34, because CInt rounds halves to the even number.
        tbButton.Width = CInt(110.0F * FormScaleFactor.Width)
        tbButton.Height = CInt(23.0F * FormScaleFactor.Height)
        tbButton.TextAlign = ContentAlignment.MiddleLeft
        tsSColorTabs.Items.Add(tbButton)
        AddHandler tbButton.Click, AddressOf ColorSelector_Click
        Return tbButton
    End Function

    Private Function AddSelectorMenu(Caption As String, SelectorName As String) As ToolStripMenuItem
        Dim selectorMenu As New ToolStripMenuItem
        selectorMenu.Text = Caption
        ' The "mnuMode" prefix is stripped again by mnuMode_Click.
        selectorMenu.Name = "mnuMode" & SelectorName
        mnuMode.DropDownItems.Add(selectorMenu)
        AddHandler selectorMenu.Click, AddressOf mnuMode_Click
        Return selectorMenu
    End Function

    ''' <summary>
    ''' The Up and Down arrow keys scroll the selector strip only while the navigation area has
    ''' focus.
    ''' </summary>
    Private Sub ScrollClickHandler(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If pnlNavigation.Focused Or pnlNavigationButtons.Focused Or tsSColorTabs.Focused Then
            If e.KeyCode = Keys.Up Then
                cmdNavScrollUp_Click(sender, e)
            End If
            If e.KeyCode = Keys.Down Then
                cmdNavScrollDown_Click(sender, e)
            End If
        End If
    End Sub

    Private Sub cmdNavScrollUp_Click(sender As Object, e As EventArgs) Handles cmdNavScrollUp.Click
        If cmdNavScrollUp.Enabled Then
            ' Moves the strip down by one button row, which is the first button's height plus its
            ' vertical margins. For example, 23 + 1 + 1 = 25 pixels at 100% scaling.
            tsSColorTabs.Top += (tsSColorTabs.Items(0).Height + tsSColorTabs.Items(0).Margin.Top + tsSColorTabs.Items(0).Margin.Bottom)
            UpdateNavScrollState()
        End If
    End Sub

    Private Sub cmdNavScrollDown_Click(sender As Object, e As EventArgs) Handles cmdNavScrollDown.Click
        If cmdNavScrollDown.Enabled Then
            tsSColorTabs.Top -= (tsSColorTabs.Items(0).Height + tsSColorTabs.Items(0).Margin.Top + tsSColorTabs.Items(0).Margin.Bottom)
            UpdateNavScrollState()
        End If
    End Sub

    ''' <summary>
    ''' Up is enabled while the strip's top is above the panel. Down is enabled while the strip's
    ''' bottom extends at least 10 pixels past the visible height. For example, with a client height
    ''' of 200, a top of -50 and a strip height of 275, the bottom is 225, which is at least 210, so
    ''' Down is enabled.
    ''' </summary>
    Private Sub UpdateNavScrollState()
        If tsSColorTabs.Top < 0 Then
            cmdNavScrollUp.Enabled = True
        Else
            cmdNavScrollUp.Enabled = False
        End If
        If tsSColorTabs.Top + tsSColorTabs.Height >= pnlNavigationButtons.ClientSize.Height + 10 Then
            cmdNavScrollDown.Enabled = True
        Else
            cmdNavScrollDown.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Scrolls only if the button lies outside the rows between the first and last visible rows.
    ''' For example, with rows of 25 pixels, a panel height of 200 and a top of -50, the visible
    ''' rows are 2 through 9. Index 12 sets the top to -(12-8+1)*25 = -125, making it the last row;
    ''' index 1 sets the top to -25. An index equal to either edge row leaves the top unchanged.
    ''' </summary>
    Private Sub NavScrollTo(ButtonIndex As Integer)
        Dim ButtonHeight As Integer = tsSColorTabs.Items(0).Height + tsSColorTabs.Items(0).Margin.Top + tsSColorTabs.Items(0).Margin.Bottom
        Dim NavHeight As Integer = pnlNavigationButtons.Height \ ButtonHeight
        Dim VisibleTop As Integer = -tsSColorTabs.Top \ ButtonHeight
        Dim VisibleBottom As Integer = (-tsSColorTabs.Top + pnlNavigationButtons.ClientSize.Height) \ ButtonHeight - 1
        If ButtonIndex <= VisibleTop Or ButtonIndex >= (VisibleBottom) Then
            If ButtonIndex > VisibleBottom Then
                tsSColorTabs.Top = -(ButtonIndex - NavHeight + 1) * ButtonHeight
            ElseIf ButtonIndex < VisibleTop Then
                tsSColorTabs.Top = -ButtonIndex * ButtonHeight
            End If
        End If
        DebMsg("top = " & VisibleTop & vbNewLine &
               " cur = " & ButtonIndex & vbNewLine &
               " bottom = " & VisibleBottom & vbNewLine &
               " newtop = " & tsSColorTabs.Top,
               NPSDebugMessageType.PlainText)
        UpdateNavScrollState()
    End Sub

    Private Sub pnlNavigationButtons_MouseWheel(sender As Object, e As MouseEventArgs) Handles tsSColorTabs.MouseWheel,
                                                                                              pnlNavigationButtons.MouseWheel,
                                                                                              Me.MouseWheel
        ' A negative Delta, from rolling the wheel toward the user, scrolls down. Each wheel event
        ' moves exactly one row whatever its magnitude.
        If e.Delta < 0 Then
            cmdNavScrollDown_Click(sender, e)
        Else
            cmdNavScrollUp_Click(sender, e)
        End If
    End Sub


    ''' <summary>
    ''' Opens the standard Windows color dialog, starting from the current color, and takes its
    ''' color back as CurColor.
    ''' </summary>
    Private Sub cmdOSDialog_Click(sender As Object, e As EventArgs) Handles cmdOSDialog.Click
        dlgColor.AllowFullOpen = True
        dlgColor.AnyColor = True
        dlgColor.Color = CurColor
        dlgColor.ShowDialog()

        CurColor = dlgColor.Color
        UpdateColorDisplay()
    End Sub

    Private Sub mnuFileSelect_Click(sender As Object, e As EventArgs) Handles mnuFileSelect.Click
        cmdOK_Click(sender, e)
    End Sub

    Private Sub mnuFileCancel_Click(sender As Object, e As EventArgs) Handles mnuFileCancel.Click
        cmdCancel_Click(sender, e)
    End Sub

    Private Sub ToolStripContainer_ContentPanel_Paint(sender As Object, e As PaintEventArgs)
        DrawPanelGradient(ToolStripContainer.ContentPanel, e.Graphics, LinearGradientMode.Vertical)
    End Sub

    Private Sub pnlLoading_Paint(sender As Object, e As PaintEventArgs) Handles pnlLoading.Paint
        DrawPanelGradient(pnlLoading, e.Graphics, LinearGradientMode.Vertical)
    End Sub

    ''' <summary>
    ''' The timer is disabled first, so each time it is enabled it triggers exactly one LoadForm.
    ''' </summary>
    Private Sub tmrLoad_Tick(sender As Object, e As EventArgs) Handles tmrLoad.Tick
        tmrLoad.Enabled = False
        LoadForm()
    End Sub

    Private Sub mnuViewToolbars_Click(sender As Object, e As EventArgs) Handles _
        mnuViewToolbarsMenuBar.Click,
        mnuViewToolbarsDialogViews.Click,
        mnuViewToolbarsCommands.Click
        ' Toggles the clicked View menu item. The rest of its name after "mnuViewToolbars", in
        ' lower case, selects which bar to show or hide, and the matching context-menu item is
        ' kept in step.
        If sender Is Nothing Then Exit Sub
        Dim tmpname As String
        Dim mnu As ToolStripMenuItem
        mnu = CType(sender, ToolStripMenuItem)
        mnu.Checked = Not mnu.Checked
        tmpname = Microsoft.VisualBasic.Right(mnu.Name, Len(mnu.Name) - Len("mnuViewToolbars")).ToLower
        Select Case tmpname
            Case "menubar"
                MainMenu.Visible = mnu.Checked
                mnuCToolbarsMenuBar.Checked = mnu.Checked
            Case "dialogviews"
                tsDialogViews.Visible = mnu.Checked
                mnuCToolbarsDialogViews.Checked = mnu.Checked
            Case "commands"
                tsCommands.Visible = mnu.Checked
                mnuCToolbarsCommands.Checked = mnu.Checked
            Case "statusbar"
                sb.Visible = mnu.Checked
                mnuCToolbarsStatusBar.Checked = mnu.Checked
        End Select
        ' Bar visibility changes the toolstrip panel sizes, so the window is refitted.
        ResizeForm()
    End Sub

    Private Sub mnuCToolbars_Click(sender As Object, e As EventArgs) Handles _
        mnuCToolbarsMenuBar.Click,
        mnuCToolbarsDialogViews.Click,
        mnuCToolbarsCommands.Click
        If sender Is Nothing Then Exit Sub
        Dim tmpname As String
        Dim mnu As ToolStripMenuItem
        mnu = CType(sender, ToolStripMenuItem)
        tmpname = Microsoft.VisualBasic.Right(mnu.Name, Len(mnu.Name) - Len("mnuCToolbars"))
        ' Finds the View menu item with the same suffix (searching nested items) and runs it
        ' through the View handler, so both menus toggle together. A matching View item must
        ' exist, because the code indexes the first result.
        Dim mnuViewToolbar As ToolStripMenuItem = CType(mnuViewToolbars.DropDownItems.Find("mnuViewToolbars" & tmpname, True)(0), ToolStripMenuItem)
        mnuViewToolbars_Click(mnuViewToolbar, e)
    End Sub

    Private Sub mnuMode_Click(sender As Object, e As EventArgs) Handles _
            mnuModeWheel.Click,
            mnuModePlane.Click,
            mnuModeBasic.Click,
            mnuModeRGBMixer.Click,
            mnuModeAlpha.Click,
            mnuModeCMYK.Click,
            mnuModeHSVMixer.Click,
            mnuModeGHSV.Click,
            mnuModeGray.Click,
            mnuModeWater.Click,
            mnuModeCustom.Click,
            mnuModeTones.Click,
            mnuModeScreen.Click,
            mnuModeWeb.Click,
            mnuModeVariations.Click,
            mnuModeSystem.Click,
            mnuModeGRGB.Click,
            mnuModeYUV.Click,
            mnuModeLab.Click,
            mnuModeEval.Click,
            mnuModeBitwise.Click
        Dim selector As String
        ' Drops the 7-character "mnuMode" prefix to get the selector name.
        selector = Microsoft.VisualBasic.Right(DirectCast(sender, ToolStripMenuItem).Name, Len(DirectCast(sender, ToolStripMenuItem).Name) - Len("mnuMode"))
        LoadSelectorByName(selector)
    End Sub

    Private Sub zLoadColorSelectorByName(Name As String)
        LoadSelectorByName(Name)
    End Sub

    Private Sub ColorSelector_Click(sender As Object, e As EventArgs)
        If sender Is Nothing Then Exit Sub
        Dim selector As String
        Dim btn As ToolStripButton
        btn = CType(sender, ToolStripButton)
        ' Drops the 2-character "tb" prefix added by AddSelectorButton to get the page ID.
        selector = Microsoft.VisualBasic.Right(btn.Name, Len(btn.Name) - 2)
        LoadSelectorByName(selector)
    End Sub

    Private Sub ColorChangeHandler(sender As Object, e As ColorChangeEventArgs)
        ' Changes raised while IsShowingSelector is set are ignored, so a selector being shown
        ' cannot overwrite CurColor.
        If IsShowingSelector Then Return
        CurColor = e.Color
        UpdateColorDisplay()
    End Sub


    Private Sub RefreshCurrentSelector()
        If CurrentSelectorPage IsNot Nothing Then
            ' Pushes the current color into the visible page, which must implement IColorPicker.
            ' With no page loaded, it loads the last selector by name if one is known.
            CType(CurrentSelectorPage, IColorPicker).InitializeWithColor(CurColor)
        ElseIf ColorSelectorName <> "" Then
            LoadSelectorByName(ColorSelectorName)
        End If
    End Sub

End Class
