' Shows the document templates offered by the paint form's template menus, and lets the user
' create, edit, delete or restore, import, export and move template files between folders.
' LoadTemplates rebuilds the list from those menus. Each row stores the template's relative path
' in its last column, and every button handler reads that path through GetPathFromItem. After a
' handler changes template files, it reloads the list and calls MarkTemplatesModified, which
' writes to the SettingsQueue the host assigns. The selection handler enables the buttons and
' switches the Delete caption, which the Delete handler then checks.
Imports System.IO

Public Class pagTemplates
    Implements IConfigurationEditor

    ''' <summary>
    ''' Gives the column order of a row as AddTemplate fills it: text, then folder, type, status and
    ''' path subitems.
    ''' </summary>
    Private Enum SubItemIndex

        ' Relative to item positions
        Name
        Folder
        Type
        Status
        Path
    End Enum

    ''' <summary>
    ''' True while the selection handler runs; cboTemplateFolder_SelectedIndexChanged returns at
    ''' once while it is set instead of moving a file.
    ''' </summary>
    Private TemplateLoading As Boolean = False

    ''' <summary>
    ''' Called by the host through IConfigurationEditor; it fills the list first, then applies the
    ''' skin to the six buttons.
    ''' </summary>
    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings

        LoadTemplates()
        mdlUI.SetSkinnedButton(cmdTemplateDelete)
        mdlUI.SetSkinnedButton(cmdTemplateEdit)
        mdlUI.SetSkinnedButton(cmdTemplateExport)
        mdlUI.SetSkinnedButton(cmdTemplateImport)
        mdlUI.SetSkinnedButton(cmdTemplateNew)
        mdlUI.SetSkinnedButton(cmdTemplatesNewFolder)
    End Sub

    ''' <summary>
    ''' Reloads Templates
    ''' </summary>
    Private Sub LoadTemplates()

        Dim fm As frmPaint
        Dim mnus As List(Of ToolStripItem)

        ' The folder combo is reset to a single empty entry; Path.Combine("Templates", "") yields
        ' "Templates", so that entry targets the root template folder.
        lvwTemplates.Items.Clear()
        cboTemplateFolder.Items.Clear()
        cboTemplateFolder.Items.Add("")
        ' A temporary paint form is created only to ask it for its template menus and is disposed
        ' right away; the returned item list is kept.
        fm = New frmPaint
        mnus = fm.GetDocumentTemplateMenus(True)
        fm.Dispose()
        For Each j As ToolStripItem In mnus

            ' Separators and other non-menu items carry no template and are skipped.
            If TypeOf (j) Is ToolStripMenuItem Then

                AddTemplate(j)

            End If

        Next

        ' Synthetic "not selected" arguments disable Edit, Delete and Export, because the list was
        ' just cleared and nothing is selected.
        lvwTemplates_ItemSelectionChanged(lvwTemplates, New System.Windows.Forms.ListViewItemSelectionChangedEventArgs(Nothing, 0, False))
    End Sub

    ''' <summary>
    ''' Adds a menu as a template
    ''' </summary>
    ''' <param name="mnu">Menu item</param>
    Private Sub AddTemplate(ByVal mnu As ToolStripMenuItem)

        Dim tp As DocumentTemplate
        Dim templateType As String = ""
        Dim templatePath As String = ""

        tp = DirectCast(mnu.Tag, DocumentTemplate)

        ' Items without a DocumentTemplate tag, the "Default Size" entry and templates whose
        ' Source is "prompt" get no row.
        If tp Is Nothing Then Exit Sub
        If tp.Name = "Default Size" Or tp.Source = "prompt" Then Exit Sub

        ' Type comes from Source: empty means Internal, an ".ini" ending in any letter case means
        ' Basic, and anything else means Full; for example "Posters\big.NPST" is Full.
        If tp.Source = "" Then
            templateType = "Internal"
        ElseIf tp.Source.ToLower.EndsWith(".ini") Then
            templateType = "Basic"
        Else
            templateType = "Full"
        End If

        Dim templateStatus As String = "Installed"

        ' Attempt to determine if this is a new or updated template
        If Not mnu.Tag Is Nothing Then
            ' For an internal template, Source is empty, so the path becomes the name passed
            ' through CreateValidFilename with '_' plus ".ini". The path column is therefore never
            ' empty here.
            templatePath = DirectCast(mnu.Tag, DocumentTemplate).Source
            If templatePath = "" Then
                templatePath = mdlFilesystem.CreateValidFilename(tp.Name, "_"c) & ".ini"
            End If

            ' A file that UserFileDeleted reports under "Templates" is marked Deleted, and its row
            ' is drawn gray.
            If mdlAppCore.UserFileDeleted("Templates", templatePath) Then templateStatus = "Deleted"
        End If

        Dim itx As ListViewItem = New ListViewItem

        itx.Text = mnu.Text
        ' The folder column starts blank and is filled only after a move in
        ' cboTemplateFolder_SelectedIndexChanged.
        itx.SubItems.Add("")
        itx.SubItems.Add(templateType)
        itx.SubItems.Add(templateStatus)
        itx.SubItems.Add(templatePath)
        If templateStatus = "Deleted" Then itx.ForeColor = Color.Gray
        lvwTemplates.Items.Add(itx)
    End Sub

    ''' <summary>
    ''' Returns the path of the file that the listview item is referring to
    ''' </summary>
    ''' <param name="it">listview item</param>
    Private Function GetPathFromItem(ByVal it As ListViewItem) As String
        ' Relies on the path being the last subitem added, as AddTemplate does.
        Return it.SubItems(it.SubItems.Count - 1).Text
    End Function

    Private Sub cmdTemplateEdit_Click(sender As Object, e As EventArgs) Handles cmdTemplateEdit.Click
        Dim s As String
        Dim templatePath As String

        ' With no selection, the click does nothing.
        If lvwTemplates.SelectedItems.Count = 0 Then Exit Sub

        s = GetPathFromItem(lvwTemplates.SelectedItems(0))

        ' If the template is from an internal source (meaning it has no file associated with it) it cannot be edited
        If s = "" OrElse lvwTemplates.SelectedItems(0).SubItems(2).Text = "Internal" Then
            mdlMessageBox.MsgBoxEx("", "This template type cannot be edited", "Please choose a different template and try again", "Templates", _
                Enums.NPSDialogButtonFlags.NPSDialogButton1, Enums.NPSDialogButtonFlags.NPSDialogNoButtons, Enums.NPSDialogIcon.NPSDialogInformationIcon, Nothing, False, False, _
                "", "", "", "", "", "", "", "", "", "", Nothing)
            Exit Sub
        End If

        ' The path splits into a folder and a file name: "Posters\big.npst" gives
        ' "Templates\Posters" and "big.npst", while a bare "big.npst" gives "Templates".
        ' DuplicateUserFile runs on these before GetUserFilePath resolves the path that is edited.
        mdlAppCore.DuplicateUserFile(System.IO.Path.Combine("Templates", System.IO.Path.GetDirectoryName(s)), System.IO.Path.GetFileName(s))

        templatePath = mdlAppCore.GetUserFilePath(System.IO.Path.Combine("Templates", System.IO.Path.GetDirectoryName(s)), System.IO.Path.GetFileName(s), True, False, False)

        ' The extension picks the editor: ".ini" opens the basic form and saves only on OK, while
        ' ".npst" starts another instance with /edittemplate.
        If templatePath.ToLower.EndsWith(".ini") Then

            Dim f As New frmBasicTemplate
            Dim t As DocumentTemplate = mdlTemplates.LoadBasicTemplateFromFile(templatePath)
            f.Template = t
            f.ShowName = True
            If f.ShowDialog(Me) = DialogResult.OK Then
                mdlTemplates.SaveBasicTemplateToFile(t, templatePath)
                LoadTemplates()
                MarkTemplatesModified()
            End If
        ElseIf templatePath.ToLower.EndsWith(".npst") Then
            ' Reload and queueing follow as soon as RunNewNPSInstance returns.
            mdlStartup.RunNewNPSInstance("""" & templatePath & """ /edittemplate")
            LoadTemplates()
            MarkTemplatesModified()
        Else
            MsgBox("Invalid format for template")
        End If

    End Sub

    Private Sub cmdTemplateDelete_Click(sender As Object, e As EventArgs) Handles cmdTemplateDelete.Click

        Dim s As String

        If lvwTemplates.SelectedItems.Count = 0 Then Exit Sub

        s = GetPathFromItem(lvwTemplates.SelectedItems(0))

        ' If the template is from an internal source (meaning it has no file associated with it)
        If s = "" Then
            mdlMessageBox.MsgBoxEx("", "This template type cannot be deleted", "Please choose a different template and try again", "Templates", _
                Enums.NPSDialogButtonFlags.NPSDialogButton1, Enums.NPSDialogButtonFlags.NPSDialogNoButtons, Enums.NPSDialogIcon.NPSDialogInformationIcon, Nothing, False, False, _
                "", "", "", "", "", "", "", "", "", "", Nothing)
            Exit Sub
        End If

        ' Restore file
        If cmdTemplateDelete.Text = "&Restore" Then
            ' In Restore mode the file at the user path for this name is removed. The method
            ' returns without asking for confirmation.
            Dim f1 As String = GetUserFilePath(Path.Combine("Templates", Path.GetDirectoryName(s)), CreateValidFilename(System.IO.Path.GetFileName(s), "_"c), False, False, False)

            ' If no file exists at that path, nothing is reloaded or queued.
            If File.Exists(f1) Then
                File.Delete(f1)
                LoadTemplates()
                MarkTemplatesModified()
            End If
            Exit Sub
        Else
            ' Any answer other than OK cancels the deletion.
            If MsgBoxEx("", "Are you sure you want to delete the selected template?", "You cannot undo the deletion later unless this template came with " + GetAppTitle("", True, "") & ".", "Delete Template", _
                Enums.NPSDialogButtonFlags.NPSDialogYesNo, Enums.NPSDialogButtonFlags.NPSDialogButton2, Enums.NPSDialogIcon.NPSDialogQuestionIcon, Nothing, False, False, _
                "", "", "", "", "", "&Delete", "", "", "", "", Nothing) <> DialogResult.OK Then Exit Sub
        End If
        ' The file name goes through CreateValidFilename, as in Restore mode, before
        ' DeleteUserFile is called.
        mdlAppCore.DeleteUserFile(System.IO.Path.Combine("Templates", System.IO.Path.GetDirectoryName(s)), CreateValidFilename(System.IO.Path.GetFileName(s), "_"c), False)
        LoadTemplates()
        MarkTemplatesModified()

    End Sub

    Private Sub cmdTemplateNew_Click(sender As Object, e As EventArgs) Handles cmdTemplateNew.Click

        Dim f As New frmBasicTemplate
        ' A new template starts as 640x480 with "White", and the dialog requires a name.
        Dim t As New DocumentTemplate("New Template", New Size(640, 480), "White", True)
        Dim filepath As String

        f.Template = t
        f.ShowName = True
        f.RequireName = True
        ' The dialog is shown again after each name clash, keeping the user's edits in t. The loop
        ' ends only on a successful save or a cancel.
        Do
            If f.ShowDialog(Me) = DialogResult.OK Then

                ' The file goes to the Templates root as the cleaned name plus ".ini"; for
                ' example, the name "Poster" gives "Poster.ini".
                filepath = GetUserFilePath("Templates", mdlFilesystem.CreateValidFilename(f.Template.Name, "_"c) & ".ini", False, False, True)

                ' Check if file already exists
                If File.Exists(filepath) Then
                    MsgBoxEx("", "A template with the specified filename already exists", "Please choose a new name and try again", "", _
                        Enums.NPSDialogButtonFlags.NPSDialogButton1, Enums.NPSDialogButtonFlags.NPSDialogNoButtons, Enums.NPSDialogIcon.NPSDialogWarningIcon, Nothing, False, False, _
                        "", "", "", "", "", "", "", "", "", "", Nothing)
                Else
                    ' t is the same object handed to the dialog as f.Template, so the edited
                    ' values are what gets saved.
                    mdlTemplates.SaveBasicTemplateToFile(t, filepath)
                    MarkTemplatesModified()
                    LoadTemplates()
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop
    End Sub

    Private Sub cmdTemplateImport_Click(sender As Object, e As EventArgs) Handles cmdTemplateImport.Click
        Dim f As New OpenFileDialog
        Dim fname As String
        Dim extension As String

        f.Filter = "NPS Template (*.npsd,*.npst)|*.npsd;*.npst"
        If f.ShowDialog = DialogResult.OK Then
            ' The copy is always stored with an ".npst" ending, whatever the picked extension; for
            ' example, "plan.npsd" is stored as "plan.npst".
            fname = IO.Path.GetFileNameWithoutExtension(f.FileName)
            extension = IO.Path.GetExtension(f.FileName)

            If My.Computer.FileSystem.FileExists(GetUserFilePath("Templates", fname & ".npst", False, False, True)) Then
                Randomize()
                ' Rnd returns a value from 0 up to but below 1, so the suffix ranges from 0 to
                ' 99998; Rnd 0.5 gives "plan49999.npst".
                Dim rn As String = Int(Rnd() * 99999).ToString()
                ' Any answer other than OK cancels the import.
                If MsgBoxEx("", "A template with an identical filename already exists.", "Do you want NPS to rename it for you? The new filename will be " + fname + rn + ".npst", Text, _
                    Enums.NPSDialogButtonFlags.NPSDialogYesNo, Enums.NPSDialogButtonFlags.NPSDialogButton1, Enums.NPSDialogIcon.NPSDialogQuestionIcon, Nothing, False, False, _
                    "", "", "", "", "", "Rename it for me", "", "", "", "", Nothing) <> DialogResult.OK Then
                    Exit Sub
                End If
                fname = fname & rn
            End If

            ' The picked file is copied into the user Templates folder.
            My.Computer.FileSystem.CopyFile(f.FileName, GetUserFilePath("Templates", fname & ".npst", False, False, False))
            LoadTemplates()
            MarkTemplatesModified()
        End If
        MarkTemplatesModified()
    End Sub

    Private Sub cmdTemplateExport_Click(sender As Object, e As EventArgs) Handles cmdTemplateExport.Click

        Dim f As SaveFileDialog
        Dim s As String

        If lvwTemplates.SelectedItems.Count = 0 Then Exit Sub

        s = GetPathFromItem(lvwTemplates.SelectedItems(0))

        ' If the template is from an internal source (meaning it has no file associated with it) it cannot be exported
        If s = "" OrElse lvwTemplates.SelectedItems(0).SubItems(2).Text = "Internal" Then
            MsgBoxEx("", "This template type cannot be exported", "Please choose a different template and try again", "Templates", _
                Enums.NPSDialogButtonFlags.NPSDialogButton1, Enums.NPSDialogButtonFlags.NPSDialogNoButtons, Enums.NPSDialogIcon.NPSDialogInformationIcon, Nothing, False, False, _
                "", "", "", "", "", "", "", "", "", "", Nothing)
            Exit Sub
        End If
        f = New SaveFileDialog
        f.Filter = "NPS Template (*.npst)|*.npst"
        ' The suggested name is the base name plus ".npst"; for example, "Posters\big.ini"
        ' suggests "big.npst".
        f.FileName = Path.GetFileNameWithoutExtension(s) & ".npst"
        If f.ShowDialog = DialogResult.OK Then
            ' The resolved template file is copied to the chosen location, and an existing file
            ' there is overwritten.
            My.Computer.FileSystem.CopyFile(GetUserFilePath(Path.Combine("Templates", Path.GetDirectoryName(s)), Path.GetFileName(s), True, False, False), f.FileName, True)
        End If

    End Sub

    Private Sub lvwTemplates_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvwTemplates.ItemSelectionChanged
        ' This branch also runs for the row that loses selection when the selection moves, so the
        ' buttons are disabled before the new row is evaluated.
        If Not e.IsSelected Then
            cmdTemplateEdit.Enabled = False
            cmdTemplateDelete.Enabled = False
            cmdTemplateExport.Enabled = False
        Else
            Dim s As String

            TemplateLoading = True
            Try
                s = GetPathFromItem(lvwTemplates.SelectedItems(0))

                GetUserFilePath("Templates\" & System.IO.Path.GetDirectoryName(s), System.IO.Path.GetFileName(s), True, False, False)

                ' An empty path disables all three actions.
                If s = "" Then
                    cmdTemplateEdit.Enabled = False
                    cmdTemplateDelete.Enabled = False
                    cmdTemplateExport.Enabled = False
                Else
                    cmdTemplateEdit.Enabled = True
                    cmdTemplateDelete.Enabled = True
                    cmdTemplateExport.Enabled = True
                End If

                ' For a Deleted row, the Delete button becomes Restore, and Edit is disabled.
                If lvwTemplates.SelectedItems(0).SubItems(3).Text = "Deleted" Then
                    cmdTemplateDelete.Text = "&Restore"
                    cmdTemplateEdit.Enabled = False
                Else
                    cmdTemplateDelete.Text = "&Delete"
                End If

            Catch ex As Exception
                MsgBox("Error happen " & ex.Message & vbCrLf + vbCrLf + ex.ToString)
            Finally
                TemplateLoading = False
            End Try
        End If
    End Sub

    Private Sub cboTemplateFolder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTemplateFolder.SelectedIndexChanged
        ' Loading folder
        If TemplateLoading Then Exit Sub
        Dim s As String
        Dim tgt As String
        Dim src As String
        ' Without a selected row, there is nothing to move.
        If Not lvwTemplates.SelectedItems.Count > 0 Then Exit Sub
        s = GetPathFromItem(lvwTemplates.SelectedItems(0))
        ' The source is resolved with the same flags that Edit and Export use; the target, in the
        ' chosen folder, is resolved with the first flag False.
        src = GetUserFilePath(Path.Combine("Templates", Path.GetDirectoryName(s)), Path.GetFileName(s), True, False, False)

        tgt = GetUserFilePath(Path.Combine("Templates", cboTemplateFolder.Text), Path.GetFileName(s), False, False, False)

        ' A target file that already exists is removed first. A zero-byte file goes without
        ' asking, while any other file needs a Yes to the overwrite prompt.
        If File.Exists(tgt) Then
            If mdlFilesystem.GetFileSize(tgt) = 0 Then
                ' File is 0-bytes, delete
                My.Computer.FileSystem.DeleteFile(tgt)
            Else
                If MsgBoxEx("", "The destination folder already contains a template with the same name.", "Would you like to overwrite it?", "", _
                    Enums.NPSDialogButtonFlags.NPSDialogOverwriteNoButtons, Enums.NPSDialogButtonFlags.NPSDialogButton4, Enums.NPSDialogIcon.NPSDialogWarningIcon, Nothing, False, False, _
                    "", "", "Overwrite existing file", "Do&n't move", "", "", "", "", "", "", Nothing) <> DialogResult.Yes Then
                    Exit Sub
                End If
                My.Computer.FileSystem.DeleteFile(tgt)
            End If
        End If

        ' Copying and then deleting the source through DeleteUserFile makes this a move.
        My.Computer.FileSystem.CopyFile(src, tgt)

        DeleteUserFile(Path.Combine("Templates", Path.GetDirectoryName(s)), Path.GetFileName(s), True)

        MarkTemplatesModified()

        ' The row is updated in place rather than by LoadTemplates. Its path column now holds the
        ' full target path that GetUserFilePath returned.
        lvwTemplates.SelectedItems(0).SubItems(1).Text = cboTemplateFolder.Text
        lvwTemplates.SelectedItems(0).SubItems(lvwTemplates.SelectedItems(0).SubItems.Count - 1).Text = tgt

    End Sub


    Private Sub cmdTemplatesNewFolder_Click(sender As Object, e As EventArgs) Handles cmdTemplatesNewFolder.Click
        Dim s As String

        ' "My Templates 2" is offered as default text, and an empty answer cancels.
        s = InputBoxEx("Please enter a new folder name.", Text, "My Templates 2", False, False, False, "", "", Nothing)

        If s = "" Then Exit Sub

        Try
            ' The folder is created under the user Templates path. Its name stays in the combo as
            ' a move target until LoadTemplates next clears the combo.
            My.Computer.FileSystem.CreateDirectory(GetUserFilePath("Templates\" & s, "", False, False, False))
            cboTemplateFolder.Items.Add(s)
        Catch ex As Exception
            ' A failed CreateDirectory shows its message, and the name is not added to the combo.
            MsgBoxEx("", "Error creating directory " & s, ex.Message, Text, _
                Enums.NPSDialogButtonFlags.NPSDialogButton1, Enums.NPSDialogButtonFlags.NPSDialogNoButtons, Enums.NPSDialogIcon.NPSDialogWarningIcon, Nothing, False, False, _
                "", "", "", "", "", "", "", "", "", "", Nothing)
        End Try

    End Sub

    Private Sub MarkTemplatesModified()
        ' Queues a "Reload" entry under "Templates" with "$META". SettingsQueue must be assigned
        ' before any handler that changes files runs.
        SettingsQueue.Add("Templates", "Reload", True, "$META")
    End Sub

    ''' <summary>
    ''' Assigned by the host through IConfigurationEditor, and used only by MarkTemplatesModified.
    ''' </summary>
    Public Property SettingsQueue() As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue
        Get
            Return _SettingsQueue
        End Get
        Set(value As NPSSettingsQueue)
            _SettingsQueue = value
        End Set
    End Property

    Private _SettingsQueue As NPSSettingsQueue

    Private Sub pagTemplates_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
