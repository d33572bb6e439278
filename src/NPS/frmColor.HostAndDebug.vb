Imports System.Drawing.Drawing2D

Partial Public Class frmColor
    Inherits Form
    Implements ISkinnable, IColorPickerHost, IWarningDisplay

#Region "Host and warnings"
    ''' <summary>
    ''' What the current colour mode (and, for indexed mode, the palette) makes of Color; pages
    ''' use it to show the colour that will really be picked.
    ''' </summary>
    Public Function QuantizeToCurrentMode(Color As Color) As Object Implements IColorPickerHost.QuantizeToCurrentMode
        Return mdlColor.Quantize(Color, ColorMode, AllowAlpha, IndexedQuantizer)
    End Function

    Private Sub CheckWarnings()
        ' Same rule as the main window: the full check runs until the startup warnings have been
        ' processed, then only the existing warnings are redrawn.
        If Not ProcessedStartupWarnings Then
            CheckSystemWarnings()
        Else
            RenderWarnings()
        End If
    End Sub

    ''' <summary>
    ''' Shows the system warnings in mnuSystemWarning: hidden with none, the item itself with one,
    ''' a drop-down with several.
    ''' </summary>
    Public Sub RenderWarnings() Implements IWarningDisplay.RenderWarnings
        mnuSystemWarning.DropDownItems.Clear()
        RemoveHandler mnuSystemWarning.Click, AddressOf WarningClickHandler
        If SystemWarnings.Count = 0 Then
            mnuSystemWarning.Visible = False
        ElseIf SystemWarnings.Count = 1 Then
            Dim message As NPSSystemWarning = SystemWarnings.First.Value
            mnuSystemWarning.Text = message.Title
            mnuSystemWarning.Tag = message.ID
            AddHandler mnuSystemWarning.Click, AddressOf WarningClickHandler
            mnuSystemWarning.Visible = True
        Else
            mnuSystemWarning.Text = "Multiple issues found"
            mnuSystemWarning.Visible = True
            For Each message As NPSSystemWarning In SystemWarnings.Values
                Dim item As New ToolStripMenuItem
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
            Dim ID As String = CType(sender, ToolStripItem).Tag
            If Not SystemWarnings.ContainsKey(ID) Then Exit Sub
            Dim message As NPSSystemWarning = SystemWarnings(ID)
            If message Is Nothing OrElse message.Callback Is Nothing Then Exit Sub
            message.Callback.Invoke(Me)
        End If
    End Sub

    Private Sub ShowUpdateNotification()
        UpdateMenu(mnuUpdate)
    End Sub
#End Region

