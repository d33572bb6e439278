' Implements the menus, message strip, warning menu item, status bar and window sizing of the main
' painting form. The Window menu and the warning menu are rebuilt from the shared NPSInstances and
' SystemWarnings collections each time they are shown. Each generated menu item carries a key in
' its Tag (instance index, warning ID, dialog name or URL), and the shared click handler reads
' that key back to act. The dialog strip's buttons instead keep their callback delegates in Tag so
' the handlers can be detached later. LastWindowState, recorded by the Layout handler, is what
' restores a minimized window. The default size chosen in ResizeWindowFromSettings is bounded by
' MinimumSize, so it relies on SetMinimumWindowSize having already set it.
Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form
    Implements ISkinnable
    Implements IWarningDisplay

#Region "Menu Handlers"
    ''' <summary>
    ''' Draws the shortcut text by hand, right-aligned: x is the item width minus the measured text
    ''' width, the right padding and a further 27 pixels, and y is the top padding. For example,
    ''' width 250, text width 60 and padding 2 give x = 161.
    ''' </summary>
    Private Sub CustomShortcutKeyDisplayStringPaintHandler(sender As Object, e As PaintEventArgs) Handles mnuFileNewFromTemplate.Paint
        Dim MenuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

        Using TextBrush As New SolidBrush(MenuItem.ForeColor)
            e.Graphics.DrawString(
                MenuItem.ShortcutKeyDisplayString,
                MenuItem.Font,
                TextBrush,
                New Point((MenuItem.Width - e.Graphics.MeasureString(MenuItem.ShortcutKeyDisplayString, MenuItem.Font).Width - MenuItem.Padding.Right - 27), MenuItem.Padding.Top)
            )
        End Using
    End Sub

    Private Sub cmdMessageClose_Click(sender As Object, e As EventArgs) Handles cmdMessageClose.Click
        tsMessage.Visible = False
    End Sub

#Region "Help Menu"
    Private Sub mnuHelpVisitNPSWebsite_Click(sender As Object, e As EventArgs) Handles mnuHelpVisitNPSWebsite.Click
        LaunchNPSOnline("", "", False)
    End Sub

    Private Sub mnuPRFeedback_Click(sender As Object, e As EventArgs) Handles mnuPRFeedback.Click
        ShowFeedbackDialog("", "", "")
    End Sub

    Private Sub mnuHelpAbout_Click(sender As Object, e As EventArgs) Handles mnuHelpAbout.Click
        ShowAboutBox(Me, True)
    End Sub
#End Region

    Private Sub mnuFileBrowse_Click(sender As Object, e As EventArgs) Handles mnuFileBrowse.Click
        ErrNotImplemented("BrowseForFile", Nothing)
    End Sub

#Region "Window Menu"
    Private Sub mnuWindow_DropDownOpening(sender As Object, e As EventArgs) Handles mnuWindow.DropDownOpening
        ' An InstanceCount of -1 means no instance list to manage. The notice is removed by name
        ' before it is added, so reopening the menu never stacks copies, and both bulk commands
        ' are disabled.
        If InstanceCount = -1 Then
            Dim message As ToolStripMenuItem = New ToolStripMenuItem("Window management not available")
            message.Visible = True
            message.Enabled = False
            message.Name = "mnuWindowNotice"
            mnuWindow.DropDownItems.RemoveByKey(message.Name)
            mnuWindow.DropDownItems.Add(message)
            mnuWindowRestoreAll.Enabled = False
            mnuWindowCloseAll.Enabled = False
        End If

        ' Only items with a Tag are disposed, and the generated window entries are the ones that
        ' carry one. The notice has no Tag, so it survives. Walking from the end keeps the indices
        ' still to visit valid as disposed items leave the collection.
        For i = mnuWindow.DropDownItems.Count - 1 To 0 Step -1
            If i > mnuWindow.DropDownItems.Count - 0 Then Exit For
            Dim Item As ToolStripItem = mnuWindow.DropDownItems(i)
            If Item.Tag Is Nothing Then Continue For
            Item.Dispose()
        Next
        Dim WindowNumber As Integer
        Dim WindowItem As ToolStripMenuItem
        Dim WindowName As String
        ' Builds one entry per open instance. For example, a second window showing "a.png" with
        ' unsaved changes becomes "*a.png", and a window with no document shows "(No document
        ' open)". The entry for this form is checked.
        For Each Window As frmPaint In NPSInstances
            WindowNumber += 1
            WindowName = Window.GetDocumentName
            If WindowName = "" Then WindowName = "(No document open)"
            If Window.Canvas.IsImageModified Then WindowName = "*" & WindowName
            WindowItem = New ToolStripMenuItem
            WindowItem.Name = "mnuWindow" & WindowNumber
            WindowItem.Text = WindowName
            WindowItem.ForeColor = SkinColorTable.MenuText

            ' The entry's index in NPSInstances is the key that mnuWindowX_Click uses to find the
            ' window again.
            WindowItem.Tag = NPSInstances.IndexOf(Window)
            WindowItem.Visible = True

            If Window.Equals(Me) Then WindowItem.Checked = True

            mnuWindow.DropDownItems.Add(WindowItem)
            AddHandler WindowItem.Click, AddressOf mnuWindowX_Click
        Next

        ' Each of these fixed items is inserted at the position just before whatever is currently
        ' the last item in the drop-down.
        mnuWindow.DropDownItems.Insert(mnuWindow.DropDownItems.Count - 1, mnuWindowSeparator)
        mnuWindow.DropDownItems.Insert(mnuWindow.DropDownItems.Count - 1, mnuWindowRestoreAll)
        mnuWindow.DropDownItems.Insert(mnuWindow.DropDownItems.Count - 1, mnuWindowCloseAll)
    End Sub

    Private Sub mnuWindowX_Click(sender As Object, e As EventArgs)
        Dim Item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim Window As frmPaint = NPSInstances(Item.Tag)

        ' Restores to LastWindowState rather than to Normal, so a window minimized while maximized
        ' comes back maximized.
        If Window.WindowState = FormWindowState.Minimized Then Window.WindowState = Window.LastWindowState
        Window.BringToFront()
    End Sub

    Private Sub mnuWindowRestoreAll_Click(sender As Object, e As EventArgs) Handles mnuWindowRestoreAll.Click
        For Each Instance As frmPaint In NPSInstances
            If Instance.WindowState = FormWindowState.Minimized Then Instance.WindowState = Instance.LastWindowState
            Instance.BringToFront()
        Next
    End Sub

    Private Sub mnuWindowCloseAll_Click(sender As Object, e As EventArgs) Handles mnuWindowCloseAll.Click
        mnuFileCloseAll_Click(sender, e)
    End Sub
#End Region

#Region "Tools Menu"
    Private Sub mnuToolsBrowser_Click(sender As Object, e As EventArgs)
        ShowBrowserForBrowsing(Nothing)
    End Sub
#End Region

    Private Sub tmrStatusTime_Tick(sender As Object, e As EventArgs) Handles tmrStatusTime.Tick
        ' Shows a time such as "3:07 PM". The timer stops after one tick, so each Start yields
        ' exactly one update.
        sbTime.Text = Format(Now, "h:mm tt")
        tmrStatusTime.Stop()
    End Sub

    Private Sub mnuHelpUpdateNPS_Click(sender As Object, e As EventArgs) Handles mnuHelpUpdateNPS.Click
        LaunchNPSOnline("update", "version=%VER%", True)
    End Sub

    Private Sub mnuHelpReportBug_Click(sender As Object, e As EventArgs) Handles mnuHelpReportBug.Click
        LaunchNPSOnline("bugs", "version=%VER%", True)
    End Sub

#Region "Configuration Dialog Menu Handlers"
    Private Sub tsStandardHelp_Click(sender As Object, e As EventArgs) Handles tsStandardHelp.Click
        mnuHelpContents_Click(sender, e)
    End Sub

    Private Sub mnuHelpSendFeedback_Click(sender As Object, e As EventArgs) Handles mnuHelpSendFeedback.Click
        mnuPRFeedback_Click(sender, e)
    End Sub

    Private Sub ConfigurationDialogMenuHandler(sender As Object, e As EventArgs)
        Try
            ' The Tag holds the dialog's InternalName, set in LoadConfigMenus. An open dialog is
            ' only raised to the front. Otherwise settings are saved first, then the dialog is
            ' shown owned by this form. Any exception is reported through ShowError instead of
            ' leaving the event handler.
            Dim ConfigurationForm As NPSConfigurationDialog = GetConfigurationDialog(CType(sender, ToolStripMenuItem).Tag)
            If ConfigurationForm.Visible Then
                ConfigurationForm.BringToFront()
            Else
                SaveSettings()
                ConfigurationForm.Show(Me)
            End If

        Catch ex As Exception
            ShowError("ConfigurationDialogMenuHandler", ex, "", "", False, False)
        End Try

    End Sub

    Private Sub LoadConfigMenus()
        ' Dialog data is loaded on first use. If it is still Nothing afterward, no items are
        ' added. Nothing clears earlier entries, so each call appends another full set.
        If ConfigurationDialogs Is Nothing Then LoadConfigurationDialogs()
        If ConfigurationDialogs IsNot Nothing Then
            For Each ConfigDialog As NPSConfigurationDialogData In ConfigurationDialogs
                Dim ToolsItem As ToolStripMenuItem = New ToolStripMenuItem()
                ToolsItem.Text = ConfigDialog.Title
                ToolsItem.Tag = ConfigDialog.InternalName
                AddHandler ToolsItem.Click, AddressOf ConfigurationDialogMenuHandler
                mnuTools.DropDownItems.Add(ToolsItem)
            Next
        End If
    End Sub

    Private Sub mnuHelpIndex_Click(sender As Object, e As EventArgs) Handles mnuHelpIndex.Click
        ShowHelp("", HelpNavigator.Index, Me, False, False)
    End Sub

    Private Sub mnuHelpSearch_Click(sender As Object, e As EventArgs) Handles mnuHelpSearch.Click
        ShowHelp("", HelpNavigator.Find, Me, False, False)
    End Sub

    Private Sub mnuHelpContents_Click(sender As Object, e As EventArgs) Handles mnuHelpContents.Click
        ShowHelp("", HelpNavigator.Topic, Me, False, False)
    End Sub
#End Region

#Region "Help Menu"
    Private Sub mnuHelpSystemInformation_Click(sender As Object, e As EventArgs) Handles mnuHelpSystemInformation.Click
        frmSystemInfo.ShowDialog(Me)
    End Sub
#End Region

    Private Sub LoadNPSOnlineLinks()
        AddNPSOnlineLink("About", NPSURL("portal") & "?action=nps.about")
        AddNPSOnlineLink("Features", "http://paintstudio.example/portal.php?action=nps.features")
        AddNPSOnlineLink("Color Tools", "http://paintstudio.example/portal.php?action=nps.colortools")
        AddNPSOnlineLink("Screenshots", "http://paintstudio.example/portal.php?action=nps.screenshots")
        AddNPSOnlineLink("FAQ", "http://paintstudio.example/portal.php?action=nps.faq")
        AddNPSOnlineLink("Support", "http://paintstudio.example/portal.php?action=nps.support")
        AddNPSOnlineLink("Donate to the developer", "http://paintstudio.example/portal.php?action=nps.donate")
    End Sub

    ''' <summary>
    ''' The URL travels in the Tag and is read back by NPSOnlineLinkHandler. Each link reuses the
    ''' website item's icon. Any exception is swallowed, so a link that fails is simply left out.
    ''' </summary>
    Private Sub AddNPSOnlineLink(Text As String, URL As String)
        Try
            Dim ToolsItem As ToolStripMenuItem = New ToolStripMenuItem()
            ToolsItem.Text = Text
            ToolsItem.Tag = URL
            ToolsItem.Image = mnuHelpVisitNPSWebsite.Image
            AddHandler ToolsItem.Click, AddressOf NPSOnlineLinkHandler
            mnuHelpNPSOnline.DropDownItems.Add(ToolsItem)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The sender is typed as ToolStripMenuItem, which holds because this handler is attached only
    ''' to items built in AddNPSOnlineLink. Errors from launching the URL are ignored.
    ''' </summary>
    Private Sub NPSOnlineLinkHandler(sender As ToolStripMenuItem, e As EventArgs)
        Try
            LaunchURL(sender.Tag)
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Tool Buttons"
#Region "Message Strip"
    Private Sub ShowDialogStrip(Title As String, Text As String,
                                Optional Button1Text As String = "", Optional Button1Description As String = "", Optional Button1Callback As System.EventHandler = Nothing,
                                Optional Button2Text As String = "", Optional Button2Description As String = "", Optional Button2Callback As System.EventHandler = Nothing,
                                Optional Button3Text As String = "", Optional Button3Description As String = "", Optional Button3Callback As System.EventHandler = Nothing,
                                Optional NoClose As Boolean = False, Optional DocumentSpecific As Boolean = False)
        ' Closing a visible strip first detaches the previous callbacks, so a click never fires
        ' handlers left over from an earlier message.
        If tsDialog.Visible Then CloseDialogStrip()
        DocumentSpecificDialogStrip = DocumentSpecific

        tsDialogTitle.Text = Title
        tsDialogText.Text = Text
        ' A button appears only when its text is non-empty. Its callback is kept in Tag so that
        ' CloseDialogStrip can remove exactly the delegate added here.
        If Not Button1Text = "" Then
            tsDialogButton1.Visible = True
            tsDialogButton1.Text = Button1Text
            tsDialogButton1.ToolTipText = Button1Description
            tsDialogButton1.Tag = Button1Callback
            AddHandler tsDialogButton1.Click, Button1Callback
        Else
            tsDialogButton1.Visible = False
        End If

        If Not Button2Text = "" Then
            tsDialogButton2.Visible = True
            tsDialogButton2.Text = Button2Text
            tsDialogButton2.ToolTipText = Button2Description
            tsDialogButton2.Tag = Button2Callback
            AddHandler tsDialogButton2.Click, Button2Callback
        Else
            tsDialogButton2.Visible = False
        End If

        If Not Button3Text = "" Then
            tsDialogButton3.Visible = True
            tsDialogButton3.Text = Button3Text
            tsDialogButton3.ToolTipText = Button3Description
            tsDialogButton3.Tag = Button3Callback
            AddHandler tsDialogButton3.Click, Button3Callback
        Else
            tsDialogButton3.Visible = False
        End If

        tsDialogClose.Visible = Not NoClose

        ' Places the strip 8 pixels below the standard toolbar, which sits below the menu strip
        ' (its Top already counts the menu). For example, toolbar top 24 and height 25 give 57.
        tsDialog.Top = tsStandard.Top + tsStandard.Height + 8
        tsDialog.Visible = True

        ' A message wider than the room the title and buttons leave (Mono's fonts are wider) goes
        ' onto two lines, split at the last space before its middle, and the strip grows to hold them.
        Dim Room As Integer = ClientSize.Width - tsDialog.Padding.Horizontal - tsDialog.Items.Cast(Of ToolStripItem).Where(Function(i) i IsNot tsDialogText AndAlso i.Available).Sum(Function(i) i.Width + i.Margin.Horizontal)
        If tsDialogText.Width + tsDialogText.Margin.Horizontal > Room Then
            ' LastIndexOf searches backward from the middle index. "Save changes before closing"
            ' (27 characters) starts at index 13, finds the space at 12, and splits into "Save
            ' changes" and "before closing".
            Dim Cut As Integer = Text.LastIndexOf(" ", Text.Length \ 2)
            tsDialogText.Text = Text.Substring(0, Cut) & vbCrLf & Text.Substring(Cut + 1)
            ' The strip height becomes the two-line label height plus its vertical margin and the
            ' strip's vertical padding.
            tsDialog.Height = tsDialogText.Height + tsDialogText.Margin.Vertical + tsDialog.Padding.Vertical
        End If
    End Sub

    Private Sub CloseDialogStrip()
        ' Removes the delegates stored in each button's Tag by ShowDialogStrip. The
        ' document-specific flag is also reset, so a closed strip never counts as tied to a
        ' document.
        RemoveHandler tsDialogButton1.Click, CType(tsDialogButton1.Tag, EventHandler)
        RemoveHandler tsDialogButton2.Click, CType(tsDialogButton2.Tag, EventHandler)
        RemoveHandler tsDialogButton3.Click, CType(tsDialogButton3.Tag, EventHandler)

        tsDialog.Visible = False
        DocumentSpecificDialogStrip = False
    End Sub

    Private Sub tsDialogClose_Click(sender As Object, e As EventArgs) Handles tsDialogClose.Click
        CloseDialogStrip()
    End Sub
#End Region
#End Region

#Region "Warnings"
    Private Sub CheckWarnings()
        ' Before the startup warnings have been processed, the full system check runs. After that,
        ' only the menu is redrawn from the existing SystemWarnings.
        If Not ProcessedStartupWarnings Then
            CheckSystemWarnings()
        Else
            RenderWarnings()
        End If
    End Sub

    Private Sub ValidationCallback()

    End Sub

    Public Sub RenderWarnings() Implements IWarningDisplay.RenderWarnings
        ' The submenu is emptied and the top-level click handler detached first, so repeated
        ' renders never stack handlers on mnuSystemWarning.
        mnuSystemWarning.DropDownItems.Clear()
        RemoveHandler mnuSystemWarning.Click, AddressOf WarningClickHandler
        ' With no warnings the item is hidden. With one, the top-level item itself is clickable
        ' and carries the warning ID. With several, it only opens a drop-down, and each child
        ' carries its own ID.
        If SystemWarnings.Count = 0 Then
            mnuSystemWarning.Visible = False
        ElseIf SystemWarnings.Count = 1 Then
            Dim warning As KeyValuePair(Of String, NPSSystemWarning) = SystemWarnings.FirstOrDefault
            Dim message As NPSSystemWarning = warning.Value

            mnuSystemWarning.Text = message.Title
            mnuSystemWarning.Tag = message.ID

            AddHandler mnuSystemWarning.Click, AddressOf WarningClickHandler

            mnuSystemWarning.Visible = True
        Else
            mnuSystemWarning.Text = "Multiple issues found"
            mnuSystemWarning.Visible = True
            For Each message As NPSSystemWarning In SystemWarnings.Values
                Dim item As ToolStripMenuItem = New ToolStripMenuItem
                item.Text = message.Title
                item.Tag = message.ID
                item.Image = mnuSystemWarning.Image
                AddHandler item.Click, AddressOf WarningClickHandler
                mnuSystemWarning.DropDownItems.Add(item)
            Next
        End If
    End Sub

    Private Sub WarningClickHandler(sender As Object, e As EventArgs)
        If TypeOf sender Is ToolStripItem Then
            ' The Tag holds the warning ID set in RenderWarnings. A warning without a callback
            ' makes the click do nothing; otherwise the callback receives this form.
            Dim ID As String = CType(sender, ToolStripItem).Tag
            Dim message As NPSSystemWarning = SystemWarnings(ID)
            If message Is Nothing Then Exit Sub
            If message.Callback Is Nothing Then Exit Sub
            message.Callback.Invoke(Me)
        End If
    End Sub

#End Region

    Private Sub frmPaint_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' The side and bottom panels are invalidated so they repaint at the new size.
        LeftPanel.Invalidate()
        RightPanel.Invalidate()
        BottomPanel.Invalidate()
    End Sub


    Dim FlashInProgress As Boolean
    ''' <summary>
    ''' Blocks the caller for 500 ms while fading the item's red background from full to zero alpha.
    ''' Ticks are 100 ns, so dividing by 10000 gives milliseconds; at 250 ms Progress is 0.5 and the
    ''' alpha is about 128. Refresh is called on each pass because the loop does not return to the
    ''' message loop. The FlashInProgress flag makes any nested call return at once.
    ''' </summary>
    Private Sub FlashButton(btn As ToolStripItem, Optional FlashStatus As Boolean = False)
        Dim CurrentTick As Long
        Dim StopTick As Long
        Dim Progress As Double
        Dim TotalDuration As Integer

        If FlashInProgress Then Exit Sub

        CurrentTick = Now.Ticks
        TotalDuration = 500
        FlashInProgress = True
        Do Until StopTick >= TotalDuration
            StopTick = (Now.Ticks - CurrentTick) / 10000
            ' Clamping StopTick keeps Progress at most 1, so the final pass paints alpha 0 and the
            ' loop ends exactly at 500 ms.
            If StopTick > TotalDuration Then StopTick = TotalDuration

            Progress = StopTick / TotalDuration

            btn.BackColor = Color.FromArgb((1 - Progress) * 255, 255, 0, 0)
            btn.Owner.Refresh()
            If FlashStatus Then
                ' With FlashStatus the status bar shares the button's fading color and is
                ' refreshed on the same pass.
                StatusBar.BackColor = btn.BackColor
                sbStatus.Invalidate()
                StatusBar.Refresh()
            End If
        Loop
        FlashInProgress = False
        ' After the loop both colors return to Transparent.
        btn.BackColor = Color.Transparent
        If FlashStatus Then StatusBar.BackColor = Color.Transparent
    End Sub

#Region "Status Bar"
    ''' <summary>
    ''' Updates the current status, or changes the current status panel.
    ''' </summary>
    ''' <param name="Text">The text to change the current status to.</param>
    ''' <param name="Panel">The panel to change.</param>
    Private Sub UpdateStatus(Optional Text As String = "Ready", Optional Panel As NPSStatusPanel = NPSStatusPanel.Main)
        ' A panel value with no Case changes nothing. StatusBar.Update still runs, painting any
        ' pending invalidation at once even while the caller keeps the message loop busy.
        Select Case Panel
            Case NPSStatusPanel.Main
                sbStatus.Text = Text
                sbStatus.Invalidate()
            Case NPSStatusPanel.ObjectPosition
                sbCursorPosition.Text = Text
                sbCursorPosition.Invalidate()
            Case NPSStatusPanel.ObjectSize
                sbObjectSize.Text = Text
                sbObjectSize.Invalidate()
            Case NPSStatusPanel.ZoomLevel
                sbZoom.Text = Text
                sbZoom.Invalidate()
            Case NPSStatusPanel.DocumentSize
                sbDocumentSize.Text = Text
                sbDocumentSize.Invalidate()
        End Select

        StatusBar.Update()
    End Sub

