' Handles the main paint form's View, toolbar, Tools and File commands, and custom-paints its side
' panels and status bar. Toolbar visibility goes through SetToolbarVisible, which keeps the
' toolbar, its View menu item and its context menu item in step. It then calls RepositionToolbars,
' which reads only the View menu check marks and lays the visible strips left to right below the
' main menu. UpdatePanels sizes the paint area from whichever of the left, right and bottom panels
' are visible, and it runs after every panel toggle and after leaving full screen. Creating or
' closing a document first prompts to save, then resets form state and updates the instance
' monitor's document name.
Imports System.Drawing.Drawing2D

Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form
    Implements ISkinnable, IWarningDisplay

    ''' <summary>
    ''' The sender is late-bound through Object, so it must expose ClientSize at run time. The
    ''' bottom and right borders are drawn at height - 1 and width - 1 because the last visible
    ''' pixel is one less than the size; for a 100-pixel-wide control the right edge is at x = 99.
    ''' </summary>
    Private Sub PanelBorderPaintHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Each failing statement is skipped and execution continues, so a sender without
        ' ClientSize or a failed draw raises no exception; the lines that fail are simply not
        ' drawn.
        On Error Resume Next

        'Create our black pen, for drawing borders
        Dim BorderPen = New Pen(Color.Black)

        'Draw borders on all four sides of the control
        With e.Graphics
            'Top left to top right
            .DrawLine(BorderPen, 0, 0, sender.clientsize.width, 0)
            'Bottom left to bottom right
            .DrawLine(BorderPen, 0, sender.clientsize.height - 1, sender.clientsize.width, sender.clientsize.height - 1)
            'Left top to left bottom
            .DrawLine(BorderPen, 0, 0, 0, sender.clientsize.height)
            'Right top to right bottom
            .DrawLine(BorderPen, sender.clientsize.width - 1, 0, sender.clientsize.width - 1, sender.clientsize.height)
        End With

        'Dispose of our black pen to free up the object reference
        BorderPen.Dispose()

    End Sub

    ''' <summary>
    ''' The status bar takes the item's Checked value as it stands at this point, and the sender is
    ''' not used. That lets full-screen exit call this with Nothing after setting Checked from
    ''' settings.
    ''' </summary>
    Private Sub mnuViewStatusbar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewStatusbar.Click
        'Set the visibility of the status bar here since clicked from the menu
        StatusBar.Visible = mnuViewStatusbar.Checked
    End Sub

    Private Sub mnuViewPanelRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewPanelRight.Click
        'Set the visibility of the right panel here since clicked from the menu
        RightPanel.Visible = mnuViewPanelRight.Checked
        ' Showing or hiding a docked panel changes the offsets, so the paint area has to be laid
        ' out again.
        UpdatePanels()
    End Sub

    Private Sub mnuViewPanelLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewPanelLeft.Click
        'Set the visibility of the left panel here since clicked from the menu
        LeftPanel.Visible = mnuViewPanelLeft.Checked
        UpdatePanels()
    End Sub

    Private Sub mnuViewPanelBottom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewPanelBottom.Click
        'Set the visibility of the botom panel here since clicked from the menu
        BottomPanel.Visible = mnuViewPanelBottom.Checked
        UpdatePanels()
    End Sub

    ''' <summary>
    ''' Fits the paint area between the visible docked panels inside the toolstrip container's
    ''' content panel. With a 1000x700 client area, a visible 150-wide left panel, a visible
    ''' 200-wide right panel and a hidden bottom panel, the paint area gets Left 150, Width 650 and
    ''' Height 700, and the right panel moves to Left 800.
    ''' </summary>
    Private Sub UpdatePanels()
        'Compute our panel spacing offsets.
        Dim LeftOffset As Integer, RightOffset As Integer, BottomOffset As Integer
        ' A hidden panel contributes an offset of zero, so the paint area grows into its space.
        LeftOffset = If(LeftPanel.Visible, LeftPanel.Width, 0)
        RightOffset = If(RightPanel.Visible, RightPanel.Width, 0)
        BottomOffset = If(BottomPanel.Visible, BottomPanel.Height, 0)

        'Move the paint area to match the left spacing offset
        PaintAreaPanel.Left = LeftOffset

        'Set the width of our paint area based on our left and right offsets
        PaintAreaPanel.Width = ToolstripContainer.ContentPanel.ClientSize.Width - LeftOffset - RightOffset

        Dim toolHeight As Integer = ToolstripContainer.ContentPanel.ClientSize.Height - BottomOffset

        ' The anchor is only touched when the height actually changes.
        If (toolHeight <> PaintAreaPanel.Height) Then
            ' Bottom anchoring is lifted while Height is set and then restored. Re-adding the
            ' anchor makes its distance to the container's bottom edge come from the new height.
            PaintAreaPanel.Anchor = PaintAreaPanel.Anchor And Not (AnchorStyles.Bottom)
            PaintAreaPanel.Height = toolHeight
            PaintAreaPanel.Anchor = PaintAreaPanel.Anchor Or AnchorStyles.Bottom
        End If

        'Update our docked panel's locations and sizes to be inside the offsets
        RightPanel.Left = LeftOffset + PaintAreaPanel.Width
        ' This uses the paint area's height rather than its bottom edge, so the bottom panel sits
        ' directly below it only while the paint area's top is 0.
        BottomPanel.Top = PaintAreaPanel.Height


    End Sub

    Private Sub RightPanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles RightPanel.Paint
        ' The left, right and bottom panels all paint with the same vertical gradient call,
        ' passing their own control.
        DrawPanelGradient(RightPanel, e.Graphics, LinearGradientMode.Vertical)
    End Sub

    Private Sub LeftPanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LeftPanel.Paint
        DrawPanelGradient(LeftPanel, e.Graphics, LinearGradientMode.Vertical)
    End Sub

    Private Sub BottomPanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles BottomPanel.Paint
        DrawPanelGradient(BottomPanel, e.Graphics, LinearGradientMode.Vertical)
    End Sub

    ''' <summary>
    ''' A change of orientation shows up as a size change. The text direction follows it so that a
    ''' vertical strip shows rotated text.
    ''' </summary>
    Private Sub tsMainMenu_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsMainMenu.SizeChanged
        If tsMainMenu.Orientation = Orientation.Horizontal Then
            tsMainMenu.TextDirection = ToolStripTextDirection.Horizontal
        Else
            tsMainMenu.TextDirection = ToolStripTextDirection.Vertical90
        End If
    End Sub


    ''' <summary>
    ''' The toolbar name is the part of the item name after "mnuViewToolbars"; for example,
    ''' "mnuViewToolbarsZoom" gives "Zoom". The new visibility is the opposite of the item's current
    ''' Checked value, and SetToolbarVisible then sets Checked on both menus itself.
    ''' </summary>
    Private Sub mnuViewToolbars_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewToolbarsStandard.Click, mnuViewToolbarsMenuBar.Click, mnuViewToolbarsZoom.Click, mnuViewToolbarsLayoutSelector.Click, mnuViewToolbarsAnimation.Click
        ' DirectCast below would throw on Nothing, and it would also throw on any sender that is
        ' not a ToolStripMenuItem.
        If sender Is Nothing Then Exit Sub

        Dim MenuSender As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim ToolbarName As String = Microsoft.VisualBasic.Right(MenuSender.Name, Len(MenuSender.Name) - Len("mnuViewToolbars"))
        SetToolbarVisible(ToolbarName, Not MenuSender.Checked, False, True)

    End Sub

    ''' <summary>
    ''' This is the context menu twin of the View handler, stripping the "mnuCToolbars" prefix;
    ''' "mnuCToolbarsMenuBar" gives "MenuBar".
    ''' </summary>
    Private Sub mnuCToolbars_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCToolbarsMenuBar.Click, mnuCToolbarsStandard.Click, mnuCToolbarsZoom.Click, mnuCToolbarsLayoutSelector.Click, mnuCToolbarsAnimation.Click
        If sender Is Nothing Then Exit Sub

        Dim MenuSender As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

        Dim ToolbarName As String = Microsoft.VisualBasic.Right(MenuSender.Name, Len(MenuSender.Name) - Len("mnuCToolbars"))
        SetToolbarVisible(ToolbarName, Not MenuSender.Checked, False, True)

    End Sub

    ''' <summary>
    ''' Names are matched case-insensitively through ToLower. An unknown name throws before any
    ''' repositioning happens. NoReposition lets a caller set several toolbars and reposition once
    ''' at the end, as full-screen exit does.
    ''' </summary>
    Private Sub SetToolbarVisible(ByVal Name As String, ByVal Visible As Boolean, Optional ByVal NoReposition As Boolean = False, Optional FromDirectInteraction As Boolean = False)
        'This sub sets the visible value of a toolbar with the name provided in the parameter Name
        Select Case Name.ToLower
            Case "menubar"
                tsMainMenu.Visible = Visible
                mnuViewToolbarsMenuBar.Checked = Visible
                mnuCToolbarsMenuBar.Checked = Visible
            Case "standard"
                tsStandard.Visible = Visible
                mnuViewToolbarsStandard.Checked = Visible
                mnuCToolbarsStandard.Checked = Visible
            Case "zoom"
                tsZoom.Visible = Visible
                mnuViewToolbarsZoom.Checked = Visible
                mnuCToolbarsZoom.Checked = Visible
            Case "layoutselector"
                tsLayoutSelector.Visible = Visible
                mnuViewToolbarsLayoutSelector.Checked = Visible
                mnuCToolbarsLayoutSelector.Checked = Visible
            Case "animation"
                tsAnimation.Visible = Visible
                mnuViewToolbarsAnimation.Checked = Visible
                ' Tag holds the user's own choice for the animation toolbar. Only direct menu
                ' interaction writes it, so the automatic show and hide done by
                ' UpdateAnimationToolbar never overwrite it.
                If FromDirectInteraction Then
                    mnuViewToolbarsAnimation.Tag = Visible
                End If
                mnuCToolbarsAnimation.Checked = Visible
            Case Else
                Throw New ArgumentException("Invalid toolbar name: " & Name)
        End Select
        ' Changing one strip's visibility shifts the left-to-right layout of the others.
        If Not NoReposition Then RepositionToolbars()
    End Sub

    ''' <summary>
    ''' With no document open, animation counts as unsupported and the controls are disabled.
    ''' </summary>
    Private Sub UpdateAnimationToolbar()
        If Canvas.CurrentDocument Is Nothing Then
            UpdateAnimationToolbar(False)
        Else
            UpdateAnimationToolbar(Canvas.CurrentDocument.SupportsAnimation)
        End If
    End Sub

    ''' <summary>
    ''' Frames are checked against the layer count. With 4 layers, Next is enabled only for frames 0
    ''' to 2, and Prev only from frame 1 on. The Play and Pause check marks mirror
    ''' Canvas.AnimationPlaying even while disabled.
    ''' </summary>
    Private Sub UpdateAnimationToolbar(ByVal AnimationEnabled As Boolean)
        tsAnimationReset.Enabled = AnimationEnabled
        tsAnimationPrevFrame.Enabled = AnimationEnabled AndAlso Canvas.CurrentDocument IsNot Nothing AndAlso Canvas.AnimationCurrentFrame > 0
        tsAnimationNextFrame.Enabled = AnimationEnabled AndAlso Canvas.CurrentDocument IsNot Nothing AndAlso Canvas.AnimationCurrentFrame < Canvas.CurrentDocument.Layers.Count - 1
        tsAnimationPlay.Enabled = AnimationEnabled
        tsAnimationPause.Enabled = AnimationEnabled
        tsAnimationPlay.Checked = Canvas.AnimationPlaying
        tsAnimationPause.Checked = Not Canvas.AnimationPlaying
        If AnimationEnabled Then
            ' An animated document forces the toolbar visible if it was hidden, without touching
            ' Tag.
            If Not mnuViewToolbarsAnimation.Checked Then
                SetToolbarVisible("Animation", AnimationEnabled, False, False)
            End If
        Else
            ' Without animation support, visibility falls back to the user's stored Tag choice. A
            ' Tag that was never set converts to False and hides the toolbar.
            SetToolbarVisible("Animation", mnuViewToolbarsAnimation.Tag, False, False)
        End If
    End Sub
    Private Sub UpdateAnimationMenu()
        ' The animation operations menu needs an open document that supports animation.
        Dim AnimationEnabled As Boolean = Canvas.CurrentDocument IsNot Nothing AndAlso Canvas.CurrentDocument.SupportsAnimation
        mnuImageAnimationOperations.Enabled = AnimationEnabled
    End Sub
    Private Sub RepositionToolbars()
        RepositionToolbars(False)
    End Sub
    ''' <summary>
    ''' Layout is suspended while the strips move, and Finally makes sure it resumes even if
    ''' positioning throws. The strips are placed in a fixed order: Standard, Zoom, LayoutSelector,
    ''' Animation. Each visible strip follows the previous visible one, and ForceAll shows all four
    ''' whatever the menu state.
    ''' </summary>
    Private Sub RepositionToolbars(ByVal ForceAll As Boolean)
        Try
            ToolstripContainer.SuspendLayout()
            'This sub is required to set the position of the toolbars that are distributed across the width of the form
            Dim LastToolbar As ToolStrip = Nothing
            ' Only the View menu check marks decide placement here. The context menu items are
            ' kept equal to them by SetToolbarVisible.
            If ForceAll Or mnuViewToolbarsStandard.Checked Then
                tsStandard.Visible = True
                PositionOneToolbar(tsStandard, Nothing)
                LastToolbar = tsStandard
            Else : tsStandard.Visible = False
            End If

            If ForceAll Or mnuViewToolbarsZoom.Checked Then
                tsZoom.Visible = True
                PositionOneToolbar(tsZoom, LastToolbar)
                LastToolbar = tsZoom
            Else : tsZoom.Visible = False
            End If

            If ForceAll Or mnuViewToolbarsLayoutSelector.Checked Then
                tsLayoutSelector.Visible = True
                PositionOneToolbar(tsLayoutSelector, LastToolbar)
                LastToolbar = tsLayoutSelector
            Else : tsLayoutSelector.Visible = False
            End If

            If ForceAll Or mnuViewToolbarsAnimation.Checked Then
                tsAnimation.Visible = True
                PositionOneToolbar(tsAnimation, LastToolbar)
                LastToolbar = tsAnimation
            Else : tsAnimation.Visible = False
            End If
        Finally
            ' Restores the layout suspended at the top so the moved strips are laid out together.
            ToolstripContainer.ResumeLayout()
        End Try
    End Sub
    Private Sub PositionOneToolbar(ByVal ts As ToolStrip, ByVal LastToolbar As ToolStrip)
        DebMsg("Positioning " & ts.Name & ", currently at " & ts.Location.ToString, NPSDebugMessageType.PlainText)
        ' A strip starts at x = 0 when it comes first, or otherwise 8 pixels past the previous
        ' strip's right edge. After a Standard strip at Left 0 with Width 200, Zoom goes to x =
        ' 208. Every strip goes on the row just below the main menu strip.
        Dim NewLoc As Point = New Point(If(LastToolbar Is Nothing, 0, LastToolbar.Left + LastToolbar.Width + 8), tsMainMenu.Top + tsMainMenu.Height)
        ' The requested and the final positions are both logged, so the container moving a strip
        ' away from the requested spot shows in the debug output.
        DebMsg("    Requested " & ts.Name & " position to " & NewLoc.ToString, NPSDebugMessageType.PlainText)
        ts.Location = NewLoc
        DebMsg("    Positioned " & ts.Name & " to " & ts.Location.ToString, NPSDebugMessageType.PlainText)
    End Sub

    Private Sub mnuCToolbarsCustomize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCToolbarsCustomize.Click
        ' The context menu Customize item shares the View menu handler.
        mnuViewToolbarsCustomize_Click(sender, e)
    End Sub

    Private Sub mnuViewToolbarsCustomize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewToolbarsCustomize.Click
        ErrNotImplemented("ToolbarsCustomize", Nothing)
    End Sub

    ''' <summary>
    ''' This has no Handles clause, and DirectCast throws unless the sender is a Panel.
    ''' </summary>
    Private Sub pnlAssistant_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim BackColor As Color = SystemColors.Info
        Dim SenderPanel As Panel = DirectCast(sender, Panel)

        'Fill with a vertical gradient and draw a 1px border blended from the info color and black
        Using FillBrush As New LinearGradientBrush(New RectangleF(0, 0, SenderPanel.Width, SenderPanel.Height), Color.White, BackColor, LinearGradientMode.Vertical), BorderPen As New Pen(BlendColors(SystemColors.Info, Color.Black, 192), 1)
            ' The gradient runs from white at the top to the system Info color at the bottom. The
            ' Using block disposes both the brush and the border pen.
            e.Graphics.FillRectangle(FillBrush, New RectangleF(0, 0, SenderPanel.Width, SenderPanel.Height))
            ' The rectangle is one pixel smaller than the panel so that its right and bottom edges
            ' fall inside the visible area.
            e.Graphics.DrawRectangle(BorderPen, New Rectangle(0, 0, SenderPanel.Width - 1, SenderPanel.Height - 1))
        End Using
    End Sub

    Private Sub mnuViewFullScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewFullScreen.Click

        ' The item's Checked value at click time selects the mode.
        If mnuViewFullScreen.Checked Then
            'Full-screen on
            Me.FormBorderStyle = FormBorderStyle.None
            Me.WindowState = FormWindowState.Maximized

            ' Panels are hidden directly rather than through their menu items, so those check
            ' marks keep the pre-full-screen choices.
            LeftPanel.Visible = False : RightPanel.Visible = False : BottomPanel.Visible = False

            ' The paint area is stretched over the whole client area by hand, without
            ' UpdatePanels, since no panel offsets apply.
            PaintAreaPanel.Left = 0
            PaintAreaPanel.Top = 0
            PaintAreaPanel.Width = Me.ClientSize.Width
            PaintAreaPanel.Height = Me.ClientSize.Height

            StatusBar.Visible = False
        Else
            'Full-screen off
            Me.FormBorderStyle = FormBorderStyle.Sizable

            ' Leaving full screen restores the saved window state, with Normal passed as the
            ' fallback.
            Me.WindowState = NPSSettings.ReadSetting("Window.State", FormWindowState.Normal)

            ' Each panel's check mark is reloaded from settings and then its click handler is
            ' called, which shows or hides the panel and calls UpdatePanels.
            mnuViewPanelLeft.Checked = NPSSettings.ReadSettingBool("Toolbars", "LeftPanel", True)
            mnuViewPanelRight.Checked = NPSSettings.ReadSettingBool("Toolbars", "RightPanel", True)
            mnuViewPanelBottom.Checked = NPSSettings.ReadSettingBool("Toolbars", "BottomPanel", False)
            mnuViewPanelLeft_Click(Nothing, Nothing)
            mnuViewPanelRight_Click(Nothing, Nothing)
            mnuViewPanelBottom_Click(Nothing, Nothing)

            mnuViewStatusbar.Checked = NPSSettings.ReadSettingBool("Toolbars", "StatusBar", True)
            mnuViewStatusbar_Click(Nothing, Nothing)
            Me.Refresh()

            ' NoReposition is True for each toolbar, so the single RepositionToolbars call below
            ' places them all at once. LayoutSelector is not read from settings here, so it keeps
            ' its current View menu check mark.
            SetToolbarVisible("MenuBar", NPSSettings.ReadSettingBool("Toolbars", "MenuBar", True), True)
            SetToolbarVisible("Standard", NPSSettings.ReadSettingBool("Toolbars", "Standard", True), True)
            SetToolbarVisible("Zoom", NPSSettings.ReadSettingBool("Toolbars", "Zoom", False), True)
            SetToolbarVisible("Animation", NPSSettings.ReadSettingBool("Toolbars", "Animation", False), True)
            RepositionToolbars()
            ' This runs again after the toolbars are placed, because toolbar visibility changes
            ' the content panel's client size that the paint area is measured from.
            UpdatePanels()
        End If

    End Sub

    Private Sub UiToggleFullScreen()
        ' Only the check mark is flipped here; mnuViewFullScreen_Click is not called.
        mnuViewFullScreen.Checked = Not mnuViewFullScreen.Checked
    End Sub

    Private Sub StatusBar_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles StatusBar.Paint
        'The only thing we draw is the top border for the status bar.
        'All panels have their own border defined in their EditPanelProperties subroutine.
        Using BorderPen As New Pen(SkinColorTable.PanelBorder)
            ' Only the top edge is drawn, using the skin's panel border color.
            e.Graphics.DrawLine(BorderPen, 0, 0, StatusBar.ClientSize.Width, 0)
        End Using
    End Sub

    ''' <summary>
    ''' Runs both from the menu and when the custom brush panel raises BrushEdited. Either way the
    ''' brush page opens as a modal dialog owned by this form.
    ''' </summary>
    Private Sub mnuToolsBrushEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsBrushEditor.Click, pnlToolsCustomBrush.BrushEdited
        ' this is where the call goes to open the pref pane to edit the brush
        GetSimpleConfigurationDialog("pagBrushes", "Brush Manager", False).ShowDialog(Me)
    End Sub

    Private Sub mnuToolsPaletteEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsPaletteEditor.Click
        '--Open Palette manager so user can select color palette
        GetSimpleConfigurationDialog("pagColorPalettes", "Color Palettes", False).ShowDialog(Me)
    End Sub

    Private Sub mnuToolsDocumentRecovery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsDocumentRecovery.Click

        ' An already visible recovery window is brought forward instead of being shown again.
        If frmDocRecovery2 IsNot Nothing Then
            If frmDocRecovery2.Visible Then
                frmDocRecovery2.BringToFront()
            Else
                frmDocRecovery2.Show(Me)
            End If
        Else
            frmDocRecovery2.Show(Me)
        End If
    End Sub

    Private Sub tsStandardNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsStandardNew.Click
        ' The Standard toolbar buttons forward to the File menu handlers, so both share one code
        ' path.
        mnuFileNew_Click(sender, e)
    End Sub

    Private Sub tsStandardOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsStandardOpen.Click
        mnuFileOpen_Click(sender, e)
    End Sub

    Private Sub tsStandardSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsStandardSave.Click
        mnuFileSave_Click(sender, e)
    End Sub

    Private Sub mnuEditProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditProperties.Click

        Dim f As New frmProperties(Canvas)
        ' The document is marked dirty only when the dialog returns OK.
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            Canvas.MarkDirty()
        End If
        ' A form shown with ShowDialog is not disposed on close, so it is disposed explicitly
        ' here.
        f.Dispose()

        ' The instance record and the form title are refreshed whatever the dialog result was,
        ' since the document name may have changed.
        If InstanceMonitor IsNot Nothing Then
            InstanceMonitor.WriteString("Instance", "DocumentName", GetDocumentName())
            InstanceMonitor.Save(NPSConfigFileFormat.Default, 0)
        End If

        UpdateFormTitle()

    End Sub

    Private Sub mnuEditMarkClean_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditMarkClean.Click
        Canvas.MarkClean()
        UpdateStatus("Image marked as unmodified.", NPSStatusPanel.Main)
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        UIFileCloseDocument()
    End Sub

    Private Sub mnuFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileNew.Click
        ' Starts from the default template. NewDocument does its own save prompt before replacing
        ' the current document.
        Dim dt As DocumentTemplate = GetDefaultDocumentTemplate()
        NewDocument(dt)
    End Sub


    Private Sub mnuFileClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileClose.Click
        UIFileCloseDocument()
    End Sub

    ''' <summary>
    ''' An active selection or active text counts as unsaved work alongside image changes. If Save
    ''' As does not complete, the close is abandoned. No falls through to close without saving, and
    ''' Cancel keeps the document open.
    ''' </summary>
    Private Sub UIFileCloseDocument()
        Select Case PromptSave(Canvas.IsImageModified Or Canvas.IsSelectionActive Or Canvas.IsTextActive, GetDocumentName(), Me)
            Case Windows.Forms.DialogResult.Yes
                If Not UiFileSaveAs() Then Exit Sub
            Case Windows.Forms.DialogResult.No
            Case Windows.Forms.DialogResult.Cancel
                'The user cancelled, so the document stays open
                Exit Sub
        End Select
        CloseDocument()

        ' After closing, the welcome pane takes the place of the document.
        OpenWelcomePane()

    End Sub
    ''' <summary>
    ''' This does no prompting, so callers must handle unsaved changes first. When a document is
    ''' open, its size is stored as Image Width and Height before the canvas is closed.
    ''' </summary>
    Private Sub CloseDocument()

        'If we have a document, save the width and height for future sizes.
        If Canvas.IsDocumentOpen Then
            NPSSettings.WriteSetting("Image", "Width", Canvas.CurrentDocument.Size.Width)
            NPSSettings.WriteSetting("Image", "Height", Canvas.CurrentDocument.Size.Height)
        End If

        Canvas.CloseDocument()

        '--End any updating of instance monitor
        If InstanceMonitor IsNot Nothing Then
            ' Clearing the document name tells the instance monitor that nothing is open in this
            ' instance.
            InstanceMonitor.WriteString("Instance", "DocumentName", "")
            InstanceMonitor.Save(NPSConfigFileFormat.Default, 0)
        End If

        ' Resets the per-document form state: saves unlocked, menus and zoom disabled, no file
        ' name, document count zeroed and layer list overrides cleared.
        mnuFileLockSaves.Checked = False
        EnableDisableStandardMenus(False)
        tbZoom.Enabled = False
        strFileName = ""
        NewDocumentCount = 0
        LayerListForcedClosed = False
        LayerListForcedOpen = False
        UpdateLayerControls()
        UpdateFormTitle()
    End Sub
    ''' <summary>
    ''' Unlike closing, this prompt looks only at IsImageModified.
    ''' </summary>
    Private Sub NewDocument(dt As DocumentTemplate)

        Select Case PromptSave(Canvas.IsImageModified, GetDocumentName(), Me)
            Case Windows.Forms.DialogResult.Yes
                mnuFileSaveAs_Click(Nothing, Nothing)
                ' If the image is still modified after Save As, the save did not happen, so the
                ' new document is not created.
                If Canvas.IsImageModified Then Exit Sub
            Case Windows.Forms.DialogResult.No
            Case Windows.Forms.DialogResult.Cancel
                'The user clicked Cancel in the save prompt, so we stop here
                Exit Sub
        End Select

        '-- Clear the filename, since we haven't opened or saved anything yet
        strFileName = ""
        ' The new document gets a number from GetNewImageCount, since it has no file name yet.
        NewDocumentCount = GetNewImageCount()

        '-- Create the new image from the template the user selected
        Canvas.NewDocument(dt)
        NewDocumentUIUpdate()

        ' The Lock Saves check mark follows the new document's read-only flag.
        mnuFileLockSaves.Checked = Canvas.CurrentDocument.IsReadOnly

        UpdateFormTitle()

        '--Start monitoring instance for open image operations
        If InstanceMonitor IsNot Nothing Then
            ' Records the new document's name in the instance monitor and saves it right away.
            InstanceMonitor.WriteString("Instance", "DocumentName", GetDocumentName())
            InstanceMonitor.Save(NPSConfigFileFormat.Default, 0)
        End If

    End Sub

End Class
