' Edits an indexed palette of at most 256 colors, shown as a flow of small PictureBox swatches in
' pnlSwatches followed by an "add" button while there is room for another color. The caller sets
' Palette and AllowSemitransparentColors before showing the form. Load records the starting count
' in InitialColorCount. The swatch controls then act as the working copy: single edits change a
' swatch's BackColor, and GetPaletteFromUI rebuilds the color list from the swatches in control
' order. Bulk operations (import, sort, dedupe, trim, pad, reverse) replace Palette and call
' InitializeWithPalette to rebuild every swatch. Unless chkReIndex is checked or disabled, the
' palette may not shrink below InitialColorCount. OK sets DialogResult only after the final
' palette passes those checks.
Imports Zentavia.NPS.ColorSpaces

Public Class frmIndexedPaletteEditor
    ''' <summary>
    ''' Accumulated autoscale factor: each ScaleControl call multiplies it in, so swatches created
    ''' at runtime match the scaled designer controls. For example, one scale of 1.5 turns a 16 px
    ''' swatch into 24 px.
    ''' </summary>
    Private FormScaleFactor As New SizeF(1, 1)
    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    ''' <summary>
    ''' Read back by the caller after OK. Inside the form it is reassigned from the swatches, so it
    ''' can lag behind swatch edits until UpdatePaletteFromUI or GetPaletteFromUI runs.
    ''' </summary>
    Public Palette As List(Of Color)
    Public AllowSemitransparentColors As Boolean
    ''' <summary>
    ''' The color count at load time, which acts as the floor for shrinking the palette;
    ''' PromptReindex, the delete handler and cmdOK all compare against it.
    ''' </summary>
    Private InitialColorCount As Integer
    Private Sub frmIndexedPaletteEditor_Load(sender As Object, e As EventArgs) Handles Me.Load
        HybridInstancingInitializeForm(Me, False)
        SetSkinColors()
        SetSkinnedButtonsRecursive(Me)

        ClientSize = New Size(pnlControls.Width, ClientSize.Height)

        ' A missing palette starts empty, with capacity for the 256-color maximum.
        If Palette Is Nothing Then
            Palette = New List(Of Color)(256)
        End If
        InitialColorCount = Palette.Count
        InitializeWithPalette()

        ' Replacing with raw grays is only offered when importing is.
        If Not mnuImport.Enabled Then
            mnuReplaceWithRawGrays.Enabled = False
        End If
    End Sub
    Private Sub InitializeWithPalette()
        If Palette Is Nothing Then
            Throw New ArgumentException("Palette must be specified")
        End If
        ' Layout is suspended while the whole swatch set is rebuilt, so the panel does not reflow
        ' once per added control.
        SuspendLayoutProperly(pnlSwatches.Handle)
        ' The control list is copied first because clearing the collection does not dispose the
        ' old controls; they are disposed one by one afterwards.
        Dim oldControls As Control() = pnlSwatches.Controls.Cast(Of Control)().ToArray()
        pnlSwatches.Controls.Clear()
        For Each oldCtl As Control In oldControls
            oldCtl.Dispose()
        Next

        ' Creates at most 256 swatches, even when Palette holds more entries; each swatch's tag is
        ' its position.
        For i = 0 To Math.Min(Palette.Count, 256) - 1
            AddSwatch(Palette(i), i)
        Next
        ResumeLayoutProperly(pnlSwatches.Handle)
        Refresh()
        ' The add button is appended last, so it always follows every swatch in flow order.
        If Palette.Count < 256 Then
            AddPlus()
        End If
    End Sub
    Private Sub AddSwatch(col As Color, index As Integer, Optional InsertBefore As Control = Nothing)
        Dim swch As New PictureBox
        swch.BackColor = col
        swch.BorderStyle = BorderStyle.FixedSingle
        ' The 16×16 size and 3 px margin are scaled by FormScaleFactor, and the result is rounded
        ' when stored as an integer.
        swch.Width = 16 * FormScaleFactor.Width
        swch.Height = 16 * FormScaleFactor.Height
        Dim marginRaw As Integer = 3 * FormScaleFactor.Width
        swch.Margin = New Padding(marginRaw, marginRaw, marginRaw, marginRaw)
        ' A numeric Tag is what marks a control as a color swatch: GetPaletteFromUI keeps only
        ' controls with numeric tags, so the add button is skipped. Ordering comes from control
        ' position, not from this value.
        swch.Tag = index
        swch.ContextMenuStrip = mnuSwatchContext
        ' To insert, the swatch is added at the end and then moved to InsertBefore's index,
        ' pushing that swatch and the ones after it one position right. On an exception, the
        ' method returns before any handlers are attached.
        If InsertBefore IsNot Nothing Then
            Try
                pnlSwatches.Controls.Add(swch)
                pnlSwatches.Controls.SetChildIndex(swch, pnlSwatches.Controls.IndexOf(InsertBefore))
            Catch ex As Exception
                MsgBox("Unable to insert color. " & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, Text)
                Return
            End Try
        Else
            pnlSwatches.Controls.Add(swch)
        End If
        AddHandler swch.Paint, AddressOf ctl_Paint
        AddHandler swch.Click, AddressOf ctl_Click
    End Sub
    Private Sub AddPlus()
        Dim swch As New PictureBox
        swch.Image = GetIcon("add", New Size(16, 16), IsDarkTheme(), False)
        swch.BorderStyle = BorderStyle.None
        swch.Width = 16 * FormScaleFactor.Width
        swch.Height = 16 * FormScaleFactor.Height
        swch.SizeMode = PictureBoxSizeMode.Zoom
        Dim marginRaw As Integer = 3 * FormScaleFactor.Width
        swch.Margin = New Padding(marginRaw, marginRaw, marginRaw, marginRaw)
        ' The name lets RemovePlus find the button; it has no Tag, so it never counts as a color.
        swch.Name = "cmdAddColor"
        pnlSwatches.Controls.Add(swch)
        AddHandler swch.Click, AddressOf plus_Click
    End Sub
    Private Sub RemovePlus()
        Dim cont As Control = pnlSwatches.Controls("cmdAddColor")
        If cont IsNot Nothing Then
            pnlSwatches.Controls.Remove(cont)
        End If
    End Sub
    ''' <summary>
    ''' Draws the checkerboard image first and then fills with BackColor over it, so transparent and
    ''' semitransparent colors visibly show the pattern through them.
    ''' </summary>
    Private Sub ctl_Paint(sender As Control, e As System.Windows.Forms.PaintEventArgs)
        Using back As Image = My.Resources.transparency_back
            e.Graphics.DrawImage(back, New Point(0, 0))
        End Using
        Using fillBrush As New SolidBrush(sender.BackColor)
            e.Graphics.FillRectangle(fillBrush, e.ClipRectangle)
        End Using
    End Sub
    Private Sub ctl_Click(sender As Control, e As EventArgs)
        Try
            ' Cancelling the dialog raises DialogCanceledException and leaves the swatch
            ' unchanged. Only the control is updated; the palette list is rebuilt from the
            ' swatches later.
            sender.BackColor = ShowColorDialog(sender.BackColor, Me, NPSColorDialogType.Auto, AllowSemitransparentColors, NPSColorMode.TrueColor, Nothing, True)
        Catch ex As DialogCanceledException
            Return
        End Try
        sender.Refresh()
    End Sub

    Private Sub plus_Click(sender As Control, e As EventArgs)
        Dim NewCol As Color
        Try
            NewCol = PromptForNewColor()
        Catch ex As DialogCanceledException
            Return
        End Try
        ' The new swatch lands after the add button, since both were added at the end.
        ' UpdatePaletteFromUI ignores the button, so the new color still becomes the last palette
        ' entry.
        AddSwatch(NewCol, Palette.Count)
        UpdatePaletteFromUI()
        ' At 256 colors the add button is removed. Otherwise re-adding it, as a control already in
        ' the panel, moves it back behind the new swatch.
        If Palette.Count = 256 Then
            pnlSwatches.Controls.Remove(sender)
        Else
            pnlSwatches.Controls.Add(sender)
        End If
    End Sub
    Private Function PromptForNewColor() As Color
        ' Both add paths go through this method, so the 256 limit is enforced here; the limit
        ' message ends in the cancel exception, and callers treat it like a cancelled dialog.
        If Palette.Count >= 256 Then
            MsgBox("A palette can have a maximum of 256 colors", MsgBoxStyle.Exclamation, Text)
            Throw New DialogCanceledException
        End If
        Dim newcoltext As String = ShowColorDialog("black", Me, NPSColorDialogType.Auto, False, AllowSemitransparentColors, NPSColorMode.TrueColor, Nothing, True)
        ' An empty string from the dialog means the user cancelled.
        If newcoltext = "" Then
            Throw New DialogCanceledException
        Else
            Return ResolveColor(newcoltext)
        End If
    End Function
    Private Sub UpdateAddButton()
    End Sub

    Public Sub SetSkinColors()
        pnlControls.BackColor = SkinColorTable.DialogControls
        PanelBottomBorder.BackColor = SkinColorTable.PanelBorder
        tsImport.Renderer = NPSProRenderBorderless
    End Sub

    Private Sub pnlDialogBody_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlDialogBody.Paint
        DrawPanelGradient(sender, e.Graphics, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
    End Sub

    Private Function GetContextControl(sender As Object) As Control
        If sender Is Nothing Then
            Return Nothing
        End If
        ' The clicked item's owner is the swatch context menu, and its SourceControl is the swatch
        ' that was right-clicked.
        Return DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl
    End Function
    Private Sub mnuSwatchContextEditColor_Click(sender As Object, e As EventArgs) Handles mnuSwatchContextEditColor.Click
        Dim ctrol As Control = GetContextControl(sender)
        If ctrol IsNot Nothing Then
            ctl_Click(ctrol, New EventArgs())
        End If
    End Sub
    Private Sub mnuSwatchContextMakeTransparent_Click(sender As Object, e As EventArgs) Handles mnuSwatchContextMakeTransparent.Click
        Dim ctrol As Control = GetContextControl(sender)
        If ctrol IsNot Nothing Then
            ' Only the swatch changes; the transparent color reaches Palette on the next rebuild
            ' from the UI.
            ctrol.BackColor = Color.Transparent
        End If
    End Sub
    ''' <summary>
    ''' Returns True when shrinking to NewCount is allowed: re-indexing is already on, re-indexing
    ''' is unavailable, or the count stays at or above the floor. Otherwise it asks, and choosing
    ''' "Re-index" ticks the checkbox. For example, with InitialColorCount 16, deduplicating down to
    ''' 12 colors prompts. The default NewCount of 0 always prompts when the first two checks fail.
    ''' </summary>
    Private Function PromptReindex(Optional NewCount As Integer = 0) As Boolean
        If chkReIndex.Checked Then
            Return True
        ElseIf Not chkReIndex.Enabled Then
            Return True
        ElseIf NewCount >= InitialColorCount Then
            Return True
        ElseIf MsgBoxEx("PaletteEditorDeleteLess", "Unable to change the number of colors", "The image data currently contains " & InitialColorCount & " colors. Reducing the number of palette colors below this level is not allowed. If you re-index the palette, you will be able to reduce the number of colors but will lose specific palette positions and may lose data if multiple palette entries have identical colors.", "Delete Color", Enums.NPSDialogButtonFlags.Button1 Or Enums.NPSDialogButtonFlags.Button2, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "Re-index", "", "", "", "", Me) = Windows.Forms.DialogResult.OK Then
            chkReIndex.Checked = True
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub mnuSwatchContextDelete_Click(sender As Object, e As EventArgs) Handles mnuSwatchContextDelete.Click
        Dim ctrol As Control = GetContextControl(sender)
        If ctrol IsNot Nothing Then
            ' The swatch's position in the panel is used as its palette index; the add button sits
            ' last, so it never shifts a swatch position.
            Dim index As Integer = pnlSwatches.Controls.IndexOf(ctrol)
            If Not chkReIndex.Checked AndAlso chkReIndex.Enabled Then
                If Palette.Count - 1 < InitialColorCount Then
                    'Deleting one would break the document; prompt to re-index
                    If Not PromptReindex() Then
                        Return
                    End If
                ElseIf index < Palette.Count - 1 Then
                    'Deleting one from the middle would shift over all deleted color, which is usually not desired.
                    Dim SelectedOption = MsgBoxEx("PaletteEditorDeleteMiddle", "Deleting a color in the middle of the palette will shift the other colors over", "This can produce undesirable results. It is recommended that you re-index the palette or delete unused colors near the end.", "Delete Color", Enums.NPSDialogButtonFlags.Button2 Or Enums.NPSDialogButtonFlags.Button3 Or Enums.NPSDialogButtonFlags.Button4, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning, Nothing, True, False, "", "", "Delete", "Re-index", "Cancel", "", "", "", "", "", Me)
                    ' The three buttons map as Delete = Yes (proceed), Re-index = No (tick
                    ' re-indexing and proceed), and anything else cancels.
                    If SelectedOption = Windows.Forms.DialogResult.Yes Then
                    ElseIf SelectedOption = Windows.Forms.DialogResult.No Then
                        chkReIndex.Checked = True
                    Else
                        Return
                    End If
                End If
            End If
            ' Removes by position from Palette itself, so the swatches and Palette are assumed to
            ' line up here.
            Palette.RemoveAt(index)
            pnlSwatches.Controls.Remove(ctrol)
            ctrol.Dispose()
            ' Dropping from 256 to 255 colors makes room again, so the add button returns.
            If Palette.Count = 255 Then
                AddPlus()
            End If
        End If
    End Sub
    Private Function GetPaletteFromUI() As List(Of Color)
        Dim InternalPalette As New List(Of Color)
        ' Colors are collected in control order, which is the on-screen order.
        For Each ctl As Control In pnlSwatches.Controls
            If IsNumeric(ctl.Tag) Then
                InternalPalette.Add(ctl.BackColor)
            End If
        Next
        Return InternalPalette
    End Function
    Private Sub UpdatePaletteFromUI()
        Palette = GetPaletteFromUI()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        UpdatePaletteFromUI()
        ' An empty palette is rejected, and the form stays open.
        If Palette.Count = 0 Then
            MsgBoxEx("", "The palette must contain at least one color", "Please add one or more colors and try again. Otherwise you may cancel.", Text, Enums.NPSDialogButtonFlags.Button1, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            Return
        End If
        ' Below the floor, OK is refused unless re-indexing is on or unavailable.
        If Palette.Count < InitialColorCount AndAlso Not chkReIndex.Checked AndAlso chkReIndex.Enabled Then
            MsgBoxEx("", "The palette must contain at least " & InitialColorCount & " colors.", "The image data requires a specific number of colors. Please add one or more colors and try again. You may also re-index the palette instead.", Text, Enums.NPSDialogButtonFlags.Button1, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            Return
        End If
        ' Setting DialogResult closes the modal form, and the caller then reads Palette.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub mnuImport_Click(sender As Object, e As EventArgs) Handles mnuImport.Click
        Dim ImportedPalette As List(Of Color) = PromptImportPalette()
        If ImportedPalette IsNot Nothing Then
            ' Imports are cut to 256 colors and padded with black up to InitialColorCount. For
            ' example, with a floor of 16, a 10-color import gets 6 black entries.
            Palette = ImportedPalette.Take(256).ToList
            If Palette.Count < InitialColorCount Then
                For i = 0 To InitialColorCount - Palette.Count - 1 'I prefer to keep a sane minimum value in the palette
                    Palette.Add(Color.Black)
                Next
            End If
            InitializeWithPalette()
        End If
    End Sub
    Private Sub mnuExport_Click(sender As Object, e As EventArgs) Handles mnuExport.Click
        Dim filename As String = PromptExportPaletteFilename()
        If filename <> "" Then
            Dim PaletteColors As List(Of Color) = GetPaletteFromUI()
            ' The extension, compared case-insensitively, picks the writer: .npl or .pal.
            If filename.ToLower.EndsWith(".npl") Then
                SaveColorsToFile(filename, PaletteColors)
            ElseIf filename.ToLower.EndsWith(".pal") Then
                SavePALColors(filename, PaletteColors)
            Else
                Throw New Exception("Unknown palette format specified")
            End If
        End If
    End Sub
    Private Sub mnuSwatchContextInsertBefore_Click(sender As Object, e As EventArgs) Handles mnuSwatchContextInsertBefore.Click
        Dim NewCol As Color
        Try
            NewCol = PromptForNewColor()
        Catch ex As DialogCanceledException
            Return
        End Try
        Dim fromCtl As Control = GetContextControl(sender)
        ' Palette.Count only needs to be numeric so the control counts as a swatch; its position
        ' comes from fromCtl.
        AddSwatch(NewCol, Palette.Count, fromCtl)
        UpdatePaletteFromUI()
        If Palette.Count = 256 Then
            ' The sender here is a menu item, so the add button is found by name.
            RemovePlus()
        End If
    End Sub

    Private Sub mnuDeduplicate_Click(sender As Object, e As EventArgs) Handles mnuDeduplicate.Click
        Dim InternalPalette As List(Of Color) = GetPaletteFromUI()
        ' Groups colors by full ARGB value and keeps the first of each group, so the order of
        ' first appearance is kept. Colors that differ only in alpha stay distinct.
        Dim newP As List(Of Color) = InternalPalette.GroupBy(Function(col) col.ToArgb).Select(Function(g) g.First()).ToList
        If newP.Count = Palette.Count Then
            MsgBoxEx("", "There are no duplicate colors in the palette.", "This operation requires 2 or more identical colors in the palette", Text, Enums.NPSDialogButtonFlags.Button1, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Exclamation, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
        Else
            If PromptReindex(newP.Count) Then
                Palette = newP
                InitializeWithPalette()
            End If
        End If
    End Sub

    Private Sub mnuTrim_Click(sender As Object, e As EventArgs) Handles mnuTrim.Click
        Dim InternalPalette As List(Of Color) = GetPaletteFromUI()
        If InternalPalette.Count = 0 Then
            Return
        End If
        ' Walks backward from the second-to-last entry and drops every entry equal to the last
        ' color until a different one appears. For example, A,B,B,B becomes A,B.
        Dim LastColor As Color = InternalPalette(Palette.Count - 1)
        For i = InternalPalette.Count - 2 To 0 Step -1
            If InternalPalette(i).ToArgb = LastColor.ToArgb Then
                InternalPalette.RemoveAt(i)
            Else
                Exit For
            End If
        Next
        If InternalPalette.Count = Palette.Count Then
            MsgBoxEx("", "There are no colors to trim.", "This operation requires 2 or more identical colors at the end of the palette.", Text, Enums.NPSDialogButtonFlags.Button1, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Exclamation, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
        Else
            If PromptReindex(InternalPalette.Count) Then
                Palette = InternalPalette
                InitializeWithPalette()
            End If
        End If
    End Sub

    Private Sub mnuPad_Click(sender As Object, e As EventArgs) Handles mnuPad.Click
        UpdatePaletteFromUI()
        If Palette.Count < 256 Then
            ' Appends black until the palette holds exactly 256 colors; at 256 or more, nothing is
            ' added.
            For i = 0 To 256 - Palette.Count - 1
                Palette.Add(Color.Black)
            Next
        End If
        InitializeWithPalette()
    End Sub

    Private Sub mnuSortRGB_Click(sender As Object, e As EventArgs) Handles mnuSortRGB.Click
        ' ToArgb is a signed integer with alpha in the top byte. Fully opaque colors therefore
        ' come out negative and sort among themselves by R, then G, then B. Colors with alpha
        ' below 128 come out positive and sort after them.
        Palette = GetPaletteFromUI().OrderBy(Function(col) col.ToArgb).ToList
        InitializeWithPalette()
    End Sub

    Private Sub mnuSortBrightness_Click(sender As Object, e As EventArgs) Handles mnuSortBrightness.Click
        Palette = GetPaletteFromUI().OrderBy(Function(col)
                                                 Dim iH, [iS], iL As Integer
                                                 HSL.RGBtoHSL(col.R, col.G, col.B, iH, [iS], iL)
                                                 ' Each component is weighted by 360, so as long as H
                                                 ' and S stay below 360, lightness decides the order,
                                                 ' hue breaks ties, and saturation breaks the rest.
                                                 Return iL * 360 * 360 + iH * 360 + [iS]
                                             End Function).ToList
        InitializeWithPalette()
    End Sub

    Private Sub mnuSortHue_Click(sender As Object, e As EventArgs) Handles mnuSortHue.Click
        Palette = GetPaletteFromUI().OrderBy(Function(col)
                                                 Dim iH, [iS], iL As Integer
                                                 HSL.RGBtoHSL(col.R, col.G, col.B, iH, [iS], iL)
                                                 ' Same weighting with hue first, then saturation,
                                                 ' then lightness.
                                                 Return iH * 360 * 360 + [iS] * 360 + iL
                                             End Function).ToList
        InitializeWithPalette()
    End Sub

    Private Sub mnuSortSaturation_Click(sender As Object, e As EventArgs) Handles mnuSortSaturation.Click
        Palette = GetPaletteFromUI().OrderBy(Function(col)
                                                 Dim iH, [iS], iL As Integer
                                                 HSL.RGBtoHSL(col.R, col.G, col.B, iH, [iS], iL)
                                                 ' Same weighting with saturation first, then hue,
                                                 ' then lightness.
                                                 Return [iS] * 360 * 360 + iH * 360 + iL
                                             End Function).ToList
        InitializeWithPalette()
    End Sub

    Private Sub mnuRandomize_Click(sender As Object, e As EventArgs) Handles mnuRandomize.Click
        ' Each color gets a random key from Rnd, which shuffles the order.
        Palette = GetPaletteFromUI().OrderBy(Function(col) Rnd()).ToList
        InitializeWithPalette()
    End Sub

    Private Sub mnuReverse_Click(sender As Object, e As EventArgs) Handles mnuReverse.Click
        UpdatePaletteFromUI()
        ' Reverses in place the fresh list just built from the swatches.
        Palette.Reverse()
        InitializeWithPalette()
    End Sub

    Private Sub ReplaceWithRawGraysToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuReplaceWithRawGrays.Click
        ' Replaces every entry with the generated grayscale palette and rebuilds the swatches.
        Palette = PaletteUtils.GenerateFixedPaletteGrayscale()
        InitializeWithPalette()
    End Sub
End Class
