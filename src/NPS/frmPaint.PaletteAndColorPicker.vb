' Runs the paint form's swatch palette panel and its color controls. Toolbar and menu handlers
' create, load, rename, delete, save and edit palettes through SwatchPalette, and keep
' tbPaletteLoad's caption, the ColorPalettesMenu entries and the "Colors/SwatchPalette" setting in
' step with the current palette. The shared palette menu items are loaded into a dropdown when it
' opens and unloaded when it closes, so both palette dropdowns can show the same entries. Picks
' from swatches, the foreground and fill boxes and the picker context menu go to
' Canvas.SetPaintColor. Swatch deletion by drag is driven by SwatchPalette's drag events, which
' show lblPaletteDelete and hit-test the drag point against it.
Imports System.ComponentModel
Imports Microsoft.Win32
Imports Zentavia.NPS.Dithering
Imports NPSHelpers

Partial Public Class frmPaint
    Inherits Form
    Implements ISkinnable,
        IWarningDisplay


    ''' <summary>
    ''' Undoes the load done in DropDownOpening, so ColorPalettesMenu's items can later be shown
    ''' under mnuColorSwatchPalette as well.
    ''' </summary>
    Private Sub tbPaletteLoad_DropDownClosed(sender As Object, e As EventArgs) Handles tbPaletteLoad.DropDownClosed
        UnloadSharedMenuItems(tbPaletteLoad, ColorPalettesMenu)
    End Sub

    Private Sub tbPaletteLoad_DropDownOpening(sender As Object, e As EventArgs) Handles tbPaletteLoad.DropDownOpening
        LoadSharedMenuItems(tbPaletteLoad, ColorPalettesMenu, Me)
        ' The skin is applied after the shared items are loaded, so the call reaches the newly
        ' added entries too.
        SetDropdownSkin(tbPaletteLoad)
    End Sub

    ''' <summary>
    ''' Shared by both color boxes: the clip area is filled with the box's own BackColor, so setting
    ''' BackColor is enough to show the current color. Senders that are not PictureBoxes are
    ''' ignored.
    ''' </summary>
    Private Sub picForeFillColor_Paint(sender As Object, e As PaintEventArgs) Handles picForeColor.Paint, picFillColor.Paint
        If TypeOf sender Is PictureBox Then
            With DirectCast(sender, PictureBox)
                Using br As New SolidBrush(.BackColor)
                    e.Graphics.FillRectangle(br, e.ClipRectangle)
                End Using
            End With
        End If
    End Sub

    Private Sub PaletteGeneratorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PaletteGeneratorToolStripMenuItem.Click
        frmPaletteGen.Show(Me)
    End Sub

    Private Sub tbPaletteSave_Click(sender As Object, e As EventArgs) Handles tbPaletteSave.Click
        SaveCurrentPalette()
    End Sub

    Private Sub tbPaletteEditMode_Click(sender As Object, e As EventArgs) Handles tbPaletteEditMode.Click
        SwatchPalette.EditMode = Not SwatchPalette.EditMode
    End Sub

    ''' <summary>
    ''' The check mark is read from SwatchPalette on each opening rather than set on toggle, so edit
    ''' mode changed elsewhere is shown too.
    ''' </summary>
    Private Sub tbPaletteEdit_DropDownOpening(sender As Object, e As EventArgs) Handles tbPaletteEdit.DropDownOpening
        tbPaletteEditMode.Checked = SwatchPalette.EditMode
    End Sub

    ''' <summary>
    ''' Prompts only when the current palette has unsaved changes. The "Save" button maps to OK and
    ''' saves. "Don't Save" or cancel returns without saving, and the caller carries on either way.
    ''' </summary>
    Private Sub PromptSavePalette()
        If SwatchPalette.CurPaletteModified Then
            If MsgBoxEx("", "The """ & SwatchPalette.CurrentPaletteInfo.Name & """ palette has not been saved.", "Do you want to save changes?", "", NPSDialogButtonFlags.OK_Cancel, NPSDialogButtonFlags.OK, NPSDialogIcon.Question, Nothing, False, False, "", "", "", "", "Don't Save", "Save", "", "", "", "", Me) = vbOK Then SaveCurrentPalette()
        End If
    End Sub

    Private Sub tbPaletteEditManage_Click(sender As Object, e As EventArgs) Handles tbPaletteEditManage.Click
        mnuToolsPaletteEditor_Click(sender, e)
    End Sub

    ''' <summary>
    ''' An empty result from CreateValidFilename (a cancelled or blank input) leaves everything
    ''' unchanged. Otherwise the palette info, the user file, the toolbar caption, the menu item and
    ''' the stored setting are all moved to the new name. For example, renaming "Warm" to "Sunset"
    ''' renames Warm.npl to Sunset.npl and stores "Sunset.npl".
    ''' </summary>
    Private Sub tbPaletteEditRename_Click(sender As Object, e As EventArgs) Handles tbPaletteEditRename.Click
        Dim strOldName As String = SwatchPalette.CurrentPaletteInfo.Name
        Dim strNewName As String = CreateValidFilename(InputBoxEx("Enter a new name for the palette.", "", SwatchPalette.CurrentPaletteInfo.Name, False, False, False, "&Rename", "", Me))
        If strNewName.Length > 0 Then
            SwatchPalette.CurrentPaletteInfo.Name = strNewName
            SwatchPalette.CurrentPaletteInfo.FileName = strNewName & ".npl"
            RenameUserFile("Colors", strOldName & ".npl", strNewName & ".npl")

            tbPaletteLoad.Text = strNewName

            ' Matches by caption, which still holds the old name. Only the first matching item is
            ' updated, and its Tag is set to the new file name.
            For Each Menu As ToolStripMenuItem In ColorPalettesMenu.DropDownItems
                If Menu.Text = strOldName Then
                    Menu.Text = strNewName
                    Menu.Tag = SwatchPalette.CurrentPaletteInfo.FileName
                    Exit For
                End If
            Next

            NPSSettings.WriteSetting("Colors", "SwatchPalette", strNewName & ".npl")
        End If
    End Sub

    ''' <summary>
    ''' Deletes the palette file, then removes its menu item, matched by Tag (the file name). Exit
    ''' For is needed because removing from the collection being enumerated would break the For
    ''' Each. Afterwards the "mnuPaletteEmpty" item is clicked through the global handler so the
    ''' panel switches away from the deleted palette.
    ''' </summary>
    Private Sub tbPaletteEditDelete_Click(sender As Object, e As EventArgs) Handles tbPaletteEditDelete.Click
        If MsgBoxEx("PaletteDelete", "Are you sure you want to delete the """ & SwatchPalette.CurrentPaletteInfo.Name & """ palette?", "This operation cannot be undone.", "", NPSDialogButtonFlags.OK_Cancel, NPSDialogButtonFlags.OK, NPSDialogIcon.Warning, Nothing, True, False, "", "", "", "", "", "Delete", "", "", "", "", Me) = vbOK Then
            DeleteUserFile("Colors", SwatchPalette.CurrentPaletteInfo.FileName, True)
            For Each Menu As ToolStripMenuItem In ColorPalettesMenu.DropDownItems
                If Menu.Tag = SwatchPalette.CurrentPaletteInfo.FileName Then
                    ColorPalettesMenu.DropDownItems.Remove(Menu)
                    Exit For
                End If
            Next
            ' Makes sure CurrentSOForm is set before the global handler runs, falling back to this
            ' form.
            If CurrentSOForm Is Nothing Then CurrentSOForm = Me
            SOGlobalColorPaletteClickHandler(ColorPalettesMenu.DropDownItems("mnuPaletteEmpty"), e)
        End If
    End Sub

    Private Sub tbPaletteEditProperties_Click(sender As Object, e As EventArgs) Handles tbPaletteEditProperties.Click
        ' Routed through ExecAction by name; the string matches UIPaletteEditProperties below.
        ExecAction("UIPaletteEditProperties")
    End Sub

    ''' <summary>
    ''' This ShowDialog overload returns an NPSPaletteInfo that carries the dialog result. False
    ''' asks for editing of the existing palette, while the new-palette paths pass True. On OK the
    ''' returned info replaces the current one, and UpdateTileSizes runs after the replacement so it
    ''' reads the new values.
    ''' </summary>
    Private Sub UIPaletteEditProperties()
        Dim dial As New frmPaletteProperties
        Dim newinfo As NPSPaletteInfo
        CurrentSOForm = Me
        newinfo = dial.ShowDialog(SwatchPalette.CurrentPaletteInfo, Me, False)

        If newinfo.DialogResult = DialogResult.OK Then
            SwatchPalette.CurrentPaletteInfo = newinfo
            tbPaletteLoad.Text = SwatchPalette.CurrentPaletteInfo.Name
            SwatchPalette.UpdateTileSizes()
        End If
    End Sub

    ''' <summary>
    ''' The dialog opens with the current foreground color in ARGB form. Any exception is reported
    ''' through ShowError and no swatch is added.
    ''' </summary>
    Private Sub tbPaletteAddNewSwatch_Click(sender As Object, e As EventArgs) Handles tbPaletteAddNewSwatch.Click
        Try

            Dim NewSwatchDialog As New frmPaletteNewSwatch
            Dim si As NPSSwatchInfo = NewSwatchDialog.ShowDialog(ConvertColor(Canvas.PaintForegroundColor, NPSColorFormat.ARGB), "", SwatchPalette.CurrentPaletteInfo, Me)
            If si.DialogResult = DialogResult.OK Then
                SwatchPalette.AddSwatch(si.Color, si.Name)
            End If
        Catch ex As Exception
            ShowError("tbPaletteAddNewSwatch_Click", -1, ex.Message, "frmPaint")
        End Try
    End Sub

    ''' <summary>
    ''' Handles both the split button's main click and the quick-add item, adding the foreground
    ''' color unnamed without a dialog.
    ''' </summary>
    Private Sub tbPaletteAddQuick_Click(sender As Object, e As EventArgs) Handles tbPaletteAdd.ButtonClick, tbPaletteAddQuick.Click
        SwatchPalette.AddSwatch(ConvertColor(Canvas.PaintForegroundColor, NPSColorFormat.ARGB), "")
    End Sub

    ''' <summary>
    ''' On OK a fresh palette replaces the current one. Every palette menu item is unchecked because
    ''' the new palette has no menu entry yet.
    ''' </summary>
    Private Sub tbPaletteEditNew_Click(sender As Object, e As EventArgs) Handles tbPaletteEditNew.Click
        Dim dial As New frmPaletteProperties
        Dim newinfo As NPSPaletteInfo
        CurrentSOForm = Me
        newinfo = dial.ShowDialog(SwatchPalette.CurrentPaletteInfo, Me, True)

        If newinfo.DialogResult = DialogResult.OK Then
            SwatchPalette.NewPalette(newinfo)
            tbPaletteLoad.Text = SwatchPalette.CurrentPaletteInfo.Name
            For Each Menu As ToolStripMenuItem In ColorPalettesMenu.DropDownItems
                Menu.Checked = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Needs an open document. The canvas's quantizer palette is used when one exists. Otherwise
    ''' the user is prompted to build an indexed palette from the active layer, and a Nothing result
    ''' (cancel) aborts.
    ''' </summary>
    Private Sub mnuColorSwatchPaletteFromImage_Click(sender As Object, e As EventArgs) Handles mnuColorSwatchPaletteFromImage.Click
        If Canvas.IsDocumentOpen = False Then Exit Sub

        Dim palette As List(Of Color) = Canvas.GetCurrentPaletteQuantizer()?.Palette
        If palette Is Nothing Then
            palette = PromptForIndexedPalette(Canvas.ActiveLayer.ImageDataFast, True, , Me)
            If palette Is Nothing Then Exit Sub
        End If

        Dim frmPropertiesDialogueBox As New frmPaletteProperties
        Dim newinfo As NPSPaletteInfo
        CurrentSOForm = Me
        newinfo = frmPropertiesDialogueBox.ShowDialog(SwatchPalette.CurrentPaletteInfo, Me, True)

        ' After the same new-palette flow as tbPaletteEditNew_Click, each image color becomes an
        ' unnamed swatch. For example, a 16-color quantizer gives 16 swatches. BeginUpdate and
        ' EndUpdate wrap the batch of AddSwatch calls.
        If newinfo.DialogResult = DialogResult.OK Then
            SwatchPalette.NewPalette(newinfo)
            tbPaletteLoad.Text = SwatchPalette.CurrentPaletteInfo.Name
            For Each Menu As ToolStripMenuItem In ColorPalettesMenu.DropDownItems
                Menu.Checked = False
            Next

            SwatchPalette.BeginUpdate()
            For Each col As Color In palette
                SwatchPalette.AddSwatch(ConvertColor(col, NPSColorFormat.Smart), "")
            Next
            SwatchPalette.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Handler for the shared palette menu items, so sender must be a ToolStripMenuItem or
    ''' DirectCast throws. Its Tag holds the palette file name and its Text the caption. The save
    ''' prompt runs before LoadSwatches so that unsaved edits are offered for saving before they are
    ''' replaced, and the file name is stored as the setting.
    ''' </summary>
    Public Sub SOColorPaletteClickHandler(sender As Object, e As EventArgs)
        Dim menu As ToolStripMenuItem
        menu = DirectCast(sender, ToolStripMenuItem)

        PromptSavePalette()

        SwatchPalette.LoadSwatches(menu.Tag)
        tbPaletteLoad.Text = menu.Text

        NPSSettings.WriteSetting("Colors", "SwatchPalette", menu.Tag)
    End Sub

    ''' <summary>
    ''' An unnamed palette goes through the new-palette dialog first. If that produced a name, the
    ''' method calls itself once to save under it. A cancelled dialog leaves the name empty, so
    ''' nothing is saved and the recursion stops.
    ''' </summary>
    Private Sub SaveCurrentPalette()
        If SwatchPalette.CurrentPaletteInfo.Name = "" Then
            tbPaletteEditNew_Click(tbPaletteEditNew, Nothing)
            If SwatchPalette.CurrentPaletteInfo.Name <> "" Then SaveCurrentPalette()
        Else
            ' Without a file name, the palette name plus ".npl" is used.
            If SwatchPalette.CurrentPaletteInfo.FileName = vbNullString Then SwatchPalette.CurrentPaletteInfo.FileName = SwatchPalette.CurrentPaletteInfo.Name & ".npl"
            SwatchPalette.SaveCurrentPalette()
        End If
    End Sub

    Private Sub lblPaletteDelete_Paint(sender As Object, e As PaintEventArgs) Handles lblPaletteDelete.Paint
        ' Tag holds the Boolean set by QuerySwatchDelete, so the border appears only while a drop
        ' would delete. Width and height are reduced by one so the outline stays inside the client
        ' area.
        If lblPaletteDelete.Tag Then
            Dim pen As New Pen(SkinColorTable.ButtonSelectedBorder)
            e.Graphics.DrawRectangle(pen, New Rectangle(0, 0, lblPaletteDelete.ClientRectangle.Width - 1, lblPaletteDelete.ClientRectangle.Height - 1))
        End If
    End Sub

    ''' <summary>
    ''' The label is reset to transparent so no highlight from an earlier drag remains. Refresh
    ''' repaints it at once rather than waiting for the next paint cycle.
    ''' </summary>
    Private Sub SwatchPalette_BeginSwatchDrag(sender As Object, e As EventArgs) Handles SwatchPalette.BeginSwatchDrag
        lblPaletteDelete.BackColor = Color.Transparent
        lblPaletteDelete.BringToFront()
        lblPaletteDelete.Visible = True
        lblPaletteDelete.Refresh()
    End Sub

    Private Sub SwatchPalette_EndSwatchDrag(sender As Object, e As EventArgs) Handles SwatchPalette.EndSwatchDrag
        lblPaletteDelete.Visible = False
    End Sub

    ''' <summary>
    ''' The event's Background flag decides whether the swatch sets the foreground or the fill
    ''' color.
    ''' </summary>
    Private Sub SwatchPalette_ColorChanged(sender As Object, e As ColorChangeEventArgs) Handles SwatchPalette.ColorChanged
        Canvas.SetPaintColor(e.Color, e.Background, False, e.TransparentBack)
    End Sub

    ''' <summary>
    ''' The drag point is in SwatchPalette's coordinates, so the label's bounds are offset by the
    ''' palette's Left and Top. The comparisons are strict, so edge pixels do not count. For
    ''' example, with the label at Top 100, Height 30 and the palette at Top 40, Y must lie between
    ''' 60 and 90.
    ''' </summary>
    Private Sub SwatchPalette_QuerySwatchDelete(sender As Object, e As ColorSwatchQueryDeleteArgs) Handles SwatchPalette.QuerySwatchDelete
        UpdateStatus(e.DragPoint.X & "," & e.DragPoint.Y, NPSStatusPanel.ObjectPosition)

        If e.DragPoint.Y < lblPaletteDelete.Top + lblPaletteDelete.Height - SwatchPalette.Top And e.DragPoint.Y > lblPaletteDelete.Top - SwatchPalette.Top And
                e.DragPoint.X < lblPaletteDelete.Left + lblPaletteDelete.Width - SwatchPalette.Left And e.DragPoint.X > lblPaletteDelete.Left - SwatchPalette.Left Then
            e.Delete = True
        End If
        ' The result is stored in Tag for lblPaletteDelete_Paint, and the label is highlighted
        ' while a drop would delete.
        lblPaletteDelete.BackColor = IIf(e.Delete, SkinColorTable.ButtonSelectedHighlight, Color.Transparent)
        lblPaletteDelete.Tag = e.Delete
        lblPaletteDelete.Refresh()
    End Sub


    Private Sub mnuColorSwatchPalette_DropDownClosed(sender As Object, e As EventArgs) Handles mnuColorSwatchPalette.DropDownClosed
        UnloadSharedMenuItems(mnuColorSwatchPalette, ColorPalettesMenu)
    End Sub

    Private Sub mnuColorSwatchPalette_DropDownOpening(sender As Object, e As EventArgs) Handles mnuColorSwatchPalette.DropDownOpening
        LoadSharedMenuItems(mnuColorSwatchPalette, ColorPalettesMenu, Me)
    End Sub

    ''' <summary>
    ''' The item's Name picks the dialog type. The owning context menu's SourceControl decides the
    ''' target: the foreground box sets the foreground color, and the fill box passes True to set
    ''' the background. Any other source does nothing.
    ''' </summary>
    Private Sub mnuCColorPicker_Click(sender As Object, e As EventArgs) Handles mnuCColorPickerNPS.Click, mnuCColorPickerSystem.Click, mnuCColorPickerQuickEval.Click, mnuCColorPickerWeb.Click
        Dim menu As ToolStripMenuItem
        menu = DirectCast(sender, ToolStripMenuItem)

        Dim Type As NPSColorDialogType
        Select Case menu.Name
            Case "mnuCColorPickerWeb"
                Type = NPSColorDialogType.Web
            Case "mnuCColorPickerNPS"
                Type = NPSColorDialogType.NPS
            Case "mnuCColorPickerSystem"
                Type = NPSColorDialogType.System
            Case "mnuCColorPickerQuickEval"
                Type = NPSColorDialogType.QuickEval
        End Select

        If DirectCast(menu.Owner, ContextMenuStrip).SourceControl Is picForeColor Then
            Canvas.SetPaintColor(ShowColorDialog(Canvas.PaintForegroundColor, Me, Type, True, Canvas.GetCurrentColorModeForColorPicker(), Canvas.GetCurrentPaletteQuantizer()))
        ElseIf DirectCast(menu.Owner, ContextMenuStrip).SourceControl Is picFillColor Then
            Canvas.SetPaintColor(ShowColorDialog(Canvas.PaintBackgroundColor, Me, Type, True, Canvas.GetCurrentColorModeForColorPicker(), Canvas.GetCurrentPaletteQuantizer()), True)
        End If
    End Sub

    ''' <summary>
    ''' All four items are reset to regular weight before the default picker type is made bold, so
    ''' only that item stands out. New Font objects are created on each opening.
    ''' </summary>
    Private Sub mnuCColorPicker_Opening(sender As Object, e As CancelEventArgs) Handles mnuCColorPicker.Opening
        mnuCColorPickerWeb.Font = New Font(mnuCColorPickerWeb.Font, FontStyle.Regular)
        mnuCColorPickerNPS.Font = New Font(mnuCColorPickerNPS.Font, FontStyle.Regular)
        mnuCColorPickerSystem.Font = New Font(mnuCColorPickerSystem.Font, FontStyle.Regular)
        mnuCColorPickerQuickEval.Font = New Font(mnuCColorPickerQuickEval.Font, FontStyle.Regular)

        Select Case DefaultColorDialogType
            Case NPSColorDialogType.Web
                mnuCColorPickerWeb.Font = New Font(mnuCColorPickerWeb.Font, FontStyle.Bold)
            Case NPSColorDialogType.NPS
                mnuCColorPickerNPS.Font = New Font(mnuCColorPickerNPS.Font, FontStyle.Bold)
            Case NPSColorDialogType.System
                mnuCColorPickerSystem.Font = New Font(mnuCColorPickerSystem.Font, FontStyle.Bold)
            Case NPSColorDialogType.QuickEval
                mnuCColorPickerQuickEval.Font = New Font(mnuCColorPickerQuickEval.Font, FontStyle.Bold)
        End Select
    End Sub

    ''' <summary>
    ''' Each menu item maps to a mode string that SetColorCyclingMode accepts.
    ''' </summary>
    Private Sub tbColorCycling_Click(sender As Object, e As EventArgs) Handles mnuColorCyclingPick.Click, mnuColorCyclingRand.Click, mnuColorCyclingGradOnce.Click, mnuColorCyclingGradLinear.Click, mnuColorCyclingGradWave.Click, mnuColorCyclingGradVertical.Click
        If sender Is mnuColorCyclingPick Then
            SetColorCyclingMode("Pick")
        ElseIf sender Is mnuColorCyclingGradOnce Then
            SetColorCyclingMode("GradOnce")
        ElseIf sender Is mnuColorCyclingGradLinear Then
            SetColorCyclingMode("GradLinear")
        ElseIf sender Is mnuColorCyclingGradWave Then
            SetColorCyclingMode("GradWave")
        ElseIf sender Is mnuColorCyclingGradVertical Then
            SetColorCyclingMode("GradVertical")
        ElseIf sender Is mnuColorCyclingRand Then
            SetColorCyclingMode("Rand")
        End If
    End Sub

    ''' <summary>
    ''' Stores the mode, then builds the canvas's color cycler. "rainbow" gets a RainbowColorCycler.
    ''' The palette modes get a PaletteColorCycler over SwatchPalette, with the mode parsed from the
    ''' string. Unknown names report an error and call the method again with "Pick".
    ''' </summary>
    Private Sub SetColorCyclingMode(strCyclingMode As String)
        ColorCyclingMode = strCyclingMode

        ' ToLower makes matching case-insensitive. ColorCyclingMode keeps the casing it was given.
        Select Case strCyclingMode.ToLower
            Case "rainbow"
                Canvas.ColorCycler = New RainbowColorCycler
            Case "pick", "gradonce", "gradlinear", "gradwave", "gradvertical", "rand"
                Canvas.ColorCycler = New PaletteColorCycler(SwatchPalette, TextToScriptableType(Of NPSPaletteColorCyclingMode)(strCyclingMode))
            Case Else
                ShowError("SetColorCyclingMode", -1, "Invalid color cycling mode: " & strCyclingMode, "frmPaint")
                SetColorCyclingMode("Pick")
        End Select

        ' Clearing every item before checking one leaves at most one mode checked.
        mnuColorCyclingPick.Checked = False
        mnuColorCyclingGradOnce.Checked = False
        mnuColorCyclingGradLinear.Checked = False
        mnuColorCyclingGradWave.Checked = False
        mnuColorCyclingGradVertical.Checked = False
        mnuColorCyclingRand.Checked = False

        Select Case strCyclingMode.ToLower
            Case "pick"
                mnuColorCyclingPick.Checked = True
                tbColorCyclingMode.Text = mnuColorCyclingPick.Text
                ' Pick mode also sets the paint color again from the foreground box.
                Canvas.SetPaintColor(picForeColor.BackColor, False, True)
            Case "gradonce"
                mnuColorCyclingGradOnce.Checked = True
                tbColorCyclingMode.Text = mnuColorCyclingGradOnce.Text
            Case "gradlinear"
                mnuColorCyclingGradLinear.Checked = True
                tbColorCyclingMode.Text = mnuColorCyclingGradLinear.Text
            Case "gradwave"
                mnuColorCyclingGradWave.Checked = True
                tbColorCyclingMode.Text = mnuColorCyclingGradWave.Text
            Case "gradvertical"
                mnuColorCyclingGradVertical.Checked = True
                tbColorCyclingMode.Text = mnuColorCyclingGradVertical.Text
            Case "rand"
                mnuColorCyclingRand.Checked = True
                tbColorCyclingMode.Text = mnuColorCyclingRand.Text
            ' Rainbow has no menu item, so it ends up here and the caption shows the mode string
            ' as given.
            Case Else
                tbColorCyclingMode.Text = strCyclingMode
        End Select
    End Sub

    Private Sub BackgroundFillColorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuColorBackground.Click
        UiColorBackground()
    End Sub


    Private Sub ForegroundColorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuColorForeground.Click
        UiColorForeground()
    End Sub

    Private Sub picForeColor_Click(sender As Object, e As EventArgs) Handles picForeColor.Click
        ' Click supplies MouseEventArgs for mouse clicks, and only the left button opens the
        ' picker.
        If DirectCast(e, MouseEventArgs).Button = MouseButtons.Left Then
            UiColorForeground()
        End If
    End Sub

    Private Sub picFillColor_Click(sender As Object, e As EventArgs) Handles picFillColor.Click
        If DirectCast(e, MouseEventArgs).Button = MouseButtons.Left Then
            UiColorBackground()
        End If
    End Sub

    Private Sub UiColorForeground()
        ' The status text brackets the modal dialog. The type argument is omitted and the current
        ' foreground box color is the dialog's starting color.
        UpdateStatus("Loading NPS Color Picker...")
        Canvas.SetPaintColor(ShowColorDialog(picForeColor.BackColor, Me, , True, Canvas.GetCurrentColorModeForColorPicker(), Canvas.GetCurrentPaletteQuantizer()))
        UpdateStatus("Ready")
    End Sub

End Class
