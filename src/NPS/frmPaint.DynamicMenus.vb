' Builds menu items at run time and routes clicks from script and extension menu items.
' CreateParentMenu walks a backslash-separated path down from the main menu strip, reusing items
' it finds by generated key and creating the ones that are missing. New submenu items are
' positioned by GetMenuGroupIndex and bracketed by CreateMenuSeparators, which records each parent
' it touches in SeparatorCleanList so CleanSeparators can later strip separators left at the start
' or end of a drop-down. ExtensionMenuHandler runs the extension whose index is in the clicked
' item's Tag, remembers the last filter on the repeat item, and can apply it to every layer under
' one undo step.
Imports System.Windows.Forms

Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form

#Region "Dynamic menus"

    ''' <summary>Returns menu item of specified path, creating if it does not exist</summary>
    ''' <param name="MenuPath">Menu item path (e.g. Tools;Miscellaneous;Item1)</param>
    ''' <param name="ParentParams">Arraylist of FileMenuAttributes representing parents of the new menu item.
    ''' These parameters are applied to the new menu if it had to be created, in order to match parent 
    ''' configuration (see CreateMenuSeparators).</param>
    ''' <returns>Menu item representing the loaded menu item.</returns>
    Private Function CreateParentMenu(ByVal MenuPath As String, ByVal ParentParams As ArrayList) As System.Windows.Forms.ToolStripMenuItem
        'Split apart the Menu path.
        Dim MenuNames() As String = Split(MenuPath, "\")
        'As we search from the top of our heirarchy to the bottom
        'we will store each individual menu here.
        Dim mnuTop As ToolStripMenuItem = Nothing, _
            mnu As ToolStripMenuItem, _
            mnuName As String, _
            MenuName As String, _
            i As Integer

        ' Keys are built from the names joined with no separator, so for "Tools\Misc" the second
        ' level is looked up as "mnu" plus the valid-control form of "ToolsMisc"; a repeated path
        ' finds the items it created before.
        mnuName = "" 'Used to track name of each menu as we find it.
        For i = 0 To MenuNames.GetLength(0) - 1
            'Attempt to find each menu as we drill down the
            'Menu path.
            MenuName = MenuNames(i)
            mnuName &= MenuName
            Dim mnuKey As String = "mnu" & GetValidControlName(mnuName)
            Dim mnuFound As Boolean = False
            ' Depth zero searches the main menu strip; deeper levels search only the drop-down of
            ' the item found or created one step up.
            If mnuTop Is Nothing Then
                If MainMenuStrip.Items.ContainsKey(mnuKey) Then mnuFound = True
            Else
                If mnuTop.DropDownItems.ContainsKey(mnuKey) Then mnuFound = True
            End If

            If mnuFound = True Then
                'We found the Menu item, no need to create it.
                If mnuTop Is Nothing Then
                    mnu = DirectCast(MainMenuStrip.Items(mnuKey), ToolStripMenuItem)
                Else
                    mnu = DirectCast(mnuTop.DropDownItems(mnuKey), ToolStripMenuItem)
                End If
            Else
                'We did not find the Menu item.
                'Create it now!
                mnu = New System.Windows.Forms.ToolStripMenuItem()
                mnu.Name = mnuKey
                mnu.Text = MenuNames(i)
                'Try to assign optional highlight color
                If HighlightExtensions Then _
                    mnu.BackColor = BlendColors(SystemColors.Highlight, Color.White, 64)
                ' Top-level items are appended without ParentParams; from depth one on,
                ' ParentParams.Item(i) supplies Group, Location, BeginsGroup and EndsGroup, so it
                ' needs an entry for each depth index that may be created, and entry 0 is never
                ' read.
                If mnuTop Is Nothing Then
                    'Add directly to the root menu.
                    MainMenuStrip.Items.Add(mnu)
                Else
                    'Add to the parent sub menu.
                    mnuTop.DropDownItems.Insert(GetMenuGroupIndex(mnuTop, CStr(ParentParams.Item(i).Group), CInt(ParentParams.Item(i).Location)), mnu)
                    CreateMenuSeparators(mnuTop, mnu, CBool(ParentParams.Item(i).BeginsGroup), CBool(ParentParams.Item(i).EndsGroup))
                End If
            End If
            ' Each level becomes the parent for the next, so after the loop mnuTop holds the
            ' deepest item of the path.
            mnuTop = mnu
        Next

        Return mnuTop
    End Function
    ''' <summary>
    ''' Turns a group name and a relative offset into an insertion index in mnuParent's drop-down.
    ''' Known group names, matched in lower case, map to fixed anchors; any other name, or an anchor
    ''' that is not in this drop-down (IndexOf gives -1), falls back to the position just after the
    ''' item whose key equals GroupName.
    ''' </summary>
    Private Function GetMenuGroupIndex(ByVal mnuParent As ToolStripMenuItem, ByVal GroupName As String, ByVal RelativePosition As Integer) As Integer
        Dim nIndex As Integer
        Select Case LCase(GroupName)
            Case "top"
                nIndex = 0
            Case "bottom"
                nIndex = mnuParent.DropDownItems.Count
            Case "filter:filterlist"
                nIndex = mnuParent.DropDownItems.IndexOf(mnuXFilterSepTop)
            Case "tools:addins"
                nIndex = mnuParent.DropDownItems.IndexOf(mnuToolsBrushEditor)
            Case "tools:configuration"
                nIndex = mnuParent.DropDownItems.IndexOf(ToolStripSeparator7)
            Case "file:instance", "file:document", "file:importexport", "file:printing", "file:mru", "file:exit"
            Case Else
                nIndex = -1
        End Select

        ' If no item has that key, IndexOfKey gives -1, the sum is 0, and the position becomes the
        ' end of the list.
        If nIndex = -1 Then
            nIndex = mnuParent.DropDownItems.IndexOfKey(GroupName) + 1
            If nIndex = 0 Then nIndex = mnuParent.DropDownItems.Count
        End If

        ' The offset is added, then the result is clamped to 0..Count so Insert accepts it.
        ' Example: a key item at index 3 gives 4; Location 0 inserts just after it, while Location
        ' -1 gives 3 and places the new item in front of it; "top" with -2 clamps to 0.
        nIndex = nIndex + RelativePosition
        If nIndex < 0 Then nIndex = 0
        If nIndex > mnuParent.DropDownItems.Count Then nIndex = mnuParent.DropDownItems.Count
        GetMenuGroupIndex = nIndex

    End Function

    ''' <summary>
    ''' Adds a separator before and/or after mnu, unless one is already there, to mark mnu as
    ''' starting or ending a group.
    ''' </summary>
    Private Sub CreateMenuSeparators(ByVal mnuParent As ToolStripMenuItem, ByVal mnu As ToolStripMenuItem, ByVal BeginsGroup As Boolean, ByVal EndsGroup As Boolean)
        Dim nBkIndex As Integer = mnuParent.DropDownItems.IndexOf(mnu)
        Dim nBefore As Integer = nBkIndex - 1
        Dim nAfter As Integer = nBkIndex + 1
        Dim mnuSep As ToolStripSeparator

        If BeginsGroup Then
            ' When mnu is first, the clamped index 0 points at mnu itself, so a separator is
            ' inserted at 0 ahead of it; CleanSeparators later removes such a leading separator.
            If Not TypeOf mnuParent.DropDownItems(ToBounds(nBefore, 0, 32768)) Is System.Windows.Forms.ToolStripSeparator Then
                mnuSep = New ToolStripSeparator
                mnuParent.DropDownItems.Insert(nBefore + 1, mnuSep)
            End If
        End If
        ' Recomputed because a separator inserted before mnu has pushed it down by one.
        nAfter = mnuParent.DropDownItems.IndexOf(mnu) + 1
        ' No trailing separator is added when mnu is the last item.
        If EndsGroup = True And nAfter >= 0 And nAfter < mnuParent.DropDownItems.Count Then
            If Not TypeOf mnuParent.DropDownItems(nAfter) Is System.Windows.Forms.ToolStripSeparator Then
                mnuSep = New ToolStripSeparator
                mnuParent.DropDownItems.Insert(nAfter, mnuSep)
            End If
        End If

        ' Each parent is listed once so CleanSeparators visits it.
        If Not SeparatorCleanList.Contains(mnuParent) Then SeparatorCleanList.Add(mnuParent)

    End Sub
    ''' <summary>
    ''' For each listed drop-down, disposes a separator in the first position and, when at least two
    ''' items remain, one in the last position; only one item at each end is checked per call, and
    ''' separators in the middle are left alone.
    ''' </summary>
    Private Sub CleanSeparators()
        'Removes redundant separators
        Dim mnu As ToolStripMenuItem
        For Each mnu In SeparatorCleanList
            If mnu.DropDownItems.Count >= 1 Then
                If TypeOf mnu.DropDownItems(0) Is System.Windows.Forms.ToolStripSeparator Then mnu.DropDownItems(0).Dispose()
            End If
            If mnu.DropDownItems.Count >= 2 Then
                If TypeOf mnu.DropDownItems(mnu.DropDownItems.Count - 1) Is System.Windows.Forms.ToolStripSeparator Then mnu.DropDownItems(mnu.DropDownItems.Count - 1).Dispose()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Because the repeat item is the sender, ExtensionMenuHandler reads the remembered extension
    ''' index from its Tag and runs it with the repeat flag set.
    ''' </summary>
    Private Sub mnuXFilterRepeat_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuXFilterRepeat.Click
        ExtensionMenuHandler(sender, e)
    End Sub

    ''' <summary>
    ''' The script item's Tag is passed either to the editor or straight to ExecScript, depending on
    ''' the edit-before-running check item.
    ''' </summary>
    Private Sub ScriptMenuHandler(ByVal sender As Object, ByVal e As EventArgs)
        If mnuScriptEditBeforeRunning.Checked Then
            ShowScriptEditor(sender.tag)
        Else
            ExecScript(sender.Tag.ToString)
        End If
    End Sub

    Private Sub ExtensionMenuHandler(ByVal sender As Object, ByVal e As EventArgs)
        If TypeOf sender Is ToolStripMenuItem Then
            ' Tag must hold an index into NPSExtensions; senders that are not menu items are
            ' ignored.
            Dim nExtension As Integer = CInt(DirectCast(sender, ToolStripMenuItem).Tag)
            Dim Extension As NPSExtension = NPSExtensions(nExtension)
            ' Only filters become the repeat target; the repeat item takes the index, label and
            ' enabled state of the last filter run.
            If Extension.Type = NPSExtensionType.Filter Then
                mnuXFilterRepeat.Tag = nExtension
                mnuXFilterRepeat.Text = "Repeat " & Extension.Name
                mnuXFilterRepeat.Enabled = True
            End If

            If mnuFilterApplyToAllLayers.Checked Then
                ' The active layer is remembered so it can be restored after the loop has walked
                ' every layer.
                Dim nCurrentLayer As Integer = Canvas.CurrentDocument.ActiveLayerIndex
                Canvas.BeginMultiUndoStep(Extension.Name & " (All Layers)")
                ' The current layer is processed first; if ExecExtension returns False, the undo
                ' step is closed and no other layer is touched.
                If Not ExecExtension(Extension, sender Is mnuXFilterRepeat) Then
                    Canvas.EndMultiUndoStep()
                    Exit Sub
                End If

                ' For an indexed image in global colour mode with a colour-only extension, the
                ' single run is kept and the other layers are not visited.
                If Canvas.GetCurrentColorMode = NPSLayerColorMode.Indexed AndAlso
                    Canvas.IsGlobalColorMode(True) AndAlso
                    Extension.IndexedBehavior = PyriteExtensionModel.NPSExtensionIndexedImageBehavior.ModifiesColorOnly Then
                    Canvas.EndMultiUndoStep()
                    Exit Sub
                End If

                ' The window is disabled during the loop and re-enabled afterwards, even when the
                ' loop ends through cancel.
                Call SetNativeEnabled(Me.Handle, False)
                Dim nRejectedLayers As Boolean = False
                For i As Integer = 0 To Canvas.CurrentDocument.Layers.Count - 1
                    ' Progress counts up to Count-1: with five layers, layer 2 shows 100*2/4 = 50
                    ' percent, and Math.Max keeps the divisor at least 1 for a single-layer
                    ' document.
                    ShowGenericProgress("Applying filter to layer " & i & " of " & Canvas.CurrentDocument.Layers.Count - 1, CInt((100 * i) / Math.Max(1, Canvas.CurrentDocument.Layers.Count - 1)), Me, True)
                    If GetGenericProgressNotifier.IsCanceled Then Exit For
                    ' The current layer is skipped because it was already processed; layers that
                    ' are not editable are skipped and reported once after the loop.
                    If i <> nCurrentLayer Then
                        Canvas.SetActiveLayer(i, False)
                        If Not Canvas.IsActiveLayerEditable Then
                            nRejectedLayers = True
                        Else
                            ' The other layers always run with the repeat flag True, whatever the
                            ' first run used.
                            ExecExtension(Extension, True)
                        End If
                    End If
                Next
                Call SetNativeEnabled(Me.Handle, True)
                HideGenericProgress()
                ' The original layer is restored before the undo step is closed, so all layer
                ' changes fall into one step.
                Canvas.SetActiveLayer(nCurrentLayer, False)
                Canvas.EndMultiUndoStep()
                If nRejectedLayers Then
                    MsgBoxEx("SkippedMultiLayerFilter",
                    "One or more layers could not be modified",
                    "Locked and hidden layers cannot be modified. Please show or unlock those layers if you want the operation to apply to them.",
                    "Filter Multi Layer",
                    NPSDialogButtonFlags.nsOK,
                    NPSDialogButtonFlags.nsOK,
                    NPSDialogIcon.idExclamation, Nothing, True, False, "", "", "", "", "", "", "", "", "", "", Me)
                End If
            Else
                ' Without the all-layers option, the extension runs once on the active layer.
                Call ExecExtension(Extension, sender Is mnuXFilterRepeat)
            End If
        End If
    End Sub

#End Region
End Class
