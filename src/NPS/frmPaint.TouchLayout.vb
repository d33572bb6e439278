' Switches the paint form between a compact layout and a touch-friendly one. EnableTouchLayout
' suspends layout on the toolstrip container, then calls ScaleUI with the chosen mode and syncs
' the menu check marks. It adds or removes step buttons beside the line-width combo, repositions
' the toolbars, and finally resumes layout and refreshes. ScaleUI multiplies base pixel sizes by
' FormScaleFactor and, in touch mode, by an extra 1.5. It applies them to the toolbars,
' tool-option panels, palette, sidebar and layer list, then stacks those controls vertically. Each
' added step button keeps its combo in Tag and an operator plus operand in Text, which
' ComboTouchControlHandler parses to change the combo's number.
Imports KGySoft.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.ToolStripButton
Imports KGySoft.CoreLibraries
Imports KGySoft.Drawing.Imaging
Imports KGySoft.Drawing.Shapes

Partial Public Class frmPaint
    Inherits Form

    Private Sub ScaleUI(Optional TouchFriendly As Boolean = False)
        DebMsg("Scaling UI...", NPSDebugMessageType.Information)
        ' FactorMulti is 1.5 in touch mode and 1 otherwise, and it stacks on FormScaleFactor in
        ' most sizes below. For example, at scale 1.25 in touch mode the 27x26 toolbar button
        ' becomes 27*1.25*1.5 = 50.625 and 26*1.25*1.5 = 48.75, which become 51x49 when converted
        ' to the integer Size.
        Dim FactorMulti As Double = IIf(TouchFriendly, 1.5, 1)
        Dim sToolbarButton As New Size(27, 26)
        If TouchFriendly Then
            sToolbarButton = New Size(sToolbarButton.Width * FormScaleFactor.Width * FactorMulti, sToolbarButton.Height * FormScaleFactor.Height * FactorMulti)
        Else
            sToolbarButton = New Size(sToolbarButton.Width * FormScaleFactor.Width, sToolbarButton.Height * FormScaleFactor.Height)
        End If
        ' These three icon sizes follow only the display scale and never grow in touch mode.
        Dim siSmall As New Size(9 * FormScaleFactor.Width, 9 * FormScaleFactor.Height)
        Dim siIcon As New Size(16 * FormScaleFactor.Width, 16 * FormScaleFactor.Height)
        Dim siImageIcon As New Size(32 * FormScaleFactor.Width, 32 * FormScaleFactor.Height)
        Dim siMenuIcon As New Size(16 * FormScaleFactor.Width * FactorMulti, 16 * FormScaleFactor.Height * FactorMulti)
        Dim siMenuButton As New Size(28 * FormScaleFactor.Width * FactorMulti, 20 * FormScaleFactor.Height * FactorMulti)
        ' The extra 0.9 in touch mode makes the toolbox panel width grow by 1.35 rather than 1.5.
        ' At scale 1 it is 64*1.5*0.9 = 86.4, so 86 wide, and 88*1.5 = 132 tall.
        Dim siToolbox As New Size(64 * FormScaleFactor.Width * FactorMulti * IIf(TouchFriendly, 0.9, 1), 88 * FormScaleFactor.Height * FactorMulti)
        If TouchFriendly Then
            ' Turning AutoSize on lets the menu settle at its natural height. Turning it off then
            ' freezes that height so the 1.5 multiplication sticks. In compact mode AutoSize is
            ' left on, so the menu returns to its natural height.
            mnuFile.AutoSize = True
            mnuFile.AutoSize = False
            mnuFile.Height *= FactorMulti
        Else
            mnuFile.AutoSize = True
        End If
        Call SetPlaceholderImage(mnuColorTransCol, siMenuIcon)
        Call SetPlaceholderImage(mnuXFilterGallery, siMenuIcon)
        Call SetToolstripButtonSize(tsStandard, sToolbarButton)
        Call SetToolstripButtonSize(tsZoom, sToolbarButton)
        ' AutoSize must be off, or the fixed height given to the touch menu strip would be
        ' recomputed away.
        tsTouchMenu.AutoSize = False
        tsTouchMenu.Height = sToolbarButton.Height
        Call SetToolstripButtonSize(tsAnimation, sToolbarButton)
        tsMainMenu.ImageScalingSize = siMenuIcon
        mnuClose.Size = siMenuButton
        mnuPRFeedback.Size = siMenuButton
        mnuSystemWarning.Size = siMenuButton
        tsStandard.ImageScalingSize = siIcon
        tsZoom.ImageScalingSize = siIcon
        tsToolbox.ImageScalingSize = siIcon
        WelcomeScreen.tsWelcome.ImageScalingSize = siImageIcon
        pnlToolsLineWidth.tsSDrawWidth.ImageScalingSize = siSmall
        pnlToolsAirbrush.tsSAirbrushIntensity.ImageScalingSize = siSmall
        pnlToolsAirbrush.tsSAirbrushShape.ImageScalingSize = siSmall
        pnlToolsLineWidth.tsSShape.ImageScalingSize = siSmall
        pnlToolsBrushShape.tsSBrushShape.ImageScalingSize = siSmall
        ' The shape-fill strip shows wide swatch images, so its scaling size is a non-square 38x14
        ' that follows only the display scale.
        pnlToolsShapeFill.tsSShapeFill.ImageScalingSize = New Size(38 * FormScaleFactor.Width, 14 * FormScaleFactor.Height)
        ' These calls come after every ImageScalingSize assignment above, so each strip is
        ' processed with its new size already in place.
        Call ScaleToolstripImages(tsStandard, Nothing)
        Call ScaleToolstripImages(tsZoom, Nothing)
        Call ScaleToolstripImages(tsToolbox, Nothing)
        Call ScaleToolstripImages(WelcomeScreen.tsWelcome, Nothing)
        Call ScaleToolstripImages(pnlToolsLineWidth.tsSDrawWidth, Nothing)
        Call ScaleToolstripImages(pnlToolsAirbrush.tsSAirbrushIntensity, Nothing)
        Call ScaleToolstripImages(pnlToolsAirbrush.tsSAirbrushShape, Nothing)
        Call ScaleToolstripImages(pnlToolsLineWidth.tsSShape, Nothing)
        Call ScaleToolstripImages(pnlToolsShapeFill.tsSShapeFill, Nothing)
        Call ScaleToolstripImages(pnlToolsBrushShape.tsSBrushShape, Nothing)
        ' With legacy menus the toolbox flows on a 23x20 base cell. Otherwise it uses 27x26, the
        ' same base as sToolbarButton.
        If LegacyMenus Then
            SetToolstripFlow(tsToolbox, 2, 23, 20, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.True, TriState.False, False, True)
        Else
            SetToolstripFlow(tsToolbox, 2, 27, 26, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.True, TriState.False, False, True)
        End If
        pnlToolsSelection.Size = siToolbox
        pnlToolsLineWidth.Size = siToolbox
        pnlToolsEyedropper.Size = siToolbox
        ' The brush-shape panel is 16 scaled units taller than the shared toolbox size, which is
        ' 24 px at scale 1 in touch mode.
        pnlToolsBrushShape.Size = New Size(siToolbox.Width, siToolbox.Height + 16 * FormScaleFactor.Height * FactorMulti)
        pnlToolsShapeFill.Size = siToolbox
        pnlToolsFilter.Size = siToolbox
        pnlToolsWarp.Size = siToolbox
        pnlToolsAirbrush.Size = siToolbox
        pnlToolsEraser.Size = siToolbox
        pnlToolsFill.Size = siToolbox
        pnlToolsMagicWand.Size = siToolbox
        pnlToolsText.Size = siToolbox
        pnlToolsTextureBrush.Size = siToolbox
        pnlToolsCustomBrush.Size = siToolbox
        pnlToolsClone.Size = siToolbox
        SetToolstripFlow(pnlToolsSelection.tsSSelection, 1, 46, 20, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.UseDefault, False, False)
        SetToolstripFlow(tsSPalette, 3, -1, -1, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.UseDefault, False, False)
        SetToolstripFlow(tsSPaletteHdr, 1, -1, -1, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.UseDefault, False, False)
        SetToolstripFlow(tsSSidebar, 1, -1, -1, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.UseDefault, False, False)
        SetToolstripFlow(pnlToolsLineWidth.tsSDrawWidth, 1, 46, 23, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.UseDefault, False, False)
        SetToolstripFlow(pnlToolsLineWidth.tsSShape, 2, -1, -1, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.UseDefault, False, False)
        SetToolstripFlow(pnlToolsBrushShape.tsSBrushShape, 2, -1, -1, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.UseDefault, False, False)
        SetToolstripFlow(pnlToolsShapeFill.tsSShapeFill, 1, -1, -1, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.UseDefault, False, False)
        SetToolstripFlow(pnlToolsFilter.tsSFilter, 1, 46, 20, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.UseDefault, False, False)
        SetToolstripFlow(pnlToolsWarp.tsSWarp, 1, -1, -1, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.UseDefault, False, False)
        SetToolstripFlow(pnlToolsAirbrush.tsSAirbrushShape, 2, -1, -1, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.UseDefault, False, False)
        SetToolstripFlow(pnlToolsAirbrush.tsSAirbrushIntensity, 1, -1, -1, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.UseDefault, False, False)
        SetToolstripFlow(pnlToolsFill.tsSFill, 1, 46, -1, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.UseDefault, False, False)
        SetToolstripFlow(pnlToolsMagicWand.tsSFill, 1, 46, -1, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.UseDefault, False, False)
        SetToolstripFlow(pnlToolsText.tsSText, 1, 46, 20, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.UseDefault, False, False)
        SetToolstripFlow(pnlToolsTextureBrush.tsSTextureBrush, 1, 46, 20, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.UseDefault, False, False)
        SetToolstripFlow(pnlToolsCustomBrush.tsSCustomBrush, 1, 46, 20, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.UseDefault, False, False)
        SetToolstripFlow(pnlToolsClone.tsSClone, 1, 46, 20, FormScaleFactor.Width * FactorMulti, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.UseDefault, False, False)
        pnlToolsLineWidth.ScaleUI(TouchFriendly)
        ' The sidebar, palette and palette header were already flowed above. Here they are flowed
        ' again with explicit cells and a width factor of FormScaleFactor.Width alone, so in touch
        ' mode only their height grows.
        SetToolstripFlow(tsSSidebar, 1, 96, 20, FormScaleFactor.Width, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.False, False, False)
        SetToolstripFlow(tsSPalette, 3, 32, 20, FormScaleFactor.Width, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.False, False, False)
        SetToolstripFlow(tsSPaletteHdr, 1, 96, 20, FormScaleFactor.Width, FormScaleFactor.Height * FactorMulti, TriState.UseDefault, TriState.False, False, False)
        ' The airbrush intensity combo takes the draw-width combo's width as it stands after
        ' pnlToolsLineWidth.ScaleUI, so the two panels line up.
        pnlToolsAirbrush.cboAirbrushIntensity.Width = pnlToolsLineWidth.cboDrawWidth.Width
        ' Unlike the neighbouring panels, the airbrush panel receives no touch flag.
        pnlToolsAirbrush.ScaleUI()
        pnlToolsEyedropper.ScaleUI(TouchFriendly)
        ' The shape strip sits 64 scaled units down the line-width panel, for example 96 px at
        ' scale 1 in touch mode.
        pnlToolsLineWidth.tsSShape.Top = 64 * FormScaleFactor.Height * FactorMulti
        ' The welcome screen needs the form's scale factor before its own ScaleUI runs.
        WelcomeScreen.FormScaleFactor = FormScaleFactor
        WelcomeScreen.ScaleUI(TouchFriendly)

        ' The grip radius is 3 plus twice the GripSize setting, times the scale and tripled in
        ' touch mode. With the default setting of 1 at scale 1, this gives 3+1*2*1*3 = 9 in touch
        ' mode and 3+2 = 5 in compact mode.
        Dim EdgeRadius As Integer = 3 + (NPSSettings.ReadSettingInt("Interface", "GripSize", 1) * 2 * FormScaleFactor.Width * IIf(TouchFriendly, 3, 1))
        Canvas.SetGripSizes(EdgeRadius)

        ' The three toolbars are stacked under the main menu with 1 px gaps. Each reads the one
        ' above it, so this order must stay.
        tsStandard.Top = MainMenuStrip.Top + MainMenuStrip.Height + 1
        tsZoom.Top = tsStandard.Top + tsStandard.Height + 1
        tsDialog.Top = tsZoom.Top + tsZoom.Height + 1
        ToolPropertiesPanel.Top = (2 * tsToolbox.Top) + tsToolbox.Height + 5
        ToolboxPanel.Height = LeftPanel.Height
        pnlToolsBlank.Left = 0
        pnlToolsBlank.Top = 0
        ' Tool panel heights are reset here to 88 scaled units without FactorMulti. This replaces
        ' the siToolbox height set above, so at scale 1 in touch mode the 132 becomes 88.
        pnlToolsBlank.Height = 88 * FormScaleFactor.Height
        pnlToolsLineWidth.Left = 0
        pnlToolsLineWidth.Top = 0
        pnlToolsLineWidth.Height = pnlToolsBlank.Height
        pnlToolsSelection.Left = 0
        pnlToolsSelection.Top = 0
        pnlToolsSelection.Height = pnlToolsBlank.Height

        pnlToolsFill.Left = 0
        pnlToolsFill.Top = 0
        pnlToolsFill.Height = pnlToolsBlank.Height

        pnlToolsMagicWand.Left = 0
        pnlToolsMagicWand.Top = 0
        pnlToolsMagicWand.Height = pnlToolsBlank.Height

        pnlToolsBrushShape.Left = 0
        ' Panels that share the area with the line-width panel start 4 px below it. With the
        ' line-width panel at Top 0 and height 88, they sit at 92.
        pnlToolsBrushShape.Top = pnlToolsLineWidth.Top + pnlToolsLineWidth.Height + 4
        pnlToolsBrushShape.Height = pnlToolsBlank.Height

        pnlToolsEyedropper.Left = 0
        pnlToolsEyedropper.Top = 0
        pnlToolsEyedropper.Height = pnlToolsBlank.Height

        pnlToolsEraser.Left = 0
        pnlToolsEraser.Top = pnlToolsLineWidth.Top + pnlToolsLineWidth.Height + 4
        pnlToolsEraser.Height = pnlToolsBlank.Height

        pnlToolsShapeFill.Left = 0
        pnlToolsShapeFill.Top = pnlToolsLineWidth.Top + pnlToolsLineWidth.Height + 4
        pnlToolsShapeFill.Height = pnlToolsBlank.Height

        pnlToolsFilter.Left = 0
        pnlToolsFilter.Top = pnlToolsLineWidth.Top + pnlToolsLineWidth.Height + 4
        pnlToolsFilter.Height = pnlToolsBlank.Height

        pnlToolsWarp.Left = 0
        pnlToolsWarp.Top = pnlToolsLineWidth.Top + pnlToolsLineWidth.Height + 4
        pnlToolsWarp.Height = pnlToolsBlank.Height

        pnlToolsAirbrush.Left = 0
        pnlToolsAirbrush.Top = pnlToolsLineWidth.Top + pnlToolsLineWidth.Height + 4
        pnlToolsAirbrush.Height = pnlToolsBlank.Height

        pnlToolsTextureBrush.Left = 0
        pnlToolsTextureBrush.Top = pnlToolsLineWidth.Top + pnlToolsLineWidth.Height + 4
        pnlToolsTextureBrush.Height = pnlToolsBlank.Height

        pnlToolsText.Left = 0
        pnlToolsText.Top = 0
        pnlToolsText.Height = pnlToolsBlank.Height

        pnlToolsCustomBrush.Left = 0
        pnlToolsCustomBrush.Top = 0
        pnlToolsCustomBrush.Height = pnlToolsBlank.Height

        pnlToolsClone.Left = 0
        pnlToolsClone.Top = pnlToolsLineWidth.Top + pnlToolsLineWidth.Height + 4
        pnlToolsClone.Height = pnlToolsBlank.Height
        ' The toolbox panel width is the strip width plus its left margin on both sides, and the
        ' left panel is given the same width.
        ToolboxPanel.Width = tsToolbox.Width + (tsToolbox.Left * 2)
        LeftPanel.Width = ToolboxPanel.Width

        ' The swatch editor starts directly under the palette header. Its height reaches the
        ' bottom of the palette controls, which have just been sized to the palette strip.
        pnlSwatchEditor.Top = tsSPaletteHdr.Top + tsSPaletteHdr.Height
        pnlPaletteControls.Height = tsSPalette.Height
        pnlSwatchEditor.Height = pnlPaletteControls.Top + pnlPaletteControls.Height

        ' The sidebar sits 4 px below the swatch editor, or 6 px in touch mode.
        tsSSidebar.Top = pnlSwatchEditor.Top + pnlSwatchEditor.Height + (4 * FactorMulti)

        ' Panels are updated before the layer list is scaled and placed, and the list's top
        ' depends on the sidebar position computed above.
        Call UpdatePanels()
        LayerList.ScaleControls(sToolbarButton, FactorMulti)
        LayerList.Top = tsSSidebar.Top + tsSSidebar.Height + (4 * FactorMulti)
        ' The layer list fills what remains of the right panel. It is floored at 16 px so a short
        ' window never gives it a zero or negative height.
        ' The floor applies when the right panel is shorter than the list's top plus 4.
        LayerList.Height = Math.Max(RightPanel.Height - LayerList.Top - 4, 16)
        ' The show-layers button is pinned 1 px above the bottom of the right panel's client area.
        cmdShowLayers.Top = RightPanel.ClientRectangle.Height - cmdShowLayers.Height - 1

        ' The minimum window size is recomputed last, because it depends on every size set above.
        Call SetMinimumWindowSize()
    End Sub

    ''' <summary>
    ''' NoVisible skips the suspend and the matching resume. The Finally block resumes layout even
    ''' if scaling throws, and the form is refreshed in either case.
    ''' </summary>
    Private Sub EnableTouchLayout(isTouch As Boolean, Optional NoVisible As Boolean = False)
        Try
            If Not NoVisible Then SuspendLayoutProperly(ToolstripContainer.Handle)
            Call ScaleUI(isTouch)
            mnuViewTouch.Checked = isTouch
            tsTouchMenuTouchFriendly.Checked = isTouch
            ' The two touch-menu items are checked as opposites. The menu caption then shows the
            ' other mode's text, so in touch mode it reads as the compact item.
            tsTouchMenuCompact.Checked = Not isTouch
            If isTouch Then
                ' In touch mode step buttons are added around the draw-width combo, and in compact
                ' mode they are disposed again.
                Call AddComboTouchControls(pnlToolsLineWidth.cboDrawWidth)
                tsTouchMenu.Text = tsTouchMenuCompact.Text
            Else
                Call RemoveComboTouchControls(pnlToolsLineWidth.cboDrawWidth)
                tsTouchMenu.Text = tsTouchMenuTouchFriendly.Text
            End If
            ' Toolbars are repositioned only after ScaleUI has changed their sizes.
            Call RepositionToolbars()
        Finally
            If Not NoVisible Then ResumeLayoutProperly(ToolstripContainer.Handle)
            Me.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' On the same row, each button takes a sixth of the combo width and the combo shrinks to
    ''' two-thirds minus 1. A 120 px combo gives two 20 px buttons and a 79 px combo. On a separate
    ''' row, the buttons are a fixed 23 px wide.
    ''' </summary>
    Private Sub AddComboTouchControls(cbo As ToolStripComboBox, Optional SeparateRow As Boolean = False)
        Dim tsParent As ToolStrip = cbo.GetCurrentParent()
        Dim iSize As Integer
        If SeparateRow Then
            iSize = 23
        Else
            ' The button size must be taken before the combo width is reduced on the next lines.
            iSize = cbo.Width * 0.16666666666666666
            cbo.Width *= 0.6666666666666666
            cbo.Width -= 1
        End If
        ' The names "minus" and "plus" are the keys that RemoveComboTouchControls and the insert
        ' positions look up. Text encodes the operator and operand for ComboTouchControlHandler,
        ' and Tag carries the combo.
        Dim cmdMinus As New ToolStripButton() With {
            .Name = "minus",
            .Text = "-1",
            .ToolTipText = "",
            .Image = My.Resources.arrowl,
            .DisplayStyle = ToolStripItemDisplayStyle.Image,
            .AutoSize = False,
            .Size = New Size(iSize, cbo.Height),
            .Tag = cbo
        }
        AddHandler cmdMinus.Click, Sub(a, e) ComboTouchControlHandler(a, e)
        Dim cmdPlus As New ToolStripButton() With {
            .Name = "plus",
            .Text = "+1",
            .ToolTipText = "",
            .Image = My.Resources.arrowr,
            .DisplayStyle = ToolStripItemDisplayStyle.Image,
            .AutoSize = False,
            .Size = New Size(iSize, cbo.Height),
            .Tag = cbo
        }
        AddHandler cmdPlus.Click, Sub(a, e) ComboTouchControlHandler(a, e)
        If SeparateRow Then
            ' On a separate row, minus goes right after the combo and plus right after minus.
            tsParent.Items.Insert(tsParent.Items.IndexOfKey(cbo.Name) + 1, cmdMinus)
            tsParent.Items.Insert(tsParent.Items.IndexOfKey("minus") + 1, cmdPlus)
        Else
            ' Inserting minus at the combo's own index pushes the combo one place right, so plus,
            ' inserted after the combo, gives the order minus, combo, plus.
            tsParent.Items.Insert(tsParent.Items.IndexOfKey(cbo.Name), cmdMinus)
            tsParent.Items.Insert(tsParent.Items.IndexOfKey(cbo.Name) + 1, cmdPlus)
        End If
    End Sub

    Private Sub RemoveComboTouchControls(cbo As ToolStripComboBox)
        Dim tsParent As ToolStrip = cbo.GetCurrentParent()
        Try
            ' Disposing a ToolStripItem removes it from its owning strip. Any exception is
            ' swallowed, so a strip without the buttons is left as it is.
            If tsParent.Items.ContainsKey("plus") Then tsParent.Items("plus").Dispose()
            If tsParent.Items.ContainsKey("minus") Then tsParent.Items("minus").Dispose()
        Catch
        End Try
    End Sub

    Private Sub ComboTouchControlHandler(sender As ToolStripButton, e As EventArgs)
        ' The button's Tag holds the combo to change.
        Dim cbo As ToolStripComboBox = sender.Tag
        ' The first character is the operator and the rest is the integer operand, so "-1" gives
        ' '-' and 1.
        Dim oper As Char = sender.Text(0)
        Dim operand As Integer = Integer.Parse(sender.Text.Substring(1))
        ' The combo text is read as an integer, so text that is not numeric makes Integer.Parse
        ' throw.
        Dim cboValue As Integer = Integer.Parse(cbo.Text)
        ' The buttons built above produce only '+' and '-', and a text of "5" with the plus button
        ' becomes "6". No range limit is applied before the value is written back.
        Select Case oper
            Case "+"c
                cboValue += operand
            Case "-"c
                cboValue -= operand
            Case "*"c
                cboValue *= operand
            Case "/"c
                cboValue /= operand
        End Select
        cbo.Text = cboValue
    End Sub
End Class
