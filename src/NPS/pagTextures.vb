' A settings page that lists the texture images found in the Textures folder, shows a tiled
' preview of the selected one, and lets the user create, import, export, edit and delete textures
' and add brush folders. LoadSettings fills the list and skins the buttons. Each row keeps the
' texture's file name in its last subitem, which the handlers read back to find the file on disk.
' The delete, new and import handlers call MarkTexturesModified, so SettingsQueue must be assigned
' before they run. Handlers that read SelectedItems(0) need a selected row.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Windows.Forms.ListView
Imports Zentavia.NPS.Enums

Public Class pagTextures : Inherits DialogPage : Implements IConfigurationEditor

    ''' <summary>
    ''' Set to True only while the preview bitmap is being built, and reset in a Finally block.
    ''' </summary>
    Dim TextureLoading As Boolean = False

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        LoadTextures()
        mdlUI.SetSkinnedButton(cmdBrushesNewFolder)
        mdlUI.SetSkinnedButton(cmdTextureNew)
        mdlUI.SetSkinnedButton(cmdTextureEdit)
        mdlUI.SetSkinnedButton(cmdTextureDelete)
        mdlUI.SetSkinnedButton(cmdTextureExport)
        mdlUI.SetSkinnedButton(cmdTextureImport)
    End Sub

    ''' <summary>
    ''' Clears the list before loading the root Textures folder (empty subdir), so repeated reloads
    ''' do not duplicate rows.
    ''' </summary>
    Private Sub LoadTextures()
        lvwTextures.Items.Clear()
        LoadTextures("")
    End Sub

    Private Sub LoadTextures(subdir As String)
        mdlAppCore.GetSubdirs("Textures" & subdir)
        Dim files = mdlAppCore.GetFiles("Textures" & subdir, False)
        For Each f In files
            Try
                Dim it As New ListViewItem
                it.Text = Path.GetFileNameWithoutExtension(f.FullName)
                ' The row gets Text plus four subitems, so the file name lands at index 4, the
                ' last one.
                it.SubItems.Add("Textures")
                it.SubItems.Add("Texture")
                it.SubItems.Add("Full Color")
                it.SubItems.Add(f.Name)
                ' Decoding and immediately disposing the bitmap checks that the file is a readable
                ' image; if it throws, the empty Catch skips the file and it is never added to the
                ' list.
                mdlFileLoading.BitmapFromFile(f.FullName).Dispose()
                lvwTextures.Items.Add(it)
            Catch ex As Exception
            End Try
        Next
    End Sub

    Private Function GetPathFromItem(it As ListViewItem) As String
        ' Returns the last subitem, the bare file name such as "Stone.png"; for that value
        ' Path.GetDirectoryName gives "", so Path.Combine("Textures", "") in the callers is just
        ' "Textures".
        Return it.SubItems(it.SubItems.Count - 1).Text
    End Function

    Private Sub cmdTextureEdit_Click(sender As Object, e As EventArgs) Handles cmdTextureEdit.Click
        ' Throws if no row is selected, since SelectedItems(0) is read directly.
        Dim itPath = GetPathFromItem(lvwTextures.SelectedItems(0))
        ' Duplicate the texture to the user directory, so the original file won't be overwriten
        mdlAppCore.DuplicateUserFile(Path.Combine("Textures", Path.GetDirectoryName(itPath)), Path.GetFileName(itPath))
        ' Edit the new file
        mdlStartup.RunNewNPSInstance(quote(mdlAppCore.GetUserFilePath(Path.Combine("Textures", Path.GetDirectoryName(itPath)), Path.GetFileName(itPath), True, False, False), """"c))
    End Sub

    Private Sub cmdTextureDelete_Click(sender As Object, e As EventArgs) Handles cmdTextureDelete.Click
        ' Only the OK button, relabelled "&Delete", goes ahead; Cancel is the default.
        If MsgBoxEx("", "Are you sure you want to delete the selected texture?",
                  "You cannot undo the deletion later unless this texture came with " & mdlVersionInfo.GetAppTitle("", True, "") & ".", "Delete Texture",
                  NPSDialogButtonFlags.OK Or NPSDialogButtonFlags.Cancel, NPSDialogButtonFlags.Cancel, NPSDialogIcon.Question, Nothing, False, False,
                  "", "", "", "", "", "&Delete", "", "", "", "", Nothing) = DialogResult.OK Then
            Dim itPath = GetPathFromItem(lvwTextures.SelectedItems(0))
            mdlAppCore.DeleteUserFile(Path.Combine("Textures", Path.GetDirectoryName(itPath)), Path.GetFileName(itPath), True)
            MarkTexturesModified()
            ' The row is removed in place rather than reloading the whole list.
            lvwTextures.SelectedItems(0).Remove()
        End If
    End Sub

    Private Sub cmdTextureNew_Click(sender As Object, e As EventArgs) Handles cmdTextureNew.Click
        Dim Name = InputBoxEx("Please enter a name for the new texture.", Me.Text, "Brush01", False, False, False, "", "", Nothing)
        If Name = "" Then Exit Sub
        ' This local named Path hides System.IO.Path inside this method, which is why the next
        ' line spells out System.IO.Path.
        Dim Path = mdlAppCore.GetUserFilePath("Textures", Name & ".png", False, False, False)
        System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(Path))
        ' A blank 32 by 32 bitmap is written as the starting content, saved with no explicit image
        ' format.
        Dim bmp As Bitmap = New Bitmap(32, 32)
        bmp.Save(Path)
        MarkTexturesModified()
        bmp.Dispose()
        ' Reloads so the new file appears, and it passes the decode check in LoadTextures.
        LoadTextures()
    End Sub

    Private Sub cmdTextureImport_Click(sender As Object, e As EventArgs) Handles cmdTextureImport.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "Image Files (*.bmp;*.jpg;*.png;*.gif)|*.bmp;*.jpg;*.png;*.gif"
        If ofd.ShowDialog = DialogResult.OK Then
            Dim fnOnly = System.IO.Path.GetFileNameWithoutExtension(ofd.FileName)
            Dim ext = System.IO.Path.GetExtension(ofd.FileName)
            ' Checks only the user copy of Textures for a clash with the chosen name.
            If My.Computer.FileSystem.FileExists(GetUserFilePath("Textures", fnOnly & ext, False, False, False)) Then
                Randomize()
                ' The suffix is a number from 0 to 99998; for "wood.png" and a suffix of 4217 the
                ' file becomes "wood4217.png".
                Dim rs = Int(Rnd() * 99999).ToString
                If MsgBoxEx("", "A texture with an identical filename already exists.",
                          "Do you want NPS to rename it for you? The new filename will be " & fnOnly + rs & ext, Me.Text,
                          NPSDialogButtonFlags.OK Or NPSDialogButtonFlags.Cancel, NPSDialogButtonFlags.OK, NPSDialogIcon.Question, Nothing, False, False,
                          "", "", "", "", "", "Rename it for me", "", "", "", "", Nothing) = DialogResult.OK Then
                    fnOnly += rs
                Else
                    Exit Sub
                End If
            End If
            ' Copies the chosen image into the user Textures folder under the possibly renamed
            ' name.
            My.Computer.FileSystem.CopyFile(ofd.FileName, GetUserFilePath("Textures", fnOnly & ext, False, False, False))
            LoadTextures()
            MarkTexturesModified()
        End If
        MarkTexturesModified()
    End Sub

    Private Sub cmdTextureExport_Click(sender As Object, e As EventArgs) Handles cmdTextureExport.Click
        Dim sfd As New SaveFileDialog
        sfd.Filter = "Image Files (*.bmp;*.jpg;*.png;*.gif)|*.bmp;*.jpg;*.png;*.gif"
        Dim itPath = GetPathFromItem(lvwTextures.SelectedItems(0))
        sfd.FileName = System.IO.Path.GetFileName(itPath)
        If sfd.ShowDialog = DialogResult.OK Then
            ' Copies the texture to the chosen target, overwriting any existing file there because
            ' the third argument is True.
            My.Computer.FileSystem.CopyFile(GetUserFilePath("Textures", Path.GetFileName(itPath), True, False, False), sfd.FileName, True)
        End If
    End Sub

    Private Sub lvwTextures_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvwTextures.ItemSelectionChanged
        If e.IsSelected Then
            TextureLoading = True
            Try
                ' SubItems(4) is the same file name GetPathFromItem returns.
                Dim tb = mdlFileLoading.BitmapFromFile(GetUserFilePath("Textures", lvwTextures.SelectedItems(0).SubItems(4).Text, True, False, False))
                Dim b = New Bitmap(picBrushPreview.Width, picBrushPreview.Height)
                Using g = Graphics.FromImage(b)
                    ' TextureBrush repeats the image across the whole preview rectangle, so small
                    ' textures show as a tiled pattern.
                    Using brush As New TextureBrush(tb)
                        g.FillRectangle(brush, picBrushPreview.ClientRectangle)
                    End Using
                End Using
                ' The source image is no longer needed once the preview has been painted.
                tb.Dispose() : tb = Nothing
                ' The old image is disposed only after the new one is assigned, so the PictureBox
                ' never holds a disposed image.
                Dim oldImage = picBrushPreview.Image
                picBrushPreview.Image = b
                If oldImage IsNot Nothing Then oldImage.Dispose()
            Catch ex As Exception
                MsgBox("error happen: " & ex.Message & vbNewLine & vbNewLine & ex.ToString)
            Finally
                TextureLoading = False
            End Try
        End If
    End Sub

    Private Sub cmdBrushesNewFolder_Click(sender As Object, e As EventArgs) Handles cmdBrushesNewFolder.Click
        Dim NewFolderName = InputBoxEx("Please enter a new folder name.", Me.Text, "My Brushes 2", False, False, False, "", "", Nothing)
        If NewFolderName = "" Then Exit Sub
        Try
            ' The folder name is part of the directory argument to GetUserFilePath, with an empty
            ' file name.
            My.Computer.FileSystem.CreateDirectory(GetUserFilePath("Brushes\" & NewFolderName, "", False, False, False))
            ' The combo box gets the name directly instead of being reloaded from disk.
            cboBrushFolder.Items.Add(NewFolderName)
        Catch ex As Exception
            MsgBoxEx("", "Error creating directory " + NewFolderName, ex.Message, Me.Text, NPSDialogButtonFlags.OK, 0, NPSDialogIcon.Error, Nothing, False, False,
                     "", "", "", "", "", "", "", "", "", "", Nothing)
        End Try
    End Sub

    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

    Private Sub MarkTexturesModified()
        ' Queues a Textures "Reload" entry with the "$META" argument for whatever processes
        ' SettingsQueue.
        SettingsQueue.Add("Textures", "Reload", True, "$META")
    End Sub

End Class
