' Connects the paint form's filter menu, update notifications, zoom controls, scroll lock and
' canvas events to its menus and status bar. Extensions are dispatched by type, and a re-run hands
' an image and INI parameters to an external process, waits for it while pumping messages, then
' loads the image path it wrote back. One set of zoom level items lives in mnuViewZoom and is
' moved into the sbZoom or tsZoomCustom dropdown while that dropdown is open, then moved back
' after it closes. Every preset, fit, reset and custom zoom request goes through SetZoomLevelMenu,
' which parses a percent string and passes Canvas a fraction. Canvas events refresh the size,
' position and title displays and the layer list.
Imports KGySoft.CoreLibraries
Imports Microsoft.VisualBasic.ApplicationServices
Imports Zentavia.NPS.DrawingToolsControls
Imports NPSShared
Imports NPSShared.DrawingTools
Imports Color = System.Drawing.Color

Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form
    Implements ISkinnable, IWarningDisplay


    'Filter menu for addins
#Disable Warning BC42105, BC42106 ' Function doesn't return a value on all code paths, Operator lacks 'Else' clause, can result in a return of Nothing
    ''' <summary>
    ''' Writes bm as PNG to ImgFileName and sets Initialization/SilentMode in the parameter INI,
    ''' saving both before the process starts so the extension finds them on disk at ParamFilePath.
    ''' </summary>
    Private Function ReRunObsidianExtension(bm As Bitmap, extPath As String, ImgFileName As String, ParamFile As INIFile, ParamFilePath As String) As Bitmap
        bm.Save(ImgFileName, System.Drawing.Imaging.ImageFormat.Png)
        ParamFile.WriteBoolean("Initialization", "SilentMode", True)
        ParamFile.Save()
