' Applies the active skin to the main paint form: menu-bar and panel colors, drop-down and acrylic
' menu theming, and theme-matched icons for toolbars, menus and tool panels. SetSkinColors is the
' ISkinnable entry point. It colors the title bar and menu strip through SetSkinColorsTitleBar,
' assigns renderers, themes every drop-down host, then calls SetThemedIcons and asks child
' controls to re-skin. Icon sizes and acrylic menu theming both read FormScaleFactor, which
' ScaleControl multiplies by the DPI factor and the user ScaleFactor setting on its first call.
' The touch-layout handlers route through EnableTouchLayout and use mnuViewTouch.Checked as the
' current layout state.
Option Strict On
Imports Zentavia.NPS.CursorMode
Imports KGySoft.Drawing
Imports Microsoft.Web.WebView2.Core
Imports NPSShared
Imports NPSShared.NPSReference
Imports Zentavia.NPS.WorkflowInstance

''' <summary>
''' The Zentavia Paint Studio core interface.
''' </summary>
Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form
    Implements ISkinnable, IWarningDisplay

    ''' <summary>
    ''' Recolors the menu strip to match the system title-bar color for the active or inactive
    ''' state, but only while the SystemColorMenu setting is on (default True). The text color is
    ''' derived from the accent so it stays readable. The inactive-effects repaint below runs
    ''' independently of that setting.
    ''' </summary>
    Public Sub SetSkinColorsTitleBar(ByVal Inactive As Boolean)
        If NPSSettings.ReadSettingBool("Interface", "SystemColorMenu", True) Then
            Dim AccentColor As Color
            AccentColor = mdlSkin.GetSystemMatchTitleBarColor(Inactive)
            Dim TextColor = mdlColor.GetReadableTextColor(AccentColor)

            tsMainMenu.BackColor = AccentColor
            tsMainMenu.ForeColor = TextColor
            tsMainMenu.GripStyle = ToolStripGripStyle.Hidden
        End If

        ' Inactive effects default to off, and the repaint happens only if the skin actually
        ' defines an inactive panel gradient, so skins without one skip the full-form redraw.
        If NPSSettings.ReadSetting(Of Boolean)("Interface.EnableInactiveEffects", False) Then
            If mdlSkin.SkinColorTable.PanelGradientInactive <> Color.Empty Then
                ' Refresh invalidates and synchronously repaints the form and its children so
                ' panels can redraw with the inactive gradient.
                Me.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The order matters: title bar and menu colors first, then renderers and menu theming, then
    ''' area colors and child controls, then drop-down skins with a second acrylic pass, and icons
    ''' after that. The canvas and layer list come next, and the dialog strip is colored last.
    ''' </summary>
    Public Sub SetSkinColors() Implements ISkinnable.SetSkinColors
        ' Here we set the colors of all controls and forms based on the skin color table.

        mdlSkin.SetTitleBarFromSettings(Me)

        If NPSSettings.ReadSettingBool("Interface", "SystemColorMenu", True) Then
            SetSkinColorsTitleBar(False)
        Else
            ' With the system-color option off, BackColor is cleared so the renderer paints the
            ' strip, and the text color is chosen against the skin's middle gradient tone.
            tsMainMenu.BackColor = Color.Empty
            tsMainMenu.ForeColor = mdlColor.GetReadableTextColor(mdlSkin.SkinColorTable.ToolStripGradientMiddle)
            Me.tsMainMenu.GripStyle = ToolStripGripStyle.Hidden
        End If

        ' Renderers are assigned before any acrylic menu theming is applied.
        SetToolstripRenderers()

        ' Acrylic menu theming is applied only when the active professional renderer is the
        ' acrylic one, scaled by FormScaleFactor so menu metrics follow DPI and the user scale.
        If TypeOf mdlSkin.NPSProRender Is NPSAcrylicRenderer Then
            AcrylicMenuThemer.SetMenuTheme(tsMainMenu, FormScaleFactor)

            AcrylicMenuThemer.SetMenuTheme(mnuCColorPicker, FormScaleFactor)
            AcrylicMenuThemer.SetMenuTheme(mnuCToolbars, FormScaleFactor)
            AcrylicMenuThemer.SetMenuTheme(mnuCSelection, FormScaleFactor)

            AcrylicMenuThemer.SetMenuTheme(LayerList.mnuContext, FormScaleFactor)
        End If

        Me.BackColor = mdlSkin.SkinColorTable.ApplicationWorkspace
        PaintAreaPanel.BackColor = mdlSkin.SkinColorTable.ApplicationWorkspace
        ' The status bar gets one flat color mixed from the two gradient ends, using a blend
        ' weight of 128.
        StatusBar.BackColor = mdlColor.BlendColors(mdlSkin.SkinColorTable.StatusStripGradientBegin, mdlSkin.SkinColorTable.StatusStripGradientEnd, 128)
        StatusBar.ForeColor = mdlSkin.SkinColorTable.StatusStripText

        ' All the thin divider controls share PanelLogicalBorder, so every separator line in the
        ' layout matches the skin.
        PaintFormTopLine.BackColor = mdlSkin.SkinColorTable.PanelLogicalBorder
        RightPanelTopLine.BackColor = mdlSkin.SkinColorTable.PanelLogicalBorder
        RightPanelLeftLine.BackColor = mdlSkin.SkinColorTable.PanelLogicalBorder
        BottomPanelTopLine.BackColor = mdlSkin.SkinColorTable.PanelLogicalBorder
        LeftPanelTopLine.BackColor = mdlSkin.SkinColorTable.PanelLogicalBorder
        LeftPanelRightLine.BackColor = mdlSkin.SkinColorTable.PanelLogicalBorder

        ' These child controls own their own skinning and are asked to refresh it here.
        WelcomeScreen.SetSkinColors()
        pnlToolsEraser.SetSkinColors()
        ClassicPalette.SetSkinColors()

        ' Every control that shows a drop-down gets the skin's drop-down styling, including
        ' buttons hosted inside tool panels, the layer list and the status-bar zoom.
        mdlSkin.SetDropdownSkin(mnuCColorPicker)
        mdlSkin.SetDropdownSkin(mnuCToolbars)
        mdlSkin.SetDropdownSkin(mnuCSelection)
        mdlSkin.SetDropdownSkin(tbPaletteAdd)
        mdlSkin.SetDropdownSkin(tbPaletteEdit)
        mdlSkin.SetDropdownSkin(pnlToolsFill.tbFillOptions)
        mdlSkin.SetDropdownSkin(pnlToolsMagicWand.tbFillOptions)
        mdlSkin.SetDropdownSkin(pnlToolsWarp.tsSWarpDirection)
        mdlSkin.SetDropdownSkin(pnlToolsEyedropper.tbEyedropperScope)
        mdlSkin.SetDropdownSkin(pnlToolsSelection.tbSelectionCompositingMode)
        mdlSkin.SetDropdownSkin(pnlToolsFilter.tsSFilterChooser)
        mdlSkin.SetDropdownSkin(pnlToolsTextureBrush.tsSTextureBrushTextures)
        mdlSkin.SetDropdownSkin(LayerList.tsOperations)
        mdlSkin.SetDropdownSkin(LayerList.mnuContext)
        mdlSkin.SetDropdownSkin(tbPaletteLoad)
        mdlSkin.SetDropdownSkin(tbColorCyclingMode)
        mdlSkin.SetDropdownSkin(tbColorCompositingMode)
        mdlSkin.SetDropdownSkin(tbTransparencyEditingMode)
        mdlSkin.SetDropdownSkin(sbZoom)

        ' A second acrylic pass runs after SetDropdownSkin, so the acrylic theme is layered over
        ' the drop-down skin. A drop-down added to the list above should also be listed here to
        ' look the same under the acrylic renderer.
        If TypeOf mdlSkin.NPSProRender Is NPSAcrylicRenderer Then
        AcrylicMenuThemer.SetMenuTheme(mnuCColorPicker, FormScaleFactor)
        AcrylicMenuThemer.SetMenuTheme(mnuCToolbars, FormScaleFactor)
        AcrylicMenuThemer.SetMenuTheme(mnuCSelection, FormScaleFactor)
        AcrylicMenuThemer.SetMenuTheme(tbPaletteAdd, FormScaleFactor)
        AcrylicMenuThemer.SetMenuTheme(tbPaletteEdit, FormScaleFactor)
        AcrylicMenuThemer.SetMenuTheme(pnlToolsFill.tbFillOptions, FormScaleFactor)
        AcrylicMenuThemer.SetMenuTheme(pnlToolsMagicWand.tbFillOptions, FormScaleFactor)
        AcrylicMenuThemer.SetMenuTheme(pnlToolsWarp.tsSWarpDirection, FormScaleFactor)
        AcrylicMenuThemer.SetMenuTheme(pnlToolsEyedropper.tbEyedropperScope, FormScaleFactor)
        AcrylicMenuThemer.SetMenuTheme(pnlToolsSelection.tbSelectionCompositingMode, FormScaleFactor)
        AcrylicMenuThemer.SetMenuTheme(pnlToolsFilter.tsSFilterChooser, FormScaleFactor)
        AcrylicMenuThemer.SetMenuTheme(pnlToolsTextureBrush.tsSTextureBrushTextures, FormScaleFactor)
        AcrylicMenuThemer.SetMenuTheme(LayerList.mnuContext, FormScaleFactor)
        AcrylicMenuThemer.SetMenuTheme(tbPaletteLoad, FormScaleFactor)
        AcrylicMenuThemer.SetMenuTheme(tbColorCyclingMode, FormScaleFactor)
        AcrylicMenuThemer.SetMenuTheme(tbColorCompositingMode, FormScaleFactor)
        AcrylicMenuThemer.SetMenuTheme(tbTransparencyEditingMode, FormScaleFactor)
        AcrylicMenuThemer.SetMenuTheme(sbZoom, FormScaleFactor)
        End If

        ' These four drop-down buttons are left with empty tooltips after skinning.
        tbPaletteLoad.ToolTipText = ""
        tbColorCyclingMode.ToolTipText = ""
        tbColorCompositingMode.ToolTipText = ""
        tbTransparencyEditingMode.ToolTipText = ""

        ' Icons are chosen after the colors are set because the light or dark variants depend on
        ' IsDarkTheme.
        SetThemedIcons()

        ' The canvas and layer list are re-skinned after the icons; the layer list's toolbar
        ' images were assigned in SetThemedIcons.
        Canvas.SetSkinColors()
        LayerList.SetSkinColors()

        ' The inline dialog strip uses a fixed dark yellow-brown in dark themes and a pale yellow
        ' in light ones rather than a skin color.
        If mdlSkin.IsDarkTheme() Then
            tsDialog.BackColor = Color.FromArgb(255, 108, 96, 0)
        Else
            tsDialog.BackColor = Color.FromArgb(255, 255, 255, 225)

        End If
        ' The foreground is derived once from the chosen background and copied to every label and
        ' button, so the whole strip stays legible as one unit.
        tsDialog.ForeColor = GetReadableTextColor(tsDialog.BackColor)
        tsDialogTitle.ForeColor = tsDialog.ForeColor
        tsDialogText.ForeColor = tsDialog.ForeColor
        tsDialogButton1.ForeColor = tsDialog.ForeColor
        tsDialogButton2.ForeColor = tsDialog.ForeColor
        tsDialogButton3.ForeColor = tsDialog.ForeColor
        tsDialogClose.ForeColor = tsDialog.ForeColor
    End Sub

    ''' <summary>
    ''' Does nothing for the Legacy icon set, leaving the designer images in place. Otherwise it
    ''' fetches each icon at 16 px times FormScaleFactor, in the dark or light and colorful or plain
    ''' variant. Any exception is reported through ShowError and swallowed, so icons assigned before
    ''' the failure remain.
    ''' </summary>
    Public Sub SetThemedIcons()
        Try
            Dim IconsToUse As IconSet = GetIconSet()

            If IconsToUse = IconSet.Legacy Then
                Exit Sub
            End If

            Dim UseDarkTheme As Boolean = mdlSkin.IsDarkTheme()
            ' Any set other than Legacy and Colorful gets the non-colorful variant.
            Dim UseColorful As Boolean = IconsToUse = IconSet.Colorful
            ' For example, a 1.25 scale factor gives 20x20 icons, and touch-friendly mode
            ' multiplies that by 1.5 to 30x30. CInt rounds the products to whole pixels.
            Dim SmallSize As New Size(CInt(16 * FormScaleFactor.Width), CInt(16 * FormScaleFactor.Height))
            If NPSSettings.ReadSettingBool("Interface", "TouchFriendly", False) Then
                SmallSize = New Size(CInt(16 * FormScaleFactor.Width * 1.5), CInt(16 * FormScaleFactor.Height * 1.5))
            End If

            tsStandardNewInstance.Image = mdlIcons.GetIcon("newwindow", SmallSize, UseDarkTheme, UseColorful)
            tsStandardNew.Image = mdlIcons.GetIcon("new", SmallSize, UseDarkTheme, UseColorful)
            tsStandardOpen.Image = mdlIcons.GetIcon("open", SmallSize, UseDarkTheme, UseColorful)
            tsStandardSave.Image = mdlIcons.GetIcon("save", SmallSize, UseDarkTheme, UseColorful)
            tsStandardPrint.Image = mdlIcons.GetIcon("print", SmallSize, UseDarkTheme, UseColorful)
            tsStandardCut.Image = mdlIcons.GetIcon("cut", SmallSize, UseDarkTheme, UseColorful)
            tsStandardCopy.Image = mdlIcons.GetIcon("copy", SmallSize, UseDarkTheme, UseColorful)
            tsStandardPaste.Image = mdlIcons.GetIcon("paste", SmallSize, UseDarkTheme, UseColorful)
            tsStandardDelete.Image = mdlIcons.GetIcon("delete", SmallSize, UseDarkTheme, UseColorful)
            tsStandardUndo.Image = mdlIcons.GetIcon("undo", SmallSize, UseDarkTheme, UseColorful)
            tsStandardRedo.Image = mdlIcons.GetIcon("redo", SmallSize, UseDarkTheme, UseColorful)
            tsStandardHelp.Image = mdlIcons.GetIcon("help", SmallSize, UseDarkTheme, UseColorful)
            tsZoomIn.Image = mdlIcons.GetIcon("zoomin", SmallSize, UseDarkTheme, UseColorful)
            tsZoomOut.Image = mdlIcons.GetIcon("zoomout", SmallSize, UseDarkTheme, UseColorful)
            tsZoomReset.Image = mdlIcons.GetIcon("zoom", SmallSize, UseDarkTheme, UseColorful)

            tsAnimationReset.Image = mdlIcons.GetIcon("reset", SmallSize, UseDarkTheme, UseColorful)
            tsAnimationNextFrame.Image = mdlIcons.GetIcon("next", SmallSize, UseDarkTheme, UseColorful)
            tsAnimationPrevFrame.Image = mdlIcons.GetIcon("previous", SmallSize, UseDarkTheme, UseColorful)
            tsAnimationPlay.Image = mdlIcons.GetIcon("play", SmallSize, UseDarkTheme, UseColorful)
            tsAnimationPause.Image = mdlIcons.GetIcon("pause", SmallSize, UseDarkTheme, UseColorful)
            tsAnimationRepeat.Image = mdlIcons.GetIcon("repeat", SmallSize, UseDarkTheme, UseColorful)

            tsTouchMenu.Image = mdlIcons.GetIcon("touch", SmallSize, UseDarkTheme, UseColorful)

            ' Menu items reuse the Image objects just assigned to the matching toolbar buttons
            ' instead of loading them again, so a menu entry and its toolbar button always show
            ' the same icon.
            mnuFileNewInstance.Image = tsStandardNewInstance.Image
            mnuFileNew.Image = tsStandardNew.Image
            mnuFileNewFromTemplate.Image = tsStandardNew.Image
            mnuFileOpen.Image = tsStandardOpen.Image
            mnuFileSave.Image = tsStandardSave.Image
            mnuFilePrint.Image = tsStandardPrint.Image
            mnuEditCut.Image = tsStandardCut.Image
            mnuEditCopy.Image = tsStandardCopy.Image
            mnuEditPaste.Image = tsStandardPaste.Image
            mnuEditDelete.Image = tsStandardDelete.Image
            mnuEditUndo.Image = tsStandardUndo.Image
            mnuEditRedo.Image = tsStandardRedo.Image
            mnuHelpContents.Image = tsStandardHelp.Image

            mnuFileLockSaves.Image = mdlIcons.GetIcon("lock", SmallSize, UseDarkTheme, UseColorful)
            mnuEditPasteFrom.Image = mdlIcons.GetIcon("image", SmallSize, UseDarkTheme, UseColorful)
            mnuEditPasteAsNewImage.Image = mdlIcons.GetIcon("new", SmallSize, UseDarkTheme, UseColorful)
            mnuViewTouch.Image = mdlIcons.GetIcon("touch", SmallSize, UseDarkTheme, UseColorful)
            mnuViewFullScreen.Image = mdlIcons.GetIcon("fullscreen", SmallSize, UseDarkTheme, UseColorful)
            mnuViewZoomShowGrid.Image = mdlIcons.GetIcon("grid", SmallSize, UseDarkTheme, UseColorful)
            mnuFormatFont.Image = mdlIcons.GetIcon("font", SmallSize, UseDarkTheme, UseColorful)
            mnuImageAddLayer.Image = mdlIcons.GetIcon("newlayer", SmallSize, UseDarkTheme, UseColorful)
            mnuImageResize.Image = mdlIcons.GetIcon("resize", SmallSize, UseDarkTheme, UseColorful)
            mnuImageCanvasSize.Image = mdlIcons.GetIcon("canvassize", SmallSize, UseDarkTheme, UseColorful)
            mnuImageCropAndFit.Image = mdlIcons.GetIcon("crop", SmallSize, UseDarkTheme, UseColorful)
            mnuImageRotate90.Image = mdlIcons.GetIcon("rotateclockwise", SmallSize, UseDarkTheme, UseColorful)
            mnuImageRotate270.Image = mdlIcons.GetIcon("rotatecounterclockwise", SmallSize, UseDarkTheme, UseColorful)
            mnuScriptOpen.Image = mdlIcons.GetIcon("openscript", SmallSize, UseDarkTheme, UseColorful)
            mnuScriptConsole.Image = mdlIcons.GetIcon("console", SmallSize, UseDarkTheme, UseColorful)

            ' The feedback icons ignore the theme and always request the light, colorful variant;
            ' the second one passes a zero size to GetIcon.
            mnuHelpSendFeedback.Image = mdlIcons.GetIcon("feedback", SmallSize, False, True)
            mnuPRFeedback.Image = mdlIcons.GetIcon("feedback", New Size(0, 0), False, True)

            ' Every menu item under the online submenu gets the web icon; separators and other
            ' non-menu items are skipped by the type test.
            For Each Menu As ToolStripItem In mnuHelpNPSOnline.DropDownItems
                If TypeOf Menu Is ToolStripMenuItem Then
                    Menu.Image = mdlIcons.GetIcon("web", SmallSize, UseDarkTheme, UseColorful)
                End If
            Next

            ' Only entries carrying a Tag get the settings icon; untagged entries keep whatever
            ' image they already have.
            For Each Menu As ToolStripItem In mnuTools.DropDownItems
                If TypeOf Menu Is ToolStripItem AndAlso Menu.Tag IsNot Nothing Then
                    Menu.Image = mdlIcons.GetIcon("settings", SmallSize, UseDarkTheme, UseColorful)
                End If
            Next

            tbPointer.Image = mdlIcons.GetIcon("cursor", SmallSize, UseDarkTheme, UseColorful)
            tbMove.Image = mdlIcons.GetIcon("move", SmallSize, UseDarkTheme, UseColorful)
            tbRectangularSelect.Image = mdlIcons.GetIcon("select", SmallSize, UseDarkTheme, UseColorful)
            tbHand.Image = mdlIcons.GetIcon("hand", SmallSize, UseDarkTheme, UseColorful)
            tbFreeformSelect.Image = mdlIcons.GetIcon("freeformselect", SmallSize, UseDarkTheme, UseColorful)
            tbZoom.Image = mdlIcons.GetIcon("zoom", SmallSize, UseDarkTheme, UseColorful)
            tbMagicWand.Image = mdlIcons.GetIcon("magicwand", SmallSize, UseDarkTheme, UseColorful)
            tbEyedropper.Image = mdlIcons.GetIcon("eyedropper", SmallSize, UseDarkTheme, UseColorful)
            tbFill.Image = mdlIcons.GetIcon("bucketfill", SmallSize, UseDarkTheme, UseColorful)
            tbPencil.Image = mdlIcons.GetIcon("pencil", SmallSize, UseDarkTheme, UseColorful)
            tbEraser.Image = mdlIcons.GetIcon("eraser", SmallSize, UseDarkTheme, UseColorful)
            tbAirbrush.Image = mdlIcons.GetIcon("airbrush", SmallSize, UseDarkTheme, UseColorful)
            tbWarp.Image = mdlIcons.GetIcon("warp", SmallSize, UseDarkTheme, UseColorful)
            tbLine.Image = mdlIcons.GetIcon("line", SmallSize, UseDarkTheme, UseColorful)
            tbBasicRectangle.Image = mdlIcons.GetIcon("rectangle", SmallSize, UseDarkTheme, UseColorful)
            tbRoundedRectangle.Image = mdlIcons.GetIcon("roundedrectangle", SmallSize, UseDarkTheme, UseColorful)
            tbEllipse.Image = mdlIcons.GetIcon("ellipse", SmallSize, UseDarkTheme, UseColorful)
            tbPolygon.Image = mdlIcons.GetIcon("polygon", SmallSize, UseDarkTheme, UseColorful)
            tbText.Image = mdlIcons.GetIcon("text", SmallSize, UseDarkTheme, UseColorful)
            tbClone.Image = mdlIcons.GetIcon("clone", SmallSize, UseDarkTheme, UseColorful)
            tbBrush.Image = mdlIcons.GetIcon("paintbrush", SmallSize, UseDarkTheme, UseColorful)
            tbTextureBrush.Image = mdlIcons.GetIcon("texture", SmallSize, UseDarkTheme, UseColorful)
            tbCustomBrush.Image = mdlIcons.GetIcon("custombrush", SmallSize, UseDarkTheme, UseColorful)
            tbFilterTool.Image = mdlIcons.GetIcon("filter", SmallSize, UseDarkTheme, UseColorful)

            ' For these, invert them only if the theme is dark
            If UseDarkTheme Then
                ' These two images come from embedded resources rather than mdlIcons, so the dark
                ' variant is produced by inverting the colors of the light resource.
                tbBezier.Image = mdlGraphics.InvertColors(My.Resources.tbBezier)
                ShiftColors.Image = mdlGraphics.InvertColors(My.Resources.ShiftColors)
            Else
                tbBezier.Image = My.Resources.tbBezier
                ShiftColors.Image = My.Resources.ShiftColors
            End If

            ' The layer list's toolbar buttons are themed from here rather than by
            ' LayerList.SetSkinColors.
            LayerList.tbNewLayer.Image = mdlIcons.GetIcon("newlayer", SmallSize, UseDarkTheme, UseColorful)
            LayerList.tbDeleteLayer.Image = mdlIcons.GetIcon("delete", SmallSize, UseDarkTheme, UseColorful)
            LayerList.tbMergeDown.Image = mdlIcons.GetIcon("mergedown", SmallSize, UseDarkTheme, UseColorful)
            LayerList.tbDuplicate.Image = mdlIcons.GetIcon("copy", SmallSize, UseDarkTheme, UseColorful)

            ' These tool panels receive only the dark-theme flag and pick their own icons, so they
            ' ignore the icon set and the touch sizing.
            pnlToolsAirbrush.SetThemeIcons(UseDarkTheme)
            pnlToolsBrushShape.SetThemeIcons(UseDarkTheme)
            pnlToolsWarp.SetThemeIcons(UseDarkTheme)
            pnlToolsLineWidth.SetThemeIcons(UseDarkTheme)
            pnlToolsShapeFill.SetThemeIcons(UseDarkTheme)

        Catch ex As Exception
            ' Errors are reported under this method's name and not rethrown, so SetSkinColors
            ' carries on with the canvas and dialog colors after an icon failure.
            mdlAppCore.ShowError(NameOf(SetThemedIcons), ex)
        End Try
    End Sub

    ' This is a callback handler for the View -> Touch-Friendly Menu menu display.
    ' If touch-enabled mode was on, we turn it off, and if it was off, we turn it on.
    Private Sub mnuViewTouch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewTouch.Click
        ' mnuViewTouch.Checked reflects the current layout, so passing its negation toggles
        ' between compact and touch-friendly.
        EnableTouchLayout(Not mnuViewTouch.Checked)
    End Sub

    Private Sub tsTouchMenuCompact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsTouchMenuCompact.Click
        ' The split button's compact entry always forces the compact layout, whatever the current
        ' state.
        EnableTouchLayout(False)
    End Sub

    Private Sub tsTouchMenuTouchFriendly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsTouchMenuTouchFriendly.Click
        ' The touch-friendly entry always forces the touch layout.
        EnableTouchLayout(True)
    End Sub

    Private Sub tsTouchMenu_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsTouchMenu.ButtonClick
        ' Clicking the main part of the split button toggles the same way the View menu item does.
        EnableTouchLayout(Not mnuViewTouch.Checked)
    End Sub

    ' Resize the form when we change the DPI
    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        ' A Static local in an instance method keeps its value per form instance, so the user
        ' scale is folded in only on the first scaling call. Later calls, such as a DPI change,
        ' still scale the controls but leave FormScaleFactor unchanged.
        Static DoUserFormCheck As Boolean = False

        DebMsg("Scaling frmPaint factor=" + factor.ToString, NPSDebugMessageType.Information)

        ' The base scaling runs first, so the controls are resized before the scale factors are
        ' updated.
        MyBase.ScaleControl(factor, specified)

        ' If we haven't done the user-form check yet, then run it and apply the scaling factor manually.
        If DoUserFormCheck = False Then
            Dim UserScaleFactor As Single = NPSSettings.ReadSettingFloat("Interface", "ScaleFactor", 1.0F)

            ' The WinForms factor and the user ScaleFactor setting (default 1.0) are multiplied
            ' into the existing value. Starting from 1x1, a 1.5 system factor with a user scale of
            ' 1.2 gives 1.8 on each axis.
            FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width * UserScaleFactor, FormScaleFactor.Height * factor.Height * UserScaleFactor)
            ' PaintFormScaleFactor mirrors the combined factor.
            PaintFormScaleFactor = FormScaleFactor
            DoUserFormCheck = True
        End If

        ' The swatch palette and layer list get the current factor on every call, not only the
        ' first.
        SwatchPalette.FormScaleFactor = FormScaleFactor
        LayerList.FormScaleFactor = FormScaleFactor
    End Sub


    ''' <summary>
    ''' Passes WM_DPICHANGED straight to the base window procedure.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' 0x2E0 is WM_DPICHANGED. It is handed to the base procedure unchanged and the method
        ' returns at once; every other message takes the same base path below.
        If m.Msg = &H2E0 Then ' WM_DPICHANGED
            MyBase.WndProc(m)
            Exit Sub
        End If

        MyBase.WndProc(m)
    End Sub
End Class
