' Applies skin colors and themed icons to the color picker form, formats the current color as a
' channel readout and a copy string, and runs the dialog's load, accept, cancel, close and layout
' scaling. SetSkinColors is the skinning entry point: it calls SetSkinColorsTitleBar and
' SetThemedIcons, then passes the call on to skinnable selector pages. Every color change sets
' CurColor and then calls UpdateColorDisplay, which reads DisplayColorFormat, CopyColorFormat,
' ColorMode, AllowAlpha and IndexedQuantizer. On first load the form shows pnlLoading and leaves
' the rest to tmrLoad; later loads, flagged by LoadedOnce, only rescale and reset state. Closing
' unloads the DialogPage children before SaveSettings writes the settings.
#Region "    frmColor "

Partial Public Class frmColor
    Inherits System.Windows.Forms.Form
    Implements ISkinnable
    Implements IColorPickerHost
    Implements IWarningDisplay
#Region "    Managed    "

    ''' <summary>
    ''' Colors the menu and both top toolbars to match the title bar, with Inactive choosing the
    ''' active or inactive title bar color. The text color is derived from that background so it
    ''' stays readable. Nothing is recolored unless the SystemColorMenu setting is on, and that
    ''' setting defaults to True.
    ''' </summary>
    Public Sub SetSkinColorsTitleBar(Inactive As Boolean)
        If mdlSettings.NPSSettings.ReadSettingBool("Interface", "SystemColorMenu", True) Then
            Dim SkinBack As Color = mdlSkin.GetSystemMatchTitleBarColor(Inactive)
            Dim SkinFore As Color = mdlColor.GetReadableTextColor(SkinBack, -1)
            MainMenu.BackColor = SkinBack
            MainMenu.ForeColor = SkinFore
            ToolStripContainer.TopToolStripPanel.BackColor = SkinBack
            tsCommands.BackColor = SkinBack
            tsCommands.Renderer = mdlSkin.NPSProRenderBorderless
            tsCommands.ForeColor = SkinFore
            tsDialogViews.BackColor = SkinBack
            tsDialogViews.Renderer = mdlSkin.NPSProRenderBorderless
            tsDialogViews.ForeColor = SkinFore
        End If
        ' The repaint runs whenever the skin defines an inactive panel gradient, even when the
        ' recoloring above was skipped.
        If mdlSkin.SkinColorTable.PanelGradientInactive <> Color.Empty Then
            Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Steps run in this order: status strip and border lines, title bar, menu coloring or its
    ''' reset, dropdown skins, acrylic menu theming, icons, and finally the child selector pages.
    ''' </summary>
    Public Sub SetSkinColors() Implements ISkinnable.SetSkinColors

        ' The status strip background blends the begin and end gradient colors with a weight of
        ' 128.
        sb.BackColor = mdlColor.BlendColors(mdlSkin.SkinColorTable.StatusStripGradientBegin, mdlSkin.SkinColorTable.StatusStripGradientEnd, 128)
        sb.ForeColor = mdlSkin.SkinColorTable.StatusStripText
        RightPanelTopLine.BackColor = mdlSkin.SkinColorTable.PanelLogicalBorder
        RightPanelLeftLine.BackColor = mdlSkin.SkinColorTable.PanelLogicalBorder
        SidebarHorizontalBorder.BackColor = mdlSkin.SkinColorTable.PanelLogicalBorder
        picRightBorder.BackColor = mdlSkin.SkinColorTable.PanelLogicalBorder

        mdlSkin.SetTitleBarFromSettings(Me)
        ' Uses the same setting and default as SetSkinColorsTitleBar, so this branch and that
        ' method always agree on whether the system-colored menu is active.
        If mdlSettings.NPSSettings.ReadSettingBool("Interface", "SystemColorMenu", True) Then
            ' readjust color menu
            SetSkinColorsTitleBar(False)
            MainMenu.GripStyle = ToolStripGripStyle.Hidden
            tsCommands.GripStyle = ToolStripGripStyle.Hidden
            tsDialogViews.GripStyle = ToolStripGripStyle.Hidden
        Else
            ' reset color menu
            MainMenu.BackColor = Nothing
            MainMenu.ForeColor = mdlColor.GetReadableTextColor(MainMenu.BackColor, -1)
            tsCommands.BackColor = Nothing
            tsCommands.Renderer = mdlSkin.NPSProRender
            tsDialogViews.BackColor = Nothing
            tsDialogViews.Renderer = mdlSkin.NPSProRender
            ToolStripContainer.TopToolStripPanel.BackColor = Nothing
            ' The main menu grip stays hidden in both branches; the toolbar grips show only when
            ' the system-colored menu is off.
            MainMenu.GripStyle = ToolStripGripStyle.Hidden
            tsCommands.GripStyle = ToolStripGripStyle.Visible
            tsDialogViews.GripStyle = ToolStripGripStyle.Visible
        End If

        mdlSkin.SetDropdownSkin(mnuCToolbars)

        mdlSkin.SetDropdownSkin(tbCopyFormat)
        mdlSkin.SetDropdownSkin(tbColorMode)
        mdlSkin.SetDropdownSkin(tbChannelDisplay)
        ' The acrylic renderer needs each menu and dropdown themed separately, using the form's
        ' scale factor.
        If TypeOf mdlSkin.NPSProRender Is NPSAcrylicRenderer Then
            AcrylicMenuThemer.SetMenuTheme(MainMenuStrip, FormScaleFactor)
            AcrylicMenuThemer.SetMenuTheme(tbCopyFormat, FormScaleFactor)
            AcrylicMenuThemer.SetMenuTheme(tbColorMode, FormScaleFactor)
            AcrylicMenuThemer.SetMenuTheme(tbChannelDisplay, FormScaleFactor)
        End If

        SetThemedIcons()

        ' Only direct children of pnlColorSelectors that implement ISkinnable are reskinned;
        ' controls nested deeper are not reached by this loop.
        For Each c As Control In pnlColorSelectors.Controls
            If TypeOf (c) Is ISkinnable Then CType(c, ISkinnable).SetSkinColors()
        Next

    End Sub

    ''' <summary>
    ''' Returns early for the Legacy icon set, so the existing images stay in place. Otherwise it
    ''' loads each icon at 16 pixels times the scale factor, in the dark or light variant and in
    ''' color or plain. Any exception is reported through ShowError instead of being passed to the
    ''' caller.
    ''' </summary>
    Public Sub SetThemedIcons()
        Try
            Dim SelectedIconSet = mdlIcons.GetIconSet()
            If SelectedIconSet = mdlIcons.IconSet.Legacy Then Exit Sub
            Dim Dark = mdlSkin.IsDarkTheme()
            Dim Colorful = SelectedIconSet = mdlIcons.IconSet.Colorful

            ' For example, a scale factor of 1.5 gives a 24 by 24 icon size.
            Dim IconSize = New Size(16 * FormScaleFactor.Width, 16 * FormScaleFactor.Height)

            tbAddToFavorites.Image = mdlIcons.GetIcon("coloradd", IconSize, Dark, Colorful)
            tbCopy.Image = mdlIcons.GetIcon("copy", IconSize, Dark, Colorful)
            tbPaste.Image = mdlIcons.GetIcon("paste", IconSize, Dark, Colorful)

            mnuColorLoadPalette.Image = mdlIcons.GetIcon("open", IconSize, Dark, Colorful)
            ' Both feedback icons always use the light, colored variant with an empty size,
            ' whatever the theme is.
            mnuHelpSendFeedback.Image = mdlIcons.GetIcon("feedback", New Size(), DarkMode:=False, Color:=True)
            mnuPRFeedback.Image = mdlIcons.GetIcon("feedback", Size.Empty, DarkMode:=False, Color:=True)
        Catch ex As Exception
            mdlAppCore.ShowError("SetThemedIcons", ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Each preset swatch is a Label whose BackColor is the color it stands for, so a click copies
    ''' that BackColor into CurColor and refreshes the display.
    ''' </summary>
    Private Sub colSafe_Click(sender As Object, e As EventArgs) Handles _
        colSafeBlack.Click,
        colSafeDarkMagenta.Click, colSafeMagenta.Click,
        colSafeDarkBlue.Click, colSafeBlue.Click,
        colSafeDarkCyan.Click, colSafeCyan.Click,
        colSafeDarkGreen.Click, colSafeGreen.Click,
        colSafeDarkYellow.Click, colSafeYellow.Click,
        colSafeDarkRed.Click, colSafeRed.Click,
        colSafeLightGray.Click, colSafeGray.Click,
        colSafeWhite.Click
        CurColor = CType(sender, Label).BackColor
        UpdateColorDisplay()
    End Sub

    ''' <summary>
    ''' Builds the multi-line channel readout for the format in DisplayColorFormat, where an empty
    ''' string counts as rgb. Opaque pure red in rgb gives "Red:\t255", "Green:\t0", "Blue:\t0",
    ''' "Alpha:\t255" on separate lines. A format that matches no case leaves s empty, so the result
    ''' is only a leading line break and the alpha line.
    ''' </summary>
    Private Function GetDisplayColorString() As String
        Dim s As String = ""
        Select Case DisplayColorFormat
            Case "", "rgb"
                s = "Red:" & vbTab & CurColor.R.ToString &
                        vbCrLf & "Green:" & vbTab & CurColor.G.ToString &
                        vbCrLf & "Blue:" & vbTab & CurColor.B.ToString
            Case "hsv"
                Dim hue As Integer, sat As Integer, val As Integer
                ColorSpaces.HSV.RGBtoHSV(CurColor.R, CurColor.G, CurColor.B, hue, sat, val)
                s = "Hue:" & vbTab & hue & vbCrLf & "Sat:" & vbTab & sat & vbCrLf & "Val:" & vbTab & val
            Case "hsl"
                Dim hue As Integer, sat As Integer, lum As Integer
                ColorSpaces.HSL.RGBtoHSL(CurColor.R, CurColor.G, CurColor.B, hue, sat, lum)
                s = "Hue:" & vbTab & hue & vbCrLf & "Sat:" & vbTab & sat & vbCrLf & "Light:" & vbTab & lum
            Case "hwb"
                Dim hue As Integer, w As Integer, b As Integer
                ColorSpaces.HWB.RGBtoHWB(CurColor.R, CurColor.G, CurColor.B, hue, w, b)
                s = "Hue:" & vbTab & hue & vbCrLf & "White:" & vbTab & w & vbCrLf & "Black:" & vbTab & b
            Case "yuv"
                Dim y As Integer, u As Integer, v As Integer
                ColorSpaces.YUV.RGBtoYUV(CurColor.R, CurColor.G, CurColor.B, y, u, v)
                s = "Y:" & vbTab & y & vbCrLf & "U:" & vbTab & u & vbCrLf & "V:" & vbTab & v
            Case "xyz"
                Dim x As Integer, y As Integer, z As Integer
                ColorSpaces.XYZ.RGBtoXYZ(CurColor.R, CurColor.G, CurColor.B, x, y, z)
                s = "X:" & vbTab & x & vbCrLf & "Y:" & vbTab & y & vbCrLf & "Z:" & vbTab & z
            Case "lab"
                Dim l As Integer, a As Integer, b As Integer
                ColorSpaces.Lab.RGBToLab(CurColor.R, CurColor.G, CurColor.B, l, a, b)
                s = "L:" & vbTab & l & vbCrLf & "a:" & vbTab & a & vbCrLf & "b:" & vbTab & b
            Case "hcl"
                Dim h As Integer, c As Integer, l As Integer
                ColorSpaces.HCL.RGBtoHCL(CurColor.R, CurColor.G, CurColor.B, h, c, l)
                s = "Hue:" & vbTab & h & vbCrLf & "Chrom:" & vbTab & c & vbCrLf & "Lum:" & vbTab & l
        End Select
        ' The alpha line is appended for every format, including the unmatched one.
        s &= vbCrLf & "Alpha:" & vbTab & CurColor.A.ToString
        Return s
    End Function
    ''' <summary>
    ''' Pushes CurColor to the preview, the channel readout, the copy label and the warning icon. On
    ''' Error Resume Next makes a failing step get skipped while the rest carries on, so
    ''' IsSettingColor is still reset to False at the end.
    ''' </summary>
    Private Sub UpdateColorDisplay()
        On Error Resume Next
        IsSettingColor = True
        picColor.BackColor = CurColor
        ' The copy string is built from the color quantized to the current color mode, not from
        ' the raw CurColor.
        Dim sQ As Color = mdlColor.Quantize(CurColor, ColorMode, AllowAlpha, IndexedQuantizer)
        tbChannelDisplay.Text = GetDisplayColorString()

        lblCopyColor.Text = mdlColor.ConvertColor(sQ, CopyColorFormat)
        lblCopyColor.Refresh()
        ' Keeps the copy text and then parses it back into CurColorActual, so a loss caused by the
        ' chosen format can be detected below.
        CurColorA = lblCopyColor.Text
        CurColorActual = mdlColor.ResolveColor(CurColorA)

        picError.BackColor = CurColor
        ' The warning shows when quantizing changes the ARGB value or when the copy string does
        ' not parse back to CurColor. For example, if the mode maps a color to a nearby palette
        ' entry, the two ToArgb values differ and picError becomes visible.
        picError.Visible = CurColor.ToArgb <> mdlColor.Quantize(CurColor, ColorMode, AllowAlpha, IndexedQuantizer).ToArgb OrElse Not CurColor.ToArgb = CurColorActual.ToArgb
        ' A fully transparent color never shows the warning when alpha is allowed.
        If CurColor.A = 0 AndAlso AllowAlpha Then picError.Visible = False ' transparent allowed in arbitrary mode

        picError.Refresh()

        picColor.Refresh()

        ' Calling Invalidate and then Update on the owning strip paints right away instead of
        ' waiting for the message loop.
        tbOK.Invalidate()
        tsSMain.Update()
        cmdOK2.Invalidate()
        tsCommands.Update()

        tsSCopy.Refresh()
        lblCopyColor.Invalidate()
        tsSCopy.Update()
        IsSettingColor = False
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel2.Click, tbCancel.Click
        CancelDialog()
    End Sub
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK2.Click, tbOK.Click
        AcceptDialog()
    End Sub
    Private Sub CancelDialog()
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
    ''' <summary>
    ''' Records the copy string in the recent list before it sets DialogResult.OK. Close then raises
    ''' FormClosed, which saves the settings.
    ''' </summary>
    Private Sub AcceptDialog()
        AddToRecent(lblCopyColor.Text)
        DialogResult = DialogResult.OK
        Close()
    End Sub
    ''' <summary>
    ''' Each DialogPage child gets DoUnload with this form as sender before the settings are saved,
    ''' and the instancing helper is told about the close last.
    ''' </summary>
    Private Sub frmColor_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        For Each c As Control In pnlColorSelectors.Controls
            If TypeOf c Is DialogPage Then
                CType(c, DialogPage).DoUnload(Me, New System.EventArgs)
            End If
        Next
        SaveSettings()
        HybridInstancingNotifyClose(Me)

    End Sub

    ''' <summary>
    ''' View and format preferences are written only when save-on-exit is checked. The save-on-exit
    ''' flag itself, BalloonDisplayed and the dialog type are always written, and then the main
    ''' settings are saved.
    ''' </summary>
    Private Sub SaveSettings()
        If mnuSettingsSaveSettingsOnExit.Checked Then
            NPSSettings.WriteSetting("ColorPicker", "ColorSelector", ColorSelectorName)

            NPSSettings.WriteSetting("ColorPicker", "SolidColor", mnuViewShowSolid.Checked)

            NPSSettings.WriteSetting("ColorPicker", "MenuBar", mnuViewToolbarsMenuBar.Checked)
            NPSSettings.WriteSetting("ColorPicker", "DialogViewsToolbar", mnuViewToolbarsDialogViews.Checked)
            NPSSettings.WriteSetting("ColorPicker", "CommandsToolbar", mnuViewToolbarsCommands.Checked)
            NPSSettings.WriteSetting("ColorPicker", "StatusBar", mnuViewStatusBar.Checked)

            NPSSettings.WriteSetting("ColorPicker", "DialogView", DialogView)
            ' The color mode is saved only when the dialog was opened without an explicit initial
            ' mode, so a mode set by the caller does not replace the user's default.
            If InitialColorMode = mdlColor.NPSColorMode.Undefined Then NPSSettings.WriteSetting(Of mdlColor.NPSColorMode)("ColorPicker.ColorMode", ColorMode)
            NPSSettings.WriteSetting("ColorPicker", "CopyColorFormat", CopyColorFormat)
            NPSSettings.WriteSetting("ColorPicker", "DisplayColorFormat", DisplayColorFormat)
            NPSSettings.WriteSetting("ColorPicker", "AutoCopy", mnuEditAutoCopy.Checked)
        End If
        NPSSettings.WriteSetting("ColorPicker", "SaveSettingsOnExit", mnuSettingsSaveSettingsOnExit.Checked)
        NPSSettings.WriteSetting("ColorPicker", "BalloonDisplayed", "True")
        If mnuSettingsUseNPSColorPicker.Checked Then
            NPSSettings.WriteSetting("ColorPicker", "DialogType", "NPS")
            DefaultColorDialogType = NPSColorDialogType.NPS
        End If
        ' This check runs after the NPS check, so a "SYSTEM" tag wins even when the NPS item is
        ' checked.
        If mnuSettingsUseNPSColorPicker.Tag IsNot Nothing AndAlso
            mnuSettingsUseNPSColorPicker.Tag.ToString = "SYSTEM" Then
            NPSSettings.WriteSetting("ColorPicker", "DialogType", "System")
            DefaultColorDialogType = NPSColorDialogType.System
        End If
        NPSSettingsMain.Save(NPSConfigFileFormat.Default, 0)
    End Sub

    ''' <summary>
    ''' Has two paths. A reused form (LoadedOnce) rescales, resets the transparency menu, reloads
    ''' the color mode settings, clears the eval text or the screen history, checks warnings and
    ''' returns. On first load the toolbar container is hidden behind a full-size loading panel, the
    ''' form is skinned and painted, and tmrLoad finishes the work.
    ''' </summary>
    Private Sub frmColor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HybridInstancingInitializeForm(Me, False)
        If LoadedOnce Then
            MyScaleForm()
            ' Transparency is forced off when alpha is disallowed, and enabled and checked again otherwise.
            If Not AllowAlpha Then
                mnuColorAllowTransparency.Checked = False
                mnuColorAllowTransparency.Enabled = False
            Else
                mnuColorAllowTransparency.Enabled = True
                mnuColorAllowTransparency.Checked = True
            End If
            LoadColorModeSettings()
            Dim sp As DialogPage = CurrentSelectorPage
            If TypeOf sp Is pagEval Then
                CType(sp, pagEval).txtEvalColor.Text = ""
            ElseIf TypeOf sp Is pagScreen Then
                CType(sp, pagScreen).ClearHistory()
            End If
            CheckWarnings()
            Exit Sub
        End If
        SuspendLayout()
        UseWaitCursor = True
        Text = GetAppTitle("", False, StatusReady)
        ' The menu text is a format string that gets the app title. This happens only on the
        ' first-load path, because once the text has been formatted there is no placeholder left
        ' to fill.
        mnuHelpSendFeedback.Text = String.Format(mnuHelpSendFeedback.Text, GetAppTitle("", True, StatusReady))
        MyScaleForm()

        ToolStripContainer.Visible = False

        ' The loading panel is added to the form itself, sized to the whole client area and
        ' brought to the front so it covers the hidden container.
        Me.Controls.Add(pnlLoading)
        pnlLoading.Left = 0
        pnlLoading.Top = 0
        pnlLoading.Size = ClientSize

        pnlLoading.Visible = True
        pnlLoading.BringToFront()
        mnuDebug.Visible = mdlPrerelease.ShowDebugMenu
        mnuPRFeedback.Visible = mdlPrerelease.ShowFeedbackLink

        SetSkinColors()

        ToolStripContainer.ContentPanel.AutoScroll = False

        mnuUpdate.Visible = False


        pnlSafe.Left = 0
        pnlSafe.Top = 0

        If Not AllowAlpha Then
            mnuColorAllowTransparency.Checked = False
            mnuColorAllowTransparency.Enabled = False
        End If

        PerformLayout()

        Visible = True
        Refresh()
        ' Pumps pending messages so the loading panel is actually painted before the timer starts
        ' the remaining setup.
        Application.DoEvents()

        tmrLoad.Enabled = True
    End Sub
    Private Sub MyLoad()
    End Sub
    ''' <summary>
    ''' Scales the toolbars and controls from their base pixel sizes by FormScaleFactor. For
    ''' example, tbChannelDisplay at 96 by 66 becomes 144 by 99 at a factor of 1.5. The OK and
    ''' Cancel buttons scale from fixed base sizes of 89 by 36 and 71 by 36. The toolbars are
    ''' repositioned, and then the form is resized last.
    ''' </summary>
    Private Sub MyScaleForm()
        DebMsg("MyScaleForm with factor " & FormScaleFactor.Width, NPSDebugMessageType.PlainText)
        Dim s = ClientSize
        s.Width = pnlNavigation.Left + pnlNavigation.Width + pnlMainControls.Width


        s.Height = ToolStripContainer.TopToolStripPanel.Height + Math.Max(pnlNavigation.Height, pnlMainControls.Height + pnlBottom.Height) + ToolStripContainer.BottomToolStripPanel.Height

        SetToolstripButtonSize(tsDialogViews, CInt(23 * FormScaleFactor.Width), CInt(22 * FormScaleFactor.Height))

        SetToolstripButtonSize(tsSMain, CInt(112 * FormScaleFactor.Width), CInt(25 * FormScaleFactor.Height))

        tsSCopy.ImageScalingSize = New Size(16 * FormScaleFactor.Width, 16 * FormScaleFactor.Height)
        SetToolstripButtonSize(tsSCopy, New Size(32 * FormScaleFactor.Width, 32 * FormScaleFactor.Height))

        tbChannelDisplay.Size = New Size(CInt(96 * FormScaleFactor.Width), CInt(66 * FormScaleFactor.Height))
        tbColorMode.Size = New Size(CInt(96 * FormScaleFactor.Width), CInt(18 * FormScaleFactor.Height))
        tbCopyFormat.Size = New Size(CInt(96 * FormScaleFactor.Width), CInt(18 * FormScaleFactor.Height))

        tsCommands.ImageScalingSize = New Size(16 * FormScaleFactor.Width, 16 * FormScaleFactor.Height)
        ScaleToolstripImages(tsCommands, New SizeF())
        ScaleOneToolstripButton(cmdOK2, New Size(89, 36), FormScaleFactor)
        ScaleOneToolstripButton(cmdCancel2, New Size(71, 36), FormScaleFactor)

        tsDialogViews.ImageScalingSize = New Size(16 * FormScaleFactor.Width, 16 * FormScaleFactor.Height)

        tsDialogViews.Left = 1
        ' Places the dialog views toolbar one pixel below the main menu strip.
        tsDialogViews.Top = MainMenuStrip.Top + MainMenuStrip.Height + 1
        RepositionToolbars()

        ResizeForm()
    End Sub
    Private Sub RepositionToolbars()
        MainMenu.Left = 0
        MainMenu.Top = 0
        tsDialogViews.Left = 1
        ' Right-aligns the commands toolbar inside the top toolstrip panel.
        tsCommands.Left = ToolStripContainer.TopToolStripPanel.Width - tsCommands.Width
        tsCommands.Top = 0
    End Sub
    ''' <summary>
    ''' Gives the navigation, tab, copy and main strips the borderless renderer. It then sizes the
    ''' scroll strips and the dialog views strip from their buttons' current width and height
    ''' multiplied by the scale factor.
    ''' </summary>
    Private Sub InitializeToolstripControls()

        tsSMain.Renderer = mdlSkin.NPSProRenderBorderless
        tsSColorTabs.Renderer = mdlSkin.NPSProRenderBorderless
        tsSNavigationScrollUp.Renderer = mdlSkin.NPSProRenderBorderless
        tsSNavigationScrollDown.Renderer = mdlSkin.NPSProRenderBorderless
        tsSCopy.Renderer = mdlSkin.NPSProRenderBorderless

        SetToolstripButtonSize(tsSNavigationScrollDown, CInt((cmdNavScrollDown.Width) * FormScaleFactor.Width), CInt((cmdNavScrollDown.Height) * FormScaleFactor.Height))
        SetToolstripButtonSize(tsSNavigationScrollUp, CInt((cmdNavScrollUp.Width) * FormScaleFactor.Width), CInt((cmdNavScrollUp.Height) * FormScaleFactor.Height))

        SetToolstripButtonSize(tsDialogViews, CInt((tbDialogView.Width) * FormScaleFactor.Width), CInt((tbDialogView.Height) * FormScaleFactor.Height))
    End Sub
#End Region
End Class
#End Region