#Enable Warning BC42105, BC42106 ' Function doesn't return a value on all code paths, Operator lacks 'Else' clause, can result in a return of Nothing
        ' PreventClose is raised for the whole wait because the DoEvents loop below lets other UI
        ' events run while the extension works, and it is lowered once the process has exited.
        PreventClose = True
        ' Arguments are the form's window handle as a decimal string, then the parameter file path
        ' in quotes so a path with spaces stays one argument; the loop polls HasExited and keeps
        ' the form responsive instead of blocking.
        Using secProc As Process = Process.Start(extPath, Handle.ToString() + " """ & ParamFilePath & """")
        While Not secProc.HasExited
            System.Windows.Forms.Application.DoEvents()
        End While
        End Using
        DebMsg("Extension has finished secondary processing", NPSDebugMessageType.Return)
        PreventClose = False
        ' Load(True) rereads the INI the extension may have rewritten; an empty Return/Image value
        ' gives Nothing, otherwise the named file is loaded as the result.
        ParamFile.Load(True)
        Dim ExitImagePath As String = ParamFile.GetString("Return", "Image", "")
        If ExitImagePath <> "" Then
            Return BitmapFromFile(ExitImagePath)
        Else
            Return Nothing
        End If
    End Function

    'AEP - Add-in Exec Procedure.

    'Extensions Routine
    Public Function ExecExtension(ext As NPSExtension, Optional Silent As Boolean = False) As Boolean
        ' Filter and GeneralAddin extensions go to the string overload with the internal name and
        ' full path; Scriptable ones run the script at Extensions dir + InternalName + separator +
        ' ExecutableName; any other type reports error -2 and returns False.
        Select Case ext.Type
            Case NPSExtensionType.Filter
                ' Only the Filter branch catches exceptions here, logging them through ShowError
                ' and returning False.
                Try
                    Dim itmIndex As Integer = NPSExtensions.IndexOf(ext)
                    Return ExecExtension(ext.InternalName, Silent, Nothing, ext.FullPath, True)
                Catch ex As Exception
                    ShowError("ExecExtension(" & ext.InternalName & ")", ex, "frmPaint", "", False, False)
                    Return False
                End Try
            Case NPSExtensionType.Scriptable
                Return ExecScript(NPSDir("Extensions", False, False) & ext.InternalName & PathSeparator & ext.ExecutableName)
            Case NPSExtensionType.GeneralAddin
                Return ExecExtension(ext.InternalName, Silent, Nothing, ext.FullPath, True)
            Case Else
                ShowError("ExecExtension", -2, "This type of extension cannot be run in this context (ObsidianExtension::" & ext.Type.ToString() & "::execInteractive).", "frmPaint", "", False, False)
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Rebuilds mnuFilter in three blocks: the leading fixed items up to and including the first
    ''' separator, then the remaining items sorted with ToolStripItemComparer, then the items named
    ''' mnuXFilter*, which stay last in their original order.
    ''' </summary>
    Public Sub SortFilterCategories()
        Try
            DebMsg("Sorting filter categories", NPSDebugMessageType.PlainText)
            FilterCategories.Sort()
            Dim ParentMenuItems As New ArrayList
            ' Always takes index 0 and removes it, so the leading items keep their order; the
            ' bound is fixed at the starting count, and if there is no separator every item ends
            ' up in ParentMenuItems.
            For i As Integer = 0 To mnuFilter.DropDownItems.Count - 1
                ParentMenuItems.Add(mnuFilter.DropDownItems(0))
                mnuFilter.DropDownItems.RemoveAt(0)
                If TypeOf ParentMenuItems(ParentMenuItems.Count - 1) Is ToolStripSeparator Then Exit For
            Next
            Dim ScriptsItems As New ArrayList
            ' The For bound is evaluated once, so the guard stops the loop once removals shrink
            ' the list; stepping i back rechecks the slot a removal shifted into, e.g. with A,
            ' mnuXFilter1, mnuXFilter2, B both X items are taken.
            For i As Integer = 0 To mnuFilter.DropDownItems.Count - 1
                If i >= mnuFilter.DropDownItems.Count Then Exit For
                If mnuFilter.DropDownItems(i).Name Like "mnuXFilter*" Then
                    ScriptsItems.Add(mnuFilter.DropDownItems(i))
                    mnuFilter.DropDownItems.RemoveAt(i)
                    i = i - 1
                End If
            Next
            ' Takes a copy of what is left after the first two passes, so the sort runs on the
            ' ArrayList, not on the live collection.
            Dim Items As New ArrayList(mnuFilter.DropDownItems)
            Items.Sort(New ToolStripItemComparer())
            For Each nItem As ToolStripItem In ParentMenuItems
                mnuFilter.DropDownItems.Add(nItem)
            Next
            For Each nItem As ToolStripItem In Items
                mnuFilter.DropDownItems.Add(nItem)
            Next
            For Each nItem As ToolStripItem In ScriptsItems
                mnuFilter.DropDownItems.Add(nItem)
            Next
            ' Only submenus that have children get the acrylic theme, scaled by FormScaleFactor.
            For Each menuitem As ToolStripItem In mnuFilter.DropDownItems
                If TypeOf menuitem Is ToolStripMenuItem Then
                    If DirectCast(menuitem, ToolStripMenuItem).DropDownItems.Count > 0 Then
                        AcrylicMenuThemer.SetMenuTheme(DirectCast(menuitem, ToolStripMenuItem), FormScaleFactor)
                    End If
                End If
            Next
            DebMsg("Sorted filter categories great success!", NPSDebugMessageType.PlainText)
        Catch ex As Exception
            DebMsg("EPIC FAIL: " & ex.Message, NPSDebugMessageType.Error)
            MsgBox("halt")
        End Try
    End Sub

    ''' <summary>
    ''' Lists each item's text, one per line with dashes for separators, beginning with a line of
    ''' spaces, and shows it with sstep as the box title.
    ''' </summary>
    Private Sub ShowFilterMenu(Optional sstep As String = "")
        Dim str As String = "                                                       " & vbNewLine
        For Each itm As ToolStripItem In mnuFilter.DropDownItems
            If TypeOf itm Is ToolStripSeparator Then
                str &= "----------" & vbNewLine
            Else
                str = str & itm.Text & vbNewLine
            End If
        Next
        MsgBox(str, , sstep)
    End Sub

    'Silent mode (used for later)

    'Auto update
    Private Sub mnuHelpUpdateSettings_Click(sender As Object, e As EventArgs) Handles mnuHelpUpdateSettings.Click
        ' Opens the shared configuration dialog on its pagUpdate page.
        GetSimpleConfigurationDialog("pagUpdate", "Update Options", False).ShowDialog()
    End Sub

    ''' <summary>
    ''' The status panel says it is checking until both CheckForUpdates(True) and ShowUpdateUI have
    ''' returned, then goes back to Ready.
    ''' </summary>
    Private Sub mnuHelpCheckUpdates_Click(sender As Object, e As EventArgs) Handles mnuHelpCheckUpdates.Click
        UpdateStatus("Checking for updates...", NPSStatusPanel.Main)
        CheckForUpdates(True)
        ShowUpdateUI()
        UpdateStatus("Ready", NPSStatusPanel.Main)
    End Sub

    ''' <summary>
    ''' The notifier's event may arrive on another thread; Invoke runs the menu update on the form's
    ''' UI thread and waits for it.
    ''' </summary>
    Private Sub UpdateStatusChanged(sender As Object, e As UpdateEventArgs) Handles UpdateNotifier.UpdateStatuseChanged
        If Me.InvokeRequired Then
            Me.Invoke(Sub()
                          ShowUpdateNotification()
                      End Sub)
        Else
            ShowUpdateNotification()
        End If
    End Sub

    Private Sub ShowUpdateNotification()
        UpdateMenu(mnuUpdate)
    End Sub

    ''' <summary>
    ''' The update menu's settings, download and skip items reuse the Help menu handler and shared
    ''' update routines.
    ''' </summary>
    Private Sub mnuUpdateSettings_Click(sender As Object, e As EventArgs) Handles mnuUpdateSettings.Click
        mnuHelpUpdateSettings_Click(sender, e)
    End Sub

    Private Sub mnuUpdateDownload_Click(sender As Object, e As EventArgs) Handles mnuUpdateDownload.Click
        ShowUpdateUI()
    End Sub

    Private Sub mnuUpdateSkip_Click(sender As Object, e As EventArgs) Handles mnuUpdateSkip.Click
        SkipCurrentUpdateVersion()
    End Sub

    'ZOOM IN/OUT TOOLSTRIP
    Private Sub tsZoomIn_Click(sender As Object, e As EventArgs) Handles tsZoomIn.Click
        ' Toolbar zoom buttons forward to the menu handlers so both paths share one
        ' implementation.
        mnuZoomIn_Click(sender, e)
    End Sub

    Private Sub tsZoomOut_Click(sender As Object, e As EventArgs) Handles tsZoomOut.Click
        mnuZoomOut_Click(sender, e)
    End Sub

    Private Sub tsZoomReset_Click(sender As Object, e As EventArgs) Handles tsZoomReset.Click
        mnuZoomReset_Click(sender, e)
    End Sub

    Private Sub sbZoom_DropDownClosed(sender As Object, e As EventArgs) Handles sbZoom.DropDownClosed
        ' Mono still needs the clicked item in this dropdown after the click, so the items move back once it is done.
        If sender IsNot Me Then BeginInvoke(New EventHandler(AddressOf sbZoom_DropDownClosed), Me, e) : Return
        ' Each item is taken out of this dropdown before it goes to mnuViewZoom, which is why the
        ' loop always reads index 0 and still ends.
        Do While sbZoom.DropDownItems.Count > 0
            ' Restores the skinned menu text color before each item goes back to mnuViewZoom.
            With sbZoom.DropDownItems(0)
                .ForeColor = SkinColorTable.MenuText
                Dim itm As ToolStripItem = sbZoom.DropDownItems(0)
                sbZoom.DropDownItems.Remove(itm) ' Mono leaves an added item in its old menu too
                mnuViewZoom.DropDownItems.Add(itm)
            End With
        Loop
        ' The closed dropdown holds only this placeholder; DropDownOpening clears it before moving
        ' the real items in.
        sbZoom.DropDownItems.Add(New ToolStripMenuItem("(Empty)"))
    End Sub

    ''' <summary>
    ''' Moves every item out of mnuViewZoom into the status bar dropdown, recoloring it with the
    ''' system menu text color.
    ''' </summary>
    Private Sub sbZoom_DropDownOpening(sender As Object, e As EventArgs) Handles sbZoom.DropDownOpening
        sbZoom.DropDownItems.Clear()
        Do While mnuViewZoom.DropDownItems.Count > 0
            With mnuViewZoom.DropDownItems(0)
                .ForeColor = SystemColors.MenuText
                Dim itm As ToolStripItem = mnuViewZoom.DropDownItems(0)
                mnuViewZoom.DropDownItems.Remove(itm) ' Mono leaves an added item in its old menu too
                sbZoom.DropDownItems.Add(itm)
            End With
        Loop
    End Sub

    ''' <summary>
    ''' Same hand-back as sbZoom_DropDownClosed, but items keep the skin color set when the dropdown
    ''' opened.
    ''' </summary>
    Private Sub tsZoomCustom_DropDownClosed(sender As Object, e As EventArgs) Handles tsZoomCustom.DropDownClosed
        ' Mono still needs the clicked item in this dropdown after the click, so the items move back once it is done.
        If sender IsNot Me Then BeginInvoke(New EventHandler(AddressOf tsZoomCustom_DropDownClosed), Me, e) : Return
        Do While tsZoomCustom.DropDownItems.Count > 0
            Dim itm As ToolStripItem = tsZoomCustom.DropDownItems(0)
            tsZoomCustom.DropDownItems.Remove(itm) ' Mono leaves an added item in its old menu too
            mnuViewZoom.DropDownItems.Add(itm)
        Loop
        tsZoomCustom.DropDownItems.Add(New ToolStripMenuItem("(Empty)"))
    End Sub

    ''' <summary>
    ''' Moves the shared zoom items out of mnuViewZoom into the toolbar dropdown, recoloring them
    ''' with the skin menu text color.
    ''' </summary>
    Private Sub tsZoomCustom_DropDownOpening(sender As Object, e As EventArgs) Handles tsZoomCustom.DropDownOpening
        tsZoomCustom.DropDownItems.Clear()
        Do While mnuViewZoom.DropDownItems.Count > 0
            With mnuViewZoom.DropDownItems(0)
                .ForeColor = SkinColorTable.MenuText
                Dim itm As ToolStripItem = mnuViewZoom.DropDownItems(0)
                mnuViewZoom.DropDownItems.Remove(itm) ' Mono leaves an added item in its old menu too
                tsZoomCustom.DropDownItems.Add(itm)
            End With
        Loop
    End Sub

    Private Sub mnuViewZoomShowGrid_Click(sender As Object, e As EventArgs) Handles mnuViewZoomShowGrid.Click
        ' The grid flag follows the menu item's Checked state, and Refresh repaints the canvas
        ' with or without it.
        Canvas.ShowGrid = mnuViewZoomShowGrid.Checked
        Canvas.Refresh()
    End Sub

    ''' <summary>
    ''' For each fraction in Canvas.ZoomLevels builds two items with the same text, e.g. 0.5 gives
    ''' "50%", named mnuZoomLevel{i} and mnuSZoomLevel{i}; inserting at i puts the presets ahead of
    ''' items already in each menu.
    ''' </summary>
    Private Sub LoadZoomMenus()
        For i As Integer = 0 To Canvas.ZoomLevels.Length - 1
            Dim sZoom As String = (Canvas.ZoomLevels(i) * 100).ToString
            Dim nmnuItem As New ToolStripMenuItem
            nmnuItem.Name = "mnuZoomLevel" & i
            nmnuItem.Text = sZoom & "%"
            nmnuItem.Visible = True
            mnuViewZoom.DropDownItems.Insert(i, nmnuItem)
            AddHandler nmnuItem.Click, AddressOf ZoomMenuHandler
            Dim nmnuItem2 As New ToolStripMenuItem
            nmnuItem2.Name = "mnuSZoomLevel" & i
            nmnuItem2.Text = sZoom & "%"
            nmnuItem2.Visible = True
            sbZoom.DropDownItems.Insert(i, nmnuItem2)
            AddHandler nmnuItem2.Click, AddressOf ZoomMenuHandler
        Next
        ' With MenuCheckOnly True this only parses "100%"; the canvas zoom is not changed.
        SetZoomLevelMenu("100%", True)
    End Sub

    Private Sub ZoomMenuHandler(Sender As Object, e As EventArgs)
        ' Sender is late-bound, so .text reads the clicked item's caption such as "50%", which the
        ' parser below accepts.
        SetZoomLevelMenu(Sender.text)
    End Sub

    ''' <summary>
    ''' "150%" and "150" both parse to 150, and Canvas gets 1.5; a value that parses to zero or less
    ''' throws on purpose, and an empty string or text like "abc%" fails inside the parsing, so all
    ''' bad input lands on the same message box.
    ''' </summary>
    Private Sub SetZoomLevelMenu(ZoomLvl As String, Optional MenuCheckOnly As Boolean = False)
        Try
            Dim ZoomPerc As Single
            If ZoomLvl.Substring(Len(ZoomLvl) - 1, 1) = "%" Then
                ZoomPerc = CSng(ZoomLvl.Substring(0, Len(ZoomLvl) - 1))
            ElseIf IsNumeric(ZoomLvl) AndAlso CDbl(ZoomLvl) > 0 Then
                ZoomPerc = CSng(ZoomLvl)
            End If
            If ZoomPerc <= 0 Then Throw New Exception
            If Not MenuCheckOnly Then
                Canvas.SetZoomLevel(ZoomPerc / 100)
            End If
        Catch ex As Exception
            MsgBoxEx("", """" & ZoomLvl & """ is not a valid zoom level", "Please enter a zoom level in percentage, with or without the % sign", "", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Critical, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the status bar text and checks only the preset item whose text equals ZoomLvl exactly,
    ''' e.g. "50%"; the name prefixes keep other items in these menus unchecked and untouched.
    ''' </summary>
    Private Sub CheckZoomLevelMenu(ZoomLvl As String)
        sbZoom.Text = ZoomLvl
        For Each itm As ToolStripItem In mnuViewZoom.DropDownItems
            If TypeOf itm Is ToolStripMenuItem And Strings.Left(itm.Name, 12) = "mnuZoomLevel" Then
                DirectCast(itm, ToolStripMenuItem).Checked = False
                If itm.Text = ZoomLvl Then
                    DirectCast(itm, ToolStripMenuItem).Checked = True
                End If
            End If
        Next
        For Each itm As ToolStripItem In sbZoom.DropDownItems
            If TypeOf itm Is ToolStripMenuItem And Strings.Left(itm.Name, 13) = "mnuSZoomLevel" Then
                DirectCast(itm, ToolStripMenuItem).Checked = False
                If itm.Text = ZoomLvl Then
                    DirectCast(itm, ToolStripMenuItem).Checked = True
                End If
            End If
        Next
    End Sub

    Private Sub mnuZoomReset_Click(sender As Object, e As EventArgs) Handles mnuZoomReset.Click
        SetZoomLevelMenu("100%")
    End Sub

    Private Sub mnuZoomIn_Click(sender As Object, e As EventArgs) Handles mnuZoomIn.Click
        Canvas.ZoomIn()
    End Sub

    Private Sub mnuZoomOut_Click(sender As Object, e As EventArgs) Handles mnuZoomOut.Click
        Canvas.ZoomOut()
    End Sub

    ''' <summary>
    ''' Fits the whole image by taking the smaller axis ratio after subtracting presizeE twice from
    ''' the panel; e.g. panel 1000x800, presizeE 20x20, image 480x380 gives min(2.0, 2.0) = 200%.
    ''' </summary>
    Private Sub mnuZoomFit_Click(sender As Object, e As EventArgs) Handles mnuZoomFit.Click
        If Canvas.IsDocumentOpen Then
            Dim ZoomX As Double = (Canvas.PaintAreaPanel.Width - (Canvas.presizeE.Width * 2)) / Canvas.BackgroundLayer.ImageData.Width
            Dim ZoomY As Double = (Canvas.PaintAreaPanel.Height - (Canvas.presizeE.Height * 2)) / Canvas.BackgroundLayer.ImageData.Height
            ' Assigning the Double to Integer rounds to the nearest whole percent, with ties going
            ' to the even number.
            Dim ZoomPerc As Integer = Math.Min(ZoomX, ZoomY) * 100
            SetZoomLevelMenu(ZoomPerc & "%")
        End If
    End Sub

    Private Sub mnuZoomFitX_Click(sender As Object, e As EventArgs) Handles mnuZoomFitX.Click
        If Canvas.IsDocumentOpen Then
            ' Width-only fit: same margin and rounding as mnuZoomFit but ignores height, so the
            ' image may overflow vertically.
            Dim ZoomX As Integer = ((Canvas.PaintAreaPanel.Width - (Canvas.presizeE.Width * 2)) / Canvas.BackgroundLayer.ImageData.Width) * 100
            SetZoomLevelMenu(ZoomX & "%")
        End If
    End Sub

    Private Sub mnuZoomFitY_Click(sender As Object, e As EventArgs) Handles mnuZoomFitY.Click
        If Canvas.IsDocumentOpen Then
            ' Height-only fit, the vertical counterpart of mnuZoomFitX.
            Dim ZoomY As Integer = ((Canvas.PaintAreaPanel.Height - (Canvas.presizeE.Height * 2)) / Canvas.BackgroundLayer.ImageData.Height) * 100
            SetZoomLevelMenu(ZoomY & "%")
        End If
    End Sub

    Private Sub mnuViewZoomActualSize_Click(sender As Object, e As EventArgs) Handles mnuViewZoomActualSize.Click
        SetZoomLevelMenu("100%")
    End Sub

    Private Sub mnuViewZoomCustom_Click(sender As Object, e As EventArgs) Handles mnuViewZoomCustom.Click
        ' Offers the current zoom as a percentage; a missing % is appended so the text goes
        ' through the percent branch of SetZoomLevelMenu, and an empty result changes nothing.
        Dim strNewZoom As String = InputBoxEx("Enter a custom zoom level, in percent.", "Zoom", Canvas.ZoomLevel * 100, False, False, False, "&Zoom", "", Me)
        If strNewZoom <> "" Then
            If Not strNewZoom.EndsWith("%") Then
                strNewZoom &= "%"
            End If
            SetZoomLevelMenu(strNewZoom)
        End If
    End Sub

    ''' <summary>
    ''' Called with the document's open state from Canvas_DocumentChanged, so every zoom entry point
    ''' is enabled or disabled together.
    ''' </summary>
    Private Sub SetZoomControlsEnabled(Enabled As Boolean)
        mnuViewZoom.Enabled = Enabled
        sbZoom.Enabled = Enabled
        tsZoomIn.Enabled = Enabled
        tsZoomOut.Enabled = Enabled
        tsZoomReset.Enabled = Enabled
        tsZoomCustom.Enabled = Enabled
    End Sub

    Private Sub sbScroll_DoubleClick(sender As Object, e As EventArgs) Handles sbScroll.DoubleClick
        ' Both the status bar double-click and the menu item toggle the same flag, then resync the
        ' display.
        Canvas.ScrollLock = Not Canvas.ScrollLock
        UpdateScrollLockStatus()
    End Sub

    Private Sub mnuViewAutoScroll_Click(sender As Object, e As EventArgs) Handles mnuViewAutoScroll.Click
        Canvas.ScrollLock = Not Canvas.ScrollLock
        UpdateScrollLockStatus()
    End Sub

    Private Sub UpdateScrollLockStatus()
        ' The menu check means auto-scroll, the inverse of ScrollLock, and the status text is
        ' greyed while scrolling is locked.
        mnuViewAutoScroll.Checked = Not Canvas.ScrollLock
        sbScroll.ForeColor = IIf(Canvas.ScrollLock, SystemColors.GrayText, SystemColors.ControlText)
    End Sub


    'Hook up Drawing Canvas
    Private Sub Canvas_CloneSourceChanged(sender As Object, e As CloneToolEventArgs) Handles Canvas.CloneSourceChanged
        DebMsg("Canvas.CloneSourceChanged", NPSDebugMessageType.Event)
        ' Only once a source point is defined does the status show its coordinates and the clone
        ' panel leave source-selecting mode.
        If e.IsDefined Then
            UpdateStatus("Clone source is (" & e.Source.X & "," & e.Source.Y & "). Click and drag to begin drawing.", NPSStatusPanel.Main)
            pnlToolsClone.CloneSourceSelecting = False
        End If
    End Sub

    Private Sub Canvas_CursorMoved(sender As Object, e As CursorMovedEventArgs) Handles Canvas.CursorMoved
        ' Shows the cursor location as "x,y" in the object position panel.
        UpdateStatus(e.Location.X & "," & e.Location.Y, NPSStatusPanel.ObjectPosition)
    End Sub

    Private Sub Canvas_DocumentChanged(sender As Object, e As DocumentStateEventArgs) Handles Canvas.DocumentChanged
        DebMsg("Canvas.DocumentChanged " & strFileName, NPSDebugMessageType.Event)

        ' Zoom controls follow the new open state, a dialog strip tied to the document is closed,
        ' and the transparency color is taken from the new document when there is one.
        SetZoomControlsEnabled(e.IsOpen)
        If DocumentSpecificDialogStrip Then CloseDialogStrip()
        If Canvas.CurrentDocument IsNot Nothing Then
            SetTransparentColor(Canvas.CurrentDocument.TransparentBackgroundColor)
        End If
    End Sub

    Private Sub Canvas_DocumentUpdated(sender As Object, e As DocumentStateEventArgs) Handles Canvas.DocumentUpdated
        DebMsg("Canvas.DocumentUpdated", NPSDebugMessageType.Event)
        ' After any document update the size, title and layer controls are all refreshed.
        UpdateSizeDisplay()
        UpdateFormTitle()
        UpdateLayerControls()
    End Sub

    Private Sub UpdateSizeDisplay()
        ' Builds "width x height mode (size)", e.g. "640x480 RGB (...)" with the size from
        ' SmartDiskUnitsS; the mode label stays "ARGB" unless the color mode is global or there is
        ' a single layer.
        If Canvas.IsDocumentOpen AndAlso Canvas.CurrentDocument IsNot Nothing Then
            Dim filesize As String = SmartDiskUnitsS(Canvas.GetFullDocumentSize())
            Dim CurLayerTypes As String = "ARGB"
            If Canvas.IsGlobalColorMode(False) OrElse Canvas.CurrentDocument.Layers.Count = 1 Then
                Select Case Canvas.GetCurrentColorMode()
                    Case NPSLayerColorMode.Indexed
                        CurLayerTypes = "Indexed"
                    Case NPSLayerColorMode.WebSafe, NPSLayerColorMode.Palette
                        CurLayerTypes = "Restricted"
                    Case NPSLayerColorMode.Grayscale
                        CurLayerTypes = "Grayscale"
                    Case NPSLayerColorMode.Bitmap
                        CurLayerTypes = "Bitmap"
                    Case NPSLayerColorMode.HighColor
                        CurLayerTypes = "ARGB (16bpp)"
                    Case NPSLayerColorMode.TrueColor
                        ' For true color the label depends on the first layer's transparency:
                        ' either alpha mode gives ARGB, anything else RGB.
                        Select Case Canvas.CurrentDocument.Layers(0).TransparencyMode
                            Case NPSLayerTransparencyMode.AlphaChannel, NPSLayerTransparencyMode.AlphaBit
                                CurLayerTypes = "ARGB"
                            Case Else
                                CurLayerTypes = "RGB"
                        End Select
                End Select
            End If
            UpdateStatus(Canvas.CurrentDocument.Size.Width & "x" & Canvas.CurrentDocument.Size.Height & " " & CurLayerTypes & " " & "(" & filesize & ")", NPSStatusPanel.DocumentSize)
        Else
            UpdateStatus("No document open", NPSStatusPanel.DocumentSize)
        End If
    End Sub

    Private Sub Canvas_EndDraw(sender As Object, e As DrawEventArgs) Handles Canvas.EndDraw
        DebMsg("Canvas.EndDraw", NPSDebugMessageType.Event)
        ' Finishing an eyedropper pick resets the panel's swatch to the skin color and returns to
        ' the previous tool; every draw then refreshes the active layer's entry in the layer list.
        Select Case e.Tool
            Case NPSDrawingTool.Eyedropper
                pnlToolsEyedropper.EyedropperColor = SkinColorTable.PanelGradientMiddle
                LoadTool(PreviousTool)
        End Select
        LayerList.UpdateIndividualLayer(Canvas.ActiveLayer)
    End Sub

    Private Sub Canvas_ActiveLayerChanged(sender As Object, e As LayerEventArgs) Handles Canvas.ActiveLayerChanged
        DebMsg("Canvas.ActiveLayerChanged", NPSDebugMessageType.Event)
        ' A new active layer changes what is painted, so the paint area is redrawn.
        Canvas.RefreshPaintArea()
    End Sub

    Private Sub Canvas_LayerDataUpdated(sender As Object, e As LayerEventArgs) Handles Canvas.LayerDataUpdated
        DebMsg("Canvas.LayerDataUpdated", NPSDebugMessageType.Event)
        ' Refreshes only the changed layer's entry, not the whole list.
        LayerList.UpdateIndividualLayer(e.Layer)
    End Sub

    Private Sub Canvas_LayerListUpdated(sender As Object, e As EventArgs) Handles Canvas.LayerListUpdated
        DebMsg("Canvas.LayerListUpdated", NPSDebugMessageType.Event)
        ' Layer count affects the color mode label, so the size display is recomputed after the
        ' layer controls.
        UpdateLayerControls()
        UpdateSizeDisplay()
    End Sub

End Class