#End Region

    Private Sub frmPaint_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        ' Only changes to Bounds are considered. Maximized and Normal are recorded but Minimized
        ' never is, so LastWindowState always names a state worth restoring to.
        If e.AffectedProperty = "Bounds" Then
            If Me.WindowState = FormWindowState.Maximized Then LastWindowState = FormWindowState.Maximized
            If Me.WindowState = FormWindowState.Normal Then LastWindowState = FormWindowState.Normal
        End If
    End Sub

    Private Sub SetMinimumWindowSize()
        ' The width scales only the 485-pixel working area by FormScaleFactor. For example, panels
        ' of 200 and 200 at scale 1.25 give 400 + 606.25, stored as 1006.
        Dim MinWidth As Integer = LeftPanel.Width + RightPanel.Width + 485 * FormScaleFactor.Width
        Dim MinHeight As Integer = tsToolbox.Top + 0 * tsToolbox.Height + pnlToolsAirbrush.Top + pnlToolsAirbrush.Height + StatusBar.Height + (Height - ClientSize.Height) + BottomPanel.Height + ToolstripContainer.TopToolStripPanel.Height + 8

        ' The height used is the smaller of the toolbox plus two airbrush panel heights and the
        ' bottom of the sidebar. To it are added the window frame (Height minus
        ' ClientSize.Height), the bottom panel, the top toolstrip panel and 8 pixels.
        MinHeight = Math.Min(tsToolbox.Height + pnlToolsAirbrush.Height * 2, tsSSidebar.Top + tsSSidebar.Height) + (Height - ClientSize.Height) + BottomPanel.Height + ToolstripContainer.TopToolStripPanel.Height + 8

        Dim ScreenWidth As Integer = Screen.FromControl(Me).WorkingArea.Width
        Dim ScreenHeight As Integer = Screen.FromControl(Me).WorkingArea.Height
        MinimumSize = New Size(MinWidth, MinHeight)
    End Sub

    Private Sub ResizeWindowFromSettings()
        ' A stored size of -1 means none was saved. The default is 75% of the primary working area
        ' but at least 800, bounded by MinimumSize and by the screen size capped at 1920x1080. On
        ' a 1366x768 area the width is 1024, and the height starts at 800, then the bound of 768
        ' applies.
        Dim W As Integer = NPSSettings.ReadSettingInt("Window", "Width", -1) * FormScaleFactor.Width
        If W < 0 Then W = ToBounds(Math.Max(Screen.PrimaryScreen.WorkingArea.Width * 0.75, 800), MinimumSize.Width, Math.Min(Screen.PrimaryScreen.WorkingArea.Width, 1920))

        Dim H As Integer = NPSSettings.ReadSettingInt("Window", "Height", -1) * FormScaleFactor.Height

        If H < 0 Then H = ToBounds(Math.Max(Screen.PrimaryScreen.WorkingArea.Height * 0.75, 800), MinimumSize.Height, Math.Min(Screen.PrimaryScreen.WorkingArea.Height, 1080))

        ' -32768 marks an unsaved position, which centers the window. For example, a 1920-wide
        ' area with W = 1200 gives X = 960 - 600 = 360.
        Dim X As Integer = NPSSettings.ReadSettingInt("Window", "Left", -32768) * FormScaleFactor.Width
        If X <= -32768 Then X = Screen.PrimaryScreen.WorkingArea.Width \ 2 - W \ 2
        Dim Y As Integer = NPSSettings.ReadSettingInt("Window", "Top", -32768) * FormScaleFactor.Height
        If Y <= -32768 Then Y = Screen.PrimaryScreen.WorkingArea.Height \ 2 - H \ 2

        Dim TestP As New Point(X, Y)
        Dim OnScreen As Boolean = False
        ' Only the top-left corner is tested against each screen's full bounds. A corner on no
        ' screen recenters the window on the primary screen.
        For Each Scr As Screen In Screen.AllScreens
            If Scr.Bounds.Contains(TestP) Then OnScreen = True : Exit For
        Next
        If Not OnScreen Then
            X = Screen.PrimaryScreen.WorkingArea.Width \ 2 - W \ 2
            Y = Screen.PrimaryScreen.WorkingArea.Height \ 2 - H \ 2
            TestP = New Point(X, Y)
        End If

        ' With no stored state, small screens (working width 1024 or less) start maximized. A
        ' stored Minimized state is turned into Normal so the window never opens minimized.
        Dim WS As FormWindowState = NPSSettings.ReadSetting(Of FormWindowState)("Window.State", IIf(Screen.PrimaryScreen.WorkingArea.Width <= 1024, FormWindowState.Maximized, FormWindowState.Normal))
        If WS = FormWindowState.Minimized Then WS = FormWindowState.Normal

        Me.Location = TestP
        Me.Size = New Size(W, H)
        Me.WindowState = WS
    End Sub

End Class
