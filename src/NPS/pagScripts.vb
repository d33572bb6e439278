' Lists the script files (.npss) found under the Scripts folder tree, shows a preview of the
' selected one, and lets the user create, edit, delete, import, export and move scripts between
' subfolders. LoadScripts walks the tree recursively and fills both the folder combo and the list.
' In each list row, the last subitem holds the path relative to Scripts. Every command reads that
' path back through GetPathFromItem and resolves it with GetUserFilePath. Edits, creations,
' deletions, imports and moves queue a Scripts reload on the shared settings queue through
' MarkScriptsModified.
Imports System.IO

Public Class pagScripts
    Inherits DialogPage
    Implements IConfigurationEditor
    ''' <summary>
    ''' Set while the selection handler writes cboScriptFolder.Text, which can raise
    ''' SelectedIndexChanged; the move handler checks it so that showing a selection is not taken as
    ''' a request to move the script.
    ''' </summary>
    Private ScriptLoading As Boolean = False

    Private _SettingsQueue As NPSSettingsQueue

    ''' <summary>
    ''' Must be assigned before any command that calls MarkScriptsModified, since that method uses
    ''' it without a null check.
    ''' </summary>
    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue
        Get
            Return _SettingsQueue
        End Get
        Set
            _SettingsQueue = Value
        End Set
    End Property

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        LoadScripts()

        SetSkinnedButton(cmdScriptDelete)
        SetSkinnedButton(cmdScriptEdit)
        SetSkinnedButton(cmdScriptExport)
        SetSkinnedButton(cmdScriptImport)
        SetSkinnedButton(cmdScriptNew)
        SetSkinnedButton(cmdScriptsNewFolder)
    End Sub
    ''' <summary>
    ''' Full rebuild of both controls; the empty combo entry added first stands for the Scripts root
    ''' folder itself.
    ''' </summary>
    Private Sub LoadScripts()
        lvwScripts.Items.Clear()

        cboScriptFolder.Items.Clear()
        cboScriptFolder.Items.Add("")

        LoadScripts("")
    End Sub
    ''' <summary>
    ''' Here subdir is "" at the root, or starts with a backslash, for example "\A\B". Subfolders
    ''' are added depth-first before this level's files, and their combo text drops the leading
    ''' backslash: subdir "\A" with child "B" becomes "\A\B" and appears as "A\B".
    ''' </summary>
    Private Sub LoadScripts(subdir As String)
        Dim dirs As List(Of DirectoryInfo) = GetSubdirs("Scripts" & subdir)
        Dim files As List(Of FileInfo) = GetFiles("Scripts" & subdir, False)
        For Each d As DirectoryInfo In dirs
            cboScriptFolder.Items.Add((subdir & "\" & d.Name).Substring(1))
            LoadScripts(subdir & "\" & d.Name)
        Next
        ' Each row gets the name without extension as its text, the relative folder as subitem 1
        ' (empty at the root), and the relative file path as subitem 2, for example "A\B\x.npss",
        ' or just "x.npss" at the root.
        For Each f As FileInfo In files
            Dim it As New ListViewItem
            it.Text = Path.GetFileNameWithoutExtension(f.Name)

            If subdir <> "" Then
                it.SubItems.Add(subdir.Substring(1))
            Else
                it.SubItems.Add("")
            End If
            it.SubItems.Add(it.SubItems(1).Text & (If(it.SubItems(1).Text <> "", "\", "")) & f.Name)

            lvwScripts.Items.Add(it)
        Next
    End Sub

    ''' <summary>
    ''' Relies on the row layout built by LoadScripts and updated by the move handler, where the
    ''' last subitem is the path relative to Scripts.
    ''' </summary>
    Private Function GetPathFromItem(it As ListViewItem) As String
        Return it.SubItems(it.SubItems.Count - 1).Text
    End Function

    Private Sub cmdScriptEdit_Click(sender As Object, e As EventArgs) Handles cmdScriptEdit.Click
        If lvwScripts.SelectedItems.Count = 0 Then Return

        Dim fullpath As String = GetPathFromItem(lvwScripts.SelectedItems(0))

        ' DuplicateUserFile runs on the script before its path is resolved and handed to Notepad.
        DuplicateUserFile(Path.Combine("Scripts", Path.GetDirectoryName(fullpath)), Path.GetFileName(fullpath))

        Dim filePath As String = GetUserFilePath(Path.Combine("Scripts", Path.GetDirectoryName(fullpath)), Path.GetFileName(fullpath), True, False, False)
        ' Process.Start returns without waiting for Notepad to close, so the reload is queued
        ' right away rather than after editing ends.
        Process.Start("notepad", filePath)

        MarkScriptsModified()
    End Sub

    Private Sub cmdScriptDelete_Click(sender As Object, e As EventArgs) Handles cmdScriptDelete.Click
        If lvwScripts.SelectedItems.Count = 0 Then Return

        If MsgBoxEx("", "Are you sure you want to delete the selected script?", "You cannot undo the deletion later unless this script came with " & GetAppTitle("", True, "") & ".", "Delete Script",
                    Enums.NPSDialogButtonFlags.OKCancel, Enums.NPSDialogButtonFlags.Cancel, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "&Delete", "", "", "", "", Nothing) <> DialogResult.OK Then Return

        Dim fullpath As String = GetPathFromItem(lvwScripts.SelectedItems(0))

        DeleteUserFile(Path.Combine("Scripts", Path.GetDirectoryName(fullpath)), Path.GetFileName(fullpath), True)
        MarkScriptsModified()

        ' The row is removed directly instead of rebuilding the whole list.
        lvwScripts.SelectedItems(0).Remove()

        MarkScriptsModified()
    End Sub

    Private Sub cmdScriptNew_Click(sender As Object, e As EventArgs) Handles cmdScriptNew.Click
        Dim ans As String = InputBoxEx("Please enter a name for the new script.", Me.Text, "Script01", False, False, False, "", "", Nothing)
        If ans = "" Then Return

        ' New scripts always go into "Scripts\My Scripts", whichever folder is selected; the
        ' folder is created first in case it does not exist yet.
        Dim filePath As String = GetUserFilePath("Scripts\My Scripts", ans & ".npss", False, False, False)
        Directory.CreateDirectory(Path.GetDirectoryName(filePath))
        Try
            ' CreateNew throws IOException when the file already exists; that error is reported
            ' and the method returns before anything is queued or reloaded.
            Using s As FileStream = New FileStream(filePath, FileMode.CreateNew, FileAccess.Write)
                Using sw As StreamWriter = New StreamWriter(s)
                    ' Writes a single line break, so a new script is not zero bytes long.
                    sw.WriteLine()
                End Using
            End Using
        Catch ex As IOException
            MsgBoxEx("", "Error creating script " & ans, ex.Message, Me.Text, Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
            Return
        End Try

        MarkScriptsModified()

        LoadScripts()
    End Sub

    Private Sub cmdScriptImport_Click(sender As Object, e As EventArgs) Handles cmdScriptImport.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "NPS Script (*.npss)|*.npss"
        If dlg.ShowDialog() = DialogResult.OK Then
            Dim dest As String = Path.GetFileNameWithoutExtension(dlg.FileName)
            Dim ext As String = Path.GetExtension(dlg.FileName)
            ' Only the Scripts root is checked for a name clash, because imports are always copied
            ' there.
            If My.Computer.FileSystem.FileExists(GetUserFilePath("Scripts", dest & ".npss", False, False, False)) Then
                Randomize()
                ' The suffix is a number from 0 to 99998. For example, "foo" with suffix "4217"
                ' becomes "foo4217.npss"; choosing Cancel returns before any copy is made.
                Dim suffix As String = (Int(Rnd() * 99999)).ToString()
                If MsgBoxEx("", "A script with an identical filename already exists.", "Do you want NPS to rename it for you? The new filename will be " & dest & suffix & ".npss", Me.Text,
                            Enums.NPSDialogButtonFlags.OKCancel, Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "Rename it for me", "", "", "", "", Nothing) <> DialogResult.OK Then Return
                dest = dest & suffix
            End If
            My.Computer.FileSystem.CopyFile(dlg.FileName, GetUserFilePath("Scripts", dest & ".npss", False, False, False))

            LoadScripts()
            MarkScriptsModified()
        End If

        MarkScriptsModified()
    End Sub

    Private Sub cmdScriptExport_Click(sender As Object, e As EventArgs) Handles cmdScriptExport.Click
        If lvwScripts.SelectedItems.Count = 0 Then Return

        Dim dlg As New SaveFileDialog
        dlg.Filter = "NPS Script (*.npss)|*.npss"

        Dim pathd As String = GetPathFromItem(lvwScripts.SelectedItems(0))
        ' The suggested name is the script's file name with its extension; the copy below
        ' overwrites an existing target.
        dlg.FileName = Path.GetFileName(pathd)
        If dlg.ShowDialog() <> DialogResult.OK Then Return

        My.Computer.FileSystem.CopyFile(GetUserFilePath(Path.Combine("Scripts", Path.GetDirectoryName(pathd)), Path.GetFileName(pathd), True, False, False), dlg.FileName, True)
    End Sub

    Private Sub lvwScripts_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvwScripts.ItemSelectionChanged
        ' The preview is cleared first, so a deselection leaves it empty; when the selection
        ' changes, the event also fires for the item being deselected.
        txtScriptPreview.Text = ""
        If Not e.IsSelected Then Return

        ScriptLoading = True
        Try
            Dim pathd As String = GetPathFromItem(lvwScripts.SelectedItems(0))
            Dim scriptPath As String = GetUserFilePath("Scripts\" & Path.GetDirectoryName(pathd), Path.GetFileName(pathd), True, False, False)
            cboScriptFolder.Text = lvwScripts.SelectedItems(0).SubItems(1).Text

            Using sr As StreamReader = New StreamReader(scriptPath)
                txtScriptPreview.Text = sr.ReadToEnd
            End Using
        Catch ex As Exception
            ' Any read or path error is reported in a message box, and the Finally block still
            ' clears ScriptLoading.
            MsgBox("error happen: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine & ex.ToString)
        Finally
            ScriptLoading = False
        End Try
    End Sub

    Private Sub cboScriptFolder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboScriptFolder.SelectedIndexChanged
        ' The handler does nothing while a selection is being shown or when no row is selected.
        If ScriptLoading Or lvwScripts.SelectedItems.Count = 0 Then Return

        Dim pathd As String = GetPathFromItem(lvwScripts.SelectedItems(0))
        Dim source As String = GetUserFilePath(Path.Combine("Scripts", Path.GetDirectoryName(pathd)), Path.GetFileName(pathd), True, False, False)
        Dim dest As String = GetUserFilePath(Path.Combine("Scripts", cboScriptFolder.Text), Path.GetFileName(pathd), False, False, False)

        ' A zero-byte file already at the destination is deleted without asking. A non-empty one
        ' is replaced only if the user answers Yes; otherwise both files stay where they are.
        If File.Exists(dest) Then
            If GetFileSize(dest) = 0 Then
                My.Computer.FileSystem.DeleteFile(dest)
            Else
                If MsgBoxEx("", "The destination folder already contains a script with the same name.", "Would you like to overwrite it?", "", Enums.NPSDialogButtonFlags.YesNo,
                            Enums.NPSDialogButtonFlags.No,
                            Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "Overwrite existing file", "Do&n't move", "", "", "", "", "", "", Nothing) <> DialogResult.Yes Then Return
                My.Computer.FileSystem.DeleteFile(dest)
            End If
        End If

        ' The move is a copy followed by deleting the source, so the source is removed only after
        ' the copy succeeds.
        My.Computer.FileSystem.CopyFile(source, dest)
        DeleteUserFile(Path.Combine("Scripts", Path.GetDirectoryName(pathd)), Path.GetFileName(pathd), True)

        MarkScriptsModified()
        ' Instead of a reload, the row is patched in place to match the LoadScripts layout. Moving
        ' root "x.npss" to "A" gives subitem 1 "A" and the path "A\x.npss".
        lvwScripts.SelectedItems(0).SubItems(1).Text = cboScriptFolder.Text
        lvwScripts.SelectedItems(0).SubItems(lvwScripts.SelectedItems(0).SubItems.Count - 1).Text = Path.Combine(cboScriptFolder.Text, Path.GetFileName(pathd))
    End Sub

    Private Sub cmdScriptsNewFolder_Click(sender As Object, e As EventArgs) Handles cmdScriptsNewFolder.Click
        Dim ans As String = InputBoxEx("Please enter a new folder name.", Me.Text, "My Scripts 2", False, False, False, "", "", Nothing)
        If ans = "" Then Return

        Try
            ' The folder is created under Scripts and added to the combo without a list reload. An
            ' empty name cancels, and any failure is reported instead of being added.
            My.Computer.FileSystem.CreateDirectory(GetUserFilePath("Scripts\" & ans, "", False, False, False))
            cboScriptFolder.Items.Add(ans)
        Catch ex As Exception
            MsgBoxEx("", "Error creating directory " & ans, ex.Message, Me.Text, Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
        End Try
    End Sub

    Private Sub MarkScriptsModified()
        ' Queues a "Reload" entry for "Scripts" marked "$META", which the settings queue handles
        ' when it is processed.
        SettingsQueue.Add("Scripts", "Reload", True, "$META")
    End Sub
End Class
