' Shows every brush file found under the user's Brushes folder and its subfolders in a list, with
' a folder combo, and lets the user create, edit, delete, import, export and move brushes between
' folders. LoadBrushes walks the folders recursively and stores each brush's relative path (such
' as "\My Brushes\Star.bru") in the last column of its list item. The other handlers read that
' path back and turn it into a disk path through GetUserFilePath. Each change on disk calls
' MarkBrushesModified, which posts a reload request to the shared SettingsQueue, so that queue
' must be assigned before any edit.
Imports System.IO
Imports KGySoft.Drawing.Imaging

''' <summary>Allows the user to configure brush options.</summary>
Public Class pagBrushes
    Inherits DialogPage
    Implements IConfigurationEditor

    ''' <summary>
    ''' True only while the selection handler fills in the preview, so that setting
    ''' cboBrushFolder.Text there is not taken as a request to move the brush file.
    ''' </summary>
    Private BrushLoading As Boolean = False

    Private _SettingsQueue As NPSSettingsQueue
    ''' <summary>
    ''' Supplied from outside; MarkBrushesModified uses it directly, so it has to be set before any
    ''' button that changes files is used.
    ''' </summary>
    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue
        Set(value As NPSSettingsQueue)
            _SettingsQueue = value
        End Set
        Get
            Return _SettingsQueue
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the whole list and folder combo each time it is called, so reloading never leaves
    ''' duplicate entries.
    ''' </summary>
    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        ' Load or reload user configuration
        '' Load list of brushes
        LoadBrushes()
        '' Apply skin
        SetSkinnedButton(cmdBrushDelete)
        SetSkinnedButton(cmdBrushEdit)
        SetSkinnedButton(cmdBrushesNewFolder)
        SetSkinnedButton(cmdBrushExport)
        SetSkinnedButton(cmdBrushImport)
        SetSkinnedButton(cmdBrushNew)
    End Sub
    ''' <summary>
    ''' The recursive overload only adds items, so both controls are emptied first and the walk
    ''' starts at the Brushes root with an empty subdirectory.
    ''' </summary>
    Private Sub LoadBrushes()
        lvwBrushes.Items.Clear()
        cboBrushFolder.Items.Clear()
        LoadBrushes("")
    End Sub

    ''' <summary>
    ''' subdir is either empty or starts with a backslash, for example "\My Brushes", so "Brushes" +
    ''' subdir gives "Brushes\My Brushes". Subfolders are handled before files, so the folder combo
    ''' gets every folder name at any depth.
    ''' </summary>
    Private Sub LoadBrushes(subdir As String)
        Dim subdirs As List(Of DirectoryInfo) = GetSubdirs("Brushes" + subdir)
        Dim files As List(Of FileInfo) = GetFiles("Brushes" + subdir, False)
        For Each dir As DirectoryInfo In subdirs
            cboBrushFolder.Items.Add(LastFromEnd(dir.Name, PathSeparator))
            LoadBrushes(subdir + "\" + dir.Name)
        Next
        For Each file As FileInfo In files
            Dim item As New ListViewItem()
            Dim bitmap As Bitmap = BitmapFromFile(file.FullName)
            ' Obsidian brushes carry a header stored inside the bitmap itself, and the header is
            ' read from the image's pixels.
            If IsObsidianBrush(bitmap) Then
                ' This is a custom brush.
                Dim header As BrushInfoHeader = ReadBrushHeader(bitmap)
                item.Text = header.BrushName
                ' A blank name, or one made of a single null character, falls back to the file
                ' name without its extension.
                If header.BrushName = "" Or header.BrushName = vbNullChar Then item.Text = Path.GetFileNameWithoutExtension(file.FullName)
                item.SubItems.Add(LastFromEnd(Path.GetDirectoryName(file.FullName), PathSeparator))
                item.SubItems.Add("Obsidian")
                item.SubItems.Add(IIf(header.ColorMode = NPSBrushColorMode.Monochrome, "Monochrome", "Full Color"))
                ' The header rows are part of the bitmap, so they are not counted in the size.
                ' Subtraction binds tighter than &, so a 32x40 bitmap with an 8-pixel header shows
                ' "32x32".
                item.SubItems.Add(bitmap.Width & "x" & bitmap.Height - header.HeaderHeight)
            Else
                ' This is a legacy brush. Stick to plain old MS Paint brush semantics in this case.
                item.Text = Path.GetFileNameWithoutExtension(file.FullName)
                item.SubItems.Add(LastFromEnd(Path.GetDirectoryName(file.FullName), PathSeparator))
                item.SubItems.Add("Legacy")
                item.SubItems.Add("Monochrome")
                item.SubItems.Add(bitmap.Width & "x" & bitmap.Height)
            End If
            ' Both branches add four subitems before this one, so the relative path always sits at
            ' index 5, the last column. GetPathFromItem and the new-brush search depend on that
            ' position.
            item.SubItems.Add(subdir & "\" & file.Name)
            lvwBrushes.Items.Add(item)
        Next
    End Sub

    ''' <summary>
    ''' Reads the relative path that LoadBrushes or the folder move wrote into the last subitem.
    ''' </summary>
    Private Function GetPathFromItem(it As ListViewItem) As String
        Return it.SubItems(it.SubItems.Count - 1).Text
    End Function

    Private Sub cmdBrushEdit_Click(sender As Object, e As EventArgs) Handles cmdBrushEdit.Click
        ' Does nothing without a selected item. MultiSelect is off, so there is at most one.
        If lvwBrushes.SelectedItems.Count = 0 Then Return
        Dim brushPath As String = GetPathFromItem(lvwBrushes.SelectedItems(0))
        ' GetDirectoryName of "\My Brushes\Star.bru" gives "\My Brushes", and that is appended to
        ' "Brushes". The file is duplicated into the user's area before a new NPS instance opens
        ' it by its quoted path.
        DuplicateUserFile("Brushes" + Path.GetDirectoryName(brushPath), Path.GetFileName(brushPath))
        RunNewNPSInstance(quote(GetUserFilePath("Brushes" + Path.GetDirectoryName(brushPath), Path.GetFileName(brushPath), True, False, False), Chr(34)))
    End Sub
    Private Sub cmdBrushDelete_Click(sender As Object, e As EventArgs) Handles cmdBrushDelete.Click
        If lvwBrushes.SelectedItems.Count = 0 Then Return
        ' Cancel is the default button, so only an explicit Delete removes the file.
        If MsgBoxEx("", "Are you sure you want to delete the selected brush?", "You cannot undo the deletion later unless this brush came with " & GetAppTitle("", True, "") & ".", "Delete Brush", Enums.NPSDialogButtonFlags.OKButton Or Enums.NPSDialogButtonFlags.CancelButton, Enums.NPSDialogButtonFlags.CancelButton, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "&Delete", "", "", "", "", Nothing) = DialogResult.OK Then
            Dim brushPath As String = GetPathFromItem(lvwBrushes.SelectedItems(0))
            DeleteUserFile("Brushes" + Path.GetDirectoryName(brushPath), Path.GetFileName(brushPath), True)
            MarkBrushesModified()
            ' The item is removed in place rather than by rebuilding the whole list, which keeps
            ' the scroll position.
            lvwBrushes.SelectedItems(0).Remove()
        End If
    End Sub

    Private Sub cmdBrushNew_Click(sender As Object, e As EventArgs) Handles cmdBrushNew.Click
        ' Create a 32x32 single frame brush.
        Dim bmp As New Bitmap(32, 32)
        Using g = Graphics.FromImage(bmp)
            g.Clear(Color.White)
        End Using

        ' Create the header.
        Dim BrushInfo As New NPSImageInfo()
        BrushInfo.Format = NPSImageFormat.ObsidianBrush
        BrushInfo.BrushInfoHeader.BrushName = "" 'Empty, we will change this later.
        BrushInfo.BrushInfoHeader.TileCount = 1
        BrushInfo.BrushInfoHeader.AnimationMode = NPSBrushAnimationMode.None
        BrushInfo.BrushInfoHeader.ColorMode = NPSBrushColorMode.Monochrome
        Dim name As String = InputBoxEx("Please enter a name for the new brush.", Text, "Brush01", False, False, False, "", "", Nothing)
        ' An empty answer stops here, before any file is written.
        If name = "" Then Exit Sub
        BrushInfo.BrushInfoHeader.BrushName = name
        ' The header keeps the name exactly as typed, while the file name is made safe for the
        ' file system.
        name = CreateValidFilename(name, "_"c)
        Dim fname As String = GetUserFilePath("Brushes\My Brushes", name & ".bru", False, False, False)

        ' Existing files are never overwritten here; the user has to start again with another
        ' name.
        If File.Exists(fname) Then
            MsgBoxEx("", "A file with that name already exists. Please choose a different name.", fname, "", Enums.NPSDialogButtonFlags.OKButton, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Exclamation, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
            Exit Sub
        End If
        ' Creates the My Brushes folder if it is missing, so the save below has a folder to write
        ' into.
        Directory.CreateDirectory(Path.GetDirectoryName(fname))

        SaveImageToFile(bmp, fname, BrushInfo, False)
        MarkBrushesModified()
        bmp.Dispose()
        LoadBrushes()

        ' Finds the new brush by the relative path LoadBrushes builds, "\My Brushes\" plus the
        ' sanitized name plus ".bru", then selects it so the preview loads at once.
        For Each itm As ListViewItem In lvwBrushes.Items
            If itm.SubItems(5).Text = "\My Brushes\" + name + ".bru" Then
                itm.Selected = True
                itm.Focused = True
                itm.EnsureVisible()
                lvwBrushes.Select()
                Exit Sub
            End If
        Next
    End Sub

    Private Sub cmdBrushImport_Click(sender As Object, e As EventArgs) Handles cmdBrushImport.Click
        ' Imported brushes always go into My Brushes, so that folder is created first if needed.
        If Not My.Computer.FileSystem.DirectoryExists(NPSDir("Brushes", False, False) & "My Brushes") Then _
            My.Computer.FileSystem.CreateDirectory(NPSDir("Brushes", False, False) & "My Brushes")

        Dim ofd As New OpenFileDialog
        ofd.Filter = "NPS Brush (*.bru)|*.bru"
        If ofd.ShowDialog() = DialogResult.OK Then
            Dim f As String = Path.GetFileNameWithoutExtension(ofd.FileName)
            Dim ext As String = Path.GetExtension(ofd.FileName)
            If My.Computer.FileSystem.FileExists(GetUserFilePath("Brushes\My Brushes", f & ".bru", False, False, False)) Then
                Randomize()
                ' Int(Rnd() * 99999) gives a suffix from 0 to 99998, so "Star" could become
                ' "Star4821.bru".
                Dim addme As String = Int(Rnd() * 99999).ToString()
                If MsgBoxEx("", "A brush with an identical filename already exists.", "Do you want NPS to rename it for you? The new filename will be " & f & addme & ".bru", Text, Enums.NPSDialogButtonFlags.OKButton Or Enums.NPSDialogButtonFlags.CancelButton, Enums.NPSDialogButtonFlags.OKButton, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "Rename it for me", "", "", "", "", Nothing) = DialogResult.OK Then
                    f &= addme
                Else
                    Exit Sub
                End If
            End If
            My.Computer.FileSystem.CopyFile(ofd.FileName, GetUserFilePath("Brushes\My Brushes", f & ".bru", False, False, False))
            LoadBrushes()
            MarkBrushesModified()
        End If
        MarkBrushesModified()
    End Sub

    Private Sub cmdBrushExport_Click(sender As Object, e As EventArgs) Handles cmdBrushExport.Click
        If lvwBrushes.SelectedItems.Count = 0 Then Return
        Dim sfd As New SaveFileDialog
        sfd.Filter = "NPS Brush (*.bru)|*.bru"
        Dim brushPath As String = GetPathFromItem(lvwBrushes.SelectedItems(0))
        sfd.FileName = Path.GetFileName(brushPath)
        If sfd.ShowDialog() = DialogResult.OK Then
            ' Overwrite is allowed because the save dialog has already let the user confirm
            ' replacing a file.
            My.Computer.FileSystem.CopyFile(GetUserFilePath("Brushes" + Path.GetDirectoryName(brushPath), Path.GetFileName(brushPath), True, False, False), sfd.FileName, True)
        End If
    End Sub

    Private Sub lvwBrushes_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvwBrushes.ItemSelectionChanged
        ' Deselection events are ignored, so the preview only changes when an item becomes
        ' selected.
        If e.IsSelected Then
            BrushLoading = True
            Try
                Dim brushPath As String = GetPathFromItem(lvwBrushes.SelectedItems(0))
                Dim diskPath As String = GetUserFilePath("Brushes\" + Path.GetDirectoryName(brushPath), Path.GetFileName(brushPath), True, False, False)
                cboBrushFolder.Text = lvwBrushes.SelectedItems(0).SubItems(1).Text
                Dim bmp As Bitmap = BitmapFromFile(diskPath)

                ' Draw a preview.
                Dim brushInfo As BrushInfoHeader
                Dim brushImageArray As List(Of Bitmap)
                ' A legacy brush is treated as a single monochrome tile made of the whole bitmap.
                If IsObsidianBrush(bmp) Then
                    brushInfo = ReadBrushHeader(bmp)
                    brushImageArray = GetObsidianBrushImageArray(bmp)
                Else
                    brushInfo = New BrushInfoHeader
                    brushInfo.TileCount = 1
                    brushInfo.ColorMode = NPSBrushColorMode.Monochrome
                    brushImageArray = New List(Of Bitmap)
                    brushImageArray.Add(bmp)
                End If
                Dim bmpDraw As New Bitmap(picBrushPreview.Width, picBrushPreview.Height)
                Dim gDraw As Graphics = Graphics.FromImage(bmpDraw)

                Dim TileIndex As Integer = 0
                ' A tile is drawn at each x that is a multiple of the bitmap width minus 10,
                ' clamped to at least 1, so neighbouring tiles overlap. A 32-pixel-wide brush
                ' draws at x = 0, 22, 44 and so on.
                For x = 0 To picBrushPreview.Width
                    If x Mod ToBounds(bmp.Width - 10, 1, Integer.MaxValue) = 0 Then
                        Dim TileBmp As New Bitmap(brushImageArray(TileIndex))
                        Dim args As New NPSInternalFilterArgs
                        If brushInfo.ColorMode = NPSBrushColorMode.Monochrome Then
                            args.BackColor = Color.White
                            args.ForeColor = Color.Black
                            ' Monochrome tiles are recoloured black on white, so the preview shows
                            ' how the mask will paint.
                            ApplyInternalFilter(TileBmp, NPSInternalFilter.MaskColorize, args, False)
                        End If
                        ' The vertical position follows a sine wave centred in the box, with an
                        ' amplitude of half the spare height, so the stroke curves about every 503
                        ' pixels (2π × 80).
                        gDraw.DrawImageUnscaled(TileBmp, New Point(x, bmpDraw.Height / 2 - TileBmp.Height / 2 + Math.Sin(x / 80) * ((bmpDraw.Height - TileBmp.Height) / 2)))

                        TileIndex += 1
                        ' Animated brushes cycle through their tiles in order along the stroke,
                        ' then start again at the first.
                        If TileIndex >= brushInfo.TileCount Then TileIndex = 0
                    End If
                Next

                bmp.Dispose()
                bmp = Nothing
                brushImageArray.Clear()


                gDraw.Dispose()
                ' The new image is shown before the old one is disposed, so the picture box never
                ' holds a disposed image.
                Dim oldImage = picBrushPreview.Image
                picBrushPreview.Image = bmpDraw
                If oldImage IsNot Nothing Then oldImage.Dispose()
            Catch ex As Exception
                MsgBox("error happen: " & ex.Message & vbNewLine & vbNewLine & ex.ToString)
            Finally
                ' Cleared in Finally, so an error during the preview does not leave folder moves
                ' blocked for later selections.
                BrushLoading = False
            End Try
        End If
    End Sub

    Private Sub cboBrushFolder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboBrushFolder.SelectedIndexChanged
        ' Skips changes made by the selection handler and changes made when no brush is selected.
        If BrushLoading Or lvwBrushes.SelectedItems.Count <= 0 Then Return
        Try
            Dim brushPath As String = GetPathFromItem(lvwBrushes.SelectedItems(0))
            Dim diskPath As String = GetUserFilePath("Brushes" + Path.GetDirectoryName(brushPath), Path.GetFileName(brushPath), True, False, False)
            ' The destination keeps the same file name and only the folder changes.
            Dim destPath As String = GetUserFilePath(Path.Combine("Brushes", cboBrushFolder.Text), Path.GetFileName(brushPath), False, False, False)

            If File.Exists(destPath) Then
                ' An empty file at the destination is removed without asking. Otherwise the user
                ' must answer Yes to overwrite, and No cancels the move.
                If GetFileSize(destPath) = 0 Then
                    My.Computer.FileSystem.DeleteFile(destPath)
                ElseIf MsgBoxEx("", "The destination folder already contains a brush with the same name.", "Would you like to overwrite it?", "", Enums.NPSDialogButtonFlags.YesButton Or Enums.NPSDialogButtonFlags.NoButton, Enums.NPSDialogButtonFlags.NoButton, Enums.NPSDialogIcon.Exclamation, Nothing, False, False, "", "", "Overwrite existing file", "Do&n't move", "", "", "", "", "", "", Nothing) = DialogResult.Yes Then
                    My.Computer.FileSystem.DeleteFile(destPath)
                Else
                    Exit Sub
                End If
            End If

            ' Moves the brush by copying it and then deleting the source through DeleteUserFile.
            My.Computer.FileSystem.CopyFile(diskPath, destPath)
            DeleteUserFile("Brushes" + Path.GetDirectoryName(brushPath), Path.GetFileName(brushPath), True)
            MarkBrushesModified()

            ' Updates the item in place and rebuilds its path in the same "\folder\file" form
            ' LoadBrushes uses, so later edits find the moved file.
            lvwBrushes.SelectedItems(0).SubItems(1).Text = cboBrushFolder.Text
            lvwBrushes.SelectedItems(0).SubItems(lvwBrushes.SelectedItems(0).SubItems.Count - 1).Text = "\" & cboBrushFolder.Text & "\" & Path.GetFileName(brushPath)
        Catch ex As Exception
            ShowError("ChangeBrushFolder", ex, "frmComponentManager", "", False, False)
        End Try
    End Sub

    Private Sub cmdBrushesNewFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrushesNewFolder.Click
        Dim response As String = InputBoxEx("Please enter a new folder name.", Text, "My Brushes 2", False, False, False, "", "", Nothing)
        If response = "" Then Exit Sub
        Try
            ' The folder is only added to the combo, not scanned, because a new folder has no
            ' brushes yet.
            My.Computer.FileSystem.CreateDirectory(GetUserFilePath("Brushes\" + response, "", False, False, False))
            cboBrushFolder.Items.Add(response)
        Catch ex As Exception
            MsgBoxEx("", "Error creating directory " + response, ex.Message, Text, Enums.NPSDialogButtonFlags.OKButton, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Exclamation, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
        End Try
    End Sub

    Private Sub MarkBrushesModified()
        ' Queues a Brushes reload entry in the shared settings queue, which is how the rest of the
        ' program learns that the brush files changed.
        SettingsQueue.Add("Brushes", "Reload", True, "$META")
    End Sub
End Class