#Region "Favorites and recent colors"
    ''' <summary>The favorites page (created hidden when it isn't loaded), which keeps both lists.</summary>
    Private Function GetFavoritesPage() As pagFavorites
        Dim pg As DialogPage = Nothing
        If pnlColorSelectors.Controls.ContainsKey("pagFavorites") Then
            pg = CType(pnlColorSelectors.Controls("pagFavorites"), DialogPage)
        Else
            pg = CreateSelectorPage("pagFavorites")
        End If
        Return TryCast(pg, pagFavorites)
    End Function

    Private Sub AddToRecent(ColorText As String)
        If ColorText = "" Then Return
        Try
            GetFavoritesPage()?.AddColorRecent(ColorText)
        Catch ex As Exception
            DebMsg("Could not add to recent colors: " & ex.Message, NPSDebugMessageType.Warning)
        End Try
    End Sub

    Private Sub AddToFavorites(ColorText As String)
        If ColorText = "" Then Return
        Dim pg As pagFavorites = GetFavoritesPage()
        If pg Is Nothing Then Return
        pg.AddColorQuick(ColorText)
        sbStatus.Text = "Added to Quick Palette: """ & ColorText & """"
        tmrResetStatus.Enabled = True
    End Sub

    Private Sub mnuFavoritesAdd_Click(sender As Object, e As EventArgs) Handles mnuFavoritesAdd.Click
        AddToFavorites(lblCopyColor.Text)
    End Sub
#End Region

#Region "Window, toolbars and status bar"
    Private Sub frmColor_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        SetSkinColorsTitleBar(False)
    End Sub

    Private Sub frmColor_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        SetSkinColorsTitleBar(True)
    End Sub

    ''' <summary>
    ''' Toggles the status bar. LoadForm sets Checked to the opposite of the setting and calls this
    ''' with Nothing, so it always toggles.
    ''' </summary>
    Private Sub mnuViewStatusBar_Click(sender As Object, e As EventArgs) Handles mnuViewStatusBar.Click
        mnuViewStatusBar.Checked = Not mnuViewStatusBar.Checked
        sb.Visible = mnuViewStatusBar.Checked
        mnuCToolbarsStatusBar.Checked = mnuViewStatusBar.Checked
        ResizeForm()
    End Sub

    Private Sub mnuCToolbarsStatusBar_Click(sender As Object, e As EventArgs) Handles mnuCToolbarsStatusBar.Click
        mnuViewStatusBar_Click(mnuViewStatusBar, e)
    End Sub

    Private Sub tsCommands_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tsCommands.ItemClicked
        ' OK and Cancel have their own Click handlers; any other button of the strip shows its
        ' drop-down.
        If TypeOf e.ClickedItem Is ToolStripDropDownItem AndAlso e.ClickedItem IsNot cmdOK2 AndAlso e.ClickedItem IsNot cmdCancel2 Then
            CType(e.ClickedItem, ToolStripDropDownItem).ShowDropDown()
        End If
    End Sub

    ''' <summary>
    ''' OK shows the colour that will be picked and Cancel the colour the dialog started with: in
    ''' the place of the button's (blank) image, or as a bar along the bottom of a text-only button.
    ''' </summary>
    Private Sub OKCancel_Paint(sender As Object, e As PaintEventArgs) Handles tbOK.Paint, cmdOK2.Paint, tbCancel.Paint, cmdCancel2.Paint
        Dim item As ToolStripItem = CType(sender, ToolStripItem)
        Dim col As Color = If(sender Is tbOK OrElse sender Is cmdOK2, CurColorActual, InitialColor)
        Dim r As Rectangle
        If (item.DisplayStyle And ToolStripItemDisplayStyle.Image) = ToolStripItemDisplayStyle.Image AndAlso item.Owner IsNot Nothing Then
            Dim sz As Size = item.Owner.ImageScalingSize
            r = New Rectangle(item.Padding.Left + 2, (item.Height - sz.Height) \ 2, sz.Width - 1, sz.Height - 1)
        Else
            r = New Rectangle(item.Padding.Left, item.Height - 5, item.Width - item.Padding.Horizontal - 1, 3)
        End If
        e.Graphics.PixelOffsetMode = PixelOffsetMode.Half
        Using hb As New HatchBrush(HatchStyle.LargeCheckerBoard, Color.LightGray, Color.White)
            e.Graphics.FillRectangle(hb, r)
        End Using
        Using b As New SolidBrush(col)
            e.Graphics.FillRectangle(b, r)
        End Using
        e.Graphics.DrawRectangle(SystemPens.ControlDark, r)
    End Sub
#End Region

#Region "Colour"
    ''' <summary>A click on the preview switches between the solid and the split view.</summary>
    Private Sub picColor_Click(sender As Object, e As EventArgs) Handles picColor.Click
        mnuViewShowSolid.Checked = Not mnuViewShowSolid.Checked
    End Sub

    ''' <summary>
    ''' picError shows when the colour can't be given in the current colour mode or copy format;
    ''' a click tells so and offers the nearest colour that can.
    ''' </summary>
    Private Sub picError_Click(sender As Object, e As EventArgs) Handles picError.Click
        Dim nearest As Color = CurColorActual
        If nearest = Color.Empty Then nearest = CType(QuantizeToCurrentMode(CurColor), Color)
        If MsgBox("The selected color can't be represented exactly in the current color mode or copy format." & vbCrLf &
                  "The nearest color is " & lblCopyColor.Text & "." & vbCrLf & vbCrLf &
                  "Use the nearest color?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Text) = MsgBoxResult.Yes Then
            CurColor = nearest
            RefreshCurrentSelector()
            UpdateColorDisplay()
        End If
    End Sub

    Private Sub mnuColorAllowTransparency_Click(sender As Object, e As EventArgs) Handles mnuColorAllowTransparency.Click
        mnuColorAllowTransparency.Checked = Not mnuColorAllowTransparency.Checked
        AllowAlpha = mnuColorAllowTransparency.Checked
        If Not AllowAlpha AndAlso CurColor.A <> 255 Then CurColor = Color.FromArgb(255, CurColor)
        UpdateColorDisplay()
        RefreshCurrentSelector()
    End Sub

    ''' <summary>Loads a palette file and picks colours from it (indexed mode).</summary>
    Private Sub mnuColorLoadPalette_Click(sender As Object, e As EventArgs) Handles mnuColorLoadPalette.Click
        Try
            Dim pal As List(Of Color) = PromptImportPalette()
            If pal Is Nothing Then Return
            If pal.Count = 0 Then
                MsgBox("The palette holds no colors.", MsgBoxStyle.Exclamation, Text)
                Return
            End If
            IndexedQuantizer = New PaletteQuantizer(pal)
            SetColorMode(NPSColorMode.Indexed)
        Catch ex As Exception
            MsgBox("The palette could not be loaded: " & ex.Message, MsgBoxStyle.Exclamation, Text)
        End Try
    End Sub

    Private Sub mnuEditAutoCopy_Click(sender As Object, e As EventArgs) Handles mnuEditAutoCopy.Click
        ' CheckOnClick has already toggled it (the setting is saved with the others); switching it
        ' on copies the colour text at once.
        If mnuEditAutoCopy.Checked Then CopyToClipboard(lblCopyColor.Text)
    End Sub

    Private Sub tbCopy_Click(sender As Object, e As EventArgs) Handles tbCopy.Click
        lblCopyColor_DoubleClick(sender, e)
    End Sub

    Private Sub tbPaste_Click(sender As Object, e As EventArgs) Handles tbPaste.Click
        mnuEditQuickPaste_Click(sender, e)
    End Sub

    Private Sub tbCopyFormat_Click(sender As Object, e As EventArgs) Handles tbCopyFormat.Click
        tbCopyFormat.ShowDropDown()
    End Sub

    Private Sub tbChannelDisplay_Click(sender As Object, e As EventArgs) Handles tbChannelDisplay.Click
        tbChannelDisplay.ShowDropDown()
    End Sub

    ''' <summary>
    ''' The channel values (Text) are several lines with tabs; the button shows no text of its own,
    ''' so they are drawn here in two columns (name, value).
    ''' </summary>
    Private Sub tbChannelDisplay_Paint(sender As Object, e As PaintEventArgs) Handles tbChannelDisplay.Paint
        ' The button itself shows no text (its display style is Image).
        If (tbChannelDisplay.DisplayStyle And ToolStripItemDisplayStyle.Text) = ToolStripItemDisplayStyle.Text Then Return
        Dim lines() As String = tbChannelDisplay.Text.Replace(vbCrLf, vbLf).Split(CChar(vbLf))
        Dim lh As Single = tbChannelDisplay.Font.GetHeight(e.Graphics)
        Dim valueX As Single = 0
        For Each line In lines
            valueX = Math.Max(valueX, e.Graphics.MeasureString(line.Split(CChar(vbTab))(0), tbChannelDisplay.Font).Width)
        Next
        Using b As New SolidBrush(tbChannelDisplay.ForeColor)
            For i = 0 To lines.Length - 1
                Dim parts() As String = lines(i).Split(CChar(vbTab))
                e.Graphics.DrawString(parts(0), tbChannelDisplay.Font, b, 2, 2 + i * lh)
                If parts.Length > 1 Then e.Graphics.DrawString(parts(1), tbChannelDisplay.Font, b, 6 + valueX, 2 + i * lh)
            Next
        End Using
    End Sub

    Private Sub tbColorMode_Click(sender As Object, e As EventArgs) Handles tbColorMode.Click
        tbColorMode.ShowDropDown()
    End Sub

    ''' <summary>
    ''' The colour mode items are one set, kept in the Color menu: they move into this drop-down
    ''' while it is open and back when it closes.
    ''' </summary>
    Private Sub tbColorMode_DropDownOpening(sender As Object, e As EventArgs) Handles tbColorMode.DropDownOpening
        tbColorMode.DropDownItems.Clear()
        ' Each item is removed first: on Mono, adding it to another strip does not take it out of
        ' the first one.
        For Each item In mnuColor.DropDownItems.Cast(Of ToolStripItem).ToList
            mnuColor.DropDownItems.Remove(item)
            tbColorMode.DropDownItems.Add(item)
        Next
    End Sub

    Private Sub tbColorMode_DropDownClosed(sender As Object, e As EventArgs) Handles tbColorMode.DropDownClosed
        For Each item In tbColorMode.DropDownItems.Cast(Of ToolStripItem).ToList
            tbColorMode.DropDownItems.Remove(item)
            mnuColor.DropDownItems.Add(item)
        Next
        tbColorMode.DropDownItems.Add(EmptyToolStripMenuItem)
    End Sub
#End Region

#Region "Help and updates"
    Private Sub mnuHelpCheckUpdates_Click(sender As Object, e As EventArgs) Handles mnuHelpCheckUpdates.Click
        sbStatus.Text = "Checking for updates..."
        CheckForUpdates(True)
        ShowUpdateUI()
        sbStatus.Text = StatusReady
    End Sub

    Private Sub mnuHelpUpdateSettings_Click(sender As Object, e As EventArgs) Handles mnuHelpUpdateSettings.Click, mnuUpdateSettings.Click
        GetSimpleConfigurationDialog("pagUpdate", "Update Options", False).ShowDialog()
    End Sub

    Private Sub mnuPRFeedback_Click(sender As Object, e As EventArgs) Handles mnuPRFeedback.Click
        ShowFeedbackDialog("", "", "")
    End Sub

    Private Sub mnuHelpSendFeedback_Click(sender As Object, e As EventArgs) Handles mnuHelpSendFeedback.Click
        mnuPRFeedback_Click(sender, e)
    End Sub

    Private Sub mnuUpdate_Click(sender As Object, e As EventArgs) Handles mnuUpdate.Click
        ShowUpdateUI()
    End Sub

    Private Sub mnuUpdate_Paint(sender As Object, e As PaintEventArgs) Handles mnuUpdate.Paint
        PaintUpdateButton(CType(sender, ToolStripMenuItem), e, FormScaleFactor)
    End Sub
#End Region

#Region "Debug menu"
    Private Sub mnuDebugUnlockColorModes_Click(sender As Object, e As EventArgs) Handles mnuDebugUnlockColorModes.Click
        For Each item As ToolStripItem In mnuColor.DropDownItems
            item.Enabled = True
        Next
    End Sub

    Private Sub RerenderCurrentSelectorUIToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RerenderCurrentSelectorUIToolStripMenuItem.Click
        RefreshCurrentSelector()
    End Sub

    Private Sub IdempotentRescaleControlsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IdempotentRescaleControlsToolStripMenuItem.Click
        IdempotentRescale()
    End Sub

    ''' <summary>Writes the palette of the current colour mode to the debug output.</summary>
    Private Sub DumpPaletteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DumpPaletteToolStripMenuItem.Click
        Dim q As PaletteQuantizer = If(ColorMode = NPSColorMode.NamedColors, NamedColorQuantizer, IndexedQuantizer)
        If q Is Nothing Then
            DebMsg("No palette for color mode " & ColorMode.ToString, NPSDebugMessageType.Information)
            Return
        End If
        For i = 0 To q.Palette.Count - 1
            DebMsg(i & vbTab & ConvertColor(q.Palette(i), NPSColorFormat.CSS3_RGBA), NPSDebugMessageType.PlainText)
        Next
        sbStatus.Text = q.Palette.Count & " palette colors written to the debug output."
        tmrResetStatus.Enabled = True
    End Sub

    Private Sub mnuDebugClearNamedColor_Click(sender As Object, e As EventArgs) Handles mnuDebugClearNamedColor.Click
        NamedColorQuantizer?.ClearFullColorCache()
        NamedColorQuantizer = Nothing
        UpdateColorDisplay()
    End Sub

    Private Sub mnuDebugResetTimeQuantizer_Click(sender As Object, e As EventArgs) Handles mnuDebugResetTimeQuantizer.Click
        NamedColorQuantizer = Nothing
        Dim sw As Stopwatch = Stopwatch.StartNew()
        mdlColor.Quantize(CurColor, NPSColorMode.NamedColors)
        NamedColorQuantizer.GenerateOptimizedLookupCache(True, False)
        sw.Stop()
        sbStatus.Text = "Named color quantizer built in " & sw.ElapsedMilliseconds & " ms."
        tmrResetStatus.Enabled = True
    End Sub

    Private Sub mnuDebugLutGen_Click(sender As Object, e As EventArgs) Handles mnuDebugLutGen.Click
        UseWaitCursor = True
        mdlColor.Quantize(CurColor, NPSColorMode.NamedColors)
        NamedColorQuantizer.GenerateFullColorCache()
        UseWaitCursor = False
    End Sub

    Private Sub mnuDebugExportLUT_Click(sender As Object, e As EventArgs) Handles mnuDebugExportLUT.Click
        If NamedColorQuantizer Is Nothing Then mdlColor.Quantize(CurColor, NPSColorMode.NamedColors)
        Using dlg As New SaveFileDialog
            dlg.Filter = "Lookup table|*.lut|All files|*.*"
            If dlg.ShowDialog(Me) = DialogResult.OK Then NamedColorQuantizer.SerializeFullCache(dlg.FileName)
        End Using
    End Sub

    Private Sub mnuDebugImportLUT_Click(sender As Object, e As EventArgs) Handles mnuDebugImportLUT.Click
        If NamedColorQuantizer Is Nothing Then mdlColor.Quantize(CurColor, NPSColorMode.NamedColors)
        Using dlg As New OpenFileDialog
            dlg.Filter = "Lookup table|*.lut|All files|*.*"
            If dlg.ShowDialog(Me) = DialogResult.OK Then NamedColorQuantizer.DeserializeFullCache(dlg.FileName)
        End Using
        UpdateColorDisplay()
    End Sub

    ''' <summary>Steps the chosen channels from 0 to 255, showing each colour.</summary>
    Private Sub mnuDebugColorSweep_Click(sender As Object, e As EventArgs) Handles mnuDebugColorSweepR.Click, mnuDebugColorSweepG.Click, mnuDebugColorSweepB.Click, mnuDebugColorSweepAll.Click
        Dim start As Color = CurColor
        For v = 0 To 255 Step 5
            Dim r As Integer = If(sender Is mnuDebugColorSweepR OrElse sender Is mnuDebugColorSweepAll, v, start.R)
            Dim g As Integer = If(sender Is mnuDebugColorSweepG OrElse sender Is mnuDebugColorSweepAll, v, start.G)
            Dim b As Integer = If(sender Is mnuDebugColorSweepB OrElse sender Is mnuDebugColorSweepAll, v, start.B)
            CurColor = Color.FromArgb(start.A, r, g, b)
            RefreshCurrentSelector()
            UpdateColorDisplay()
            Application.DoEvents()
        Next
    End Sub
#End Region

End Class

Partial Public Class frmColor
    ''' <summary>Set while LoadSelectorByName shows a page, before the page has the dialog's colour.</summary>
    Private IsShowingSelector As Boolean

    ''' <summary>
    ''' Joins frmColor_DpiChanged. Kept apart from the constructor so that the event's types are
    ''' only loaded where Windows Forms has them (not on Mono).
    ''' </summary>
    Private Sub HookDpiChanged()
        AddHandler Me.DpiChanged, AddressOf frmColor_DpiChanged
    End Sub
End Class
