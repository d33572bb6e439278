''' <summary>
''' Shows every file in the Colors folder as a palette in a list view, labels each file's format by
''' reading its first lines, and draws a striped preview of the selected palette's colors. The Load
''' event calls LoadColorPalettes, which calls LoadPalette once per file. Each list item keeps the
''' file's full path in its third column, and selection, delete, export, copy and the advanced
''' editor all read that path. Delete, import and copy change the folder and then add a
''' "ColorPalettes" "Reload" entry to SettingsQueue, so SettingsQueue must be assigned before those
''' actions run.
''' </summary>
Public Class pagColorPalettes : Inherits DialogPage : Implements IConfigurationEditor

    Dim ColorPalettesLoading As Boolean = False
    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue
    ''' <summary>
    ''' Only applies button skinning to the five palette buttons; it reads no settings, and the list
    ''' is filled by the Load handler instead.
    ''' </summary>
    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        SetSkinnedButton(cmdPaletteAdvanced)
        SetSkinnedButton(cmdPaletteCopy)
        SetSkinnedButton(cmdPaletteDelete)
        SetSkinnedButton(cmdPaletteExport)
        SetSkinnedButton(cmdPaletteImport)
    End Sub

    ''' <summary>
    ''' Clears the list before rebuilding it so that a reload after the advanced editor does not
    ''' duplicate items. Every file in the folder gets an item, whatever its extension.
    ''' </summary>
    Private Sub LoadColorPalettes()
        Me.lvwPalettes.Items.Clear()
        Dim di As New IO.DirectoryInfo(NPSDir("Colors", False, False))
        For Each fi As IO.FileInfo In di.GetFiles()
            LoadPalette(fi.FullName)
        Next fi
    End Sub
    ''' <summary>
    ''' Reads lines only until the format is decided, then adds an item with the columns name,
    ''' format and full path. A numeric first token seen before the tag list gives "Legacy". "[NPS
    ''' Palette]" followed by "FileVersion=2.0" gives "Obsidian". Any other bracketed line, a
    ''' different version, or reaching the end first leaves the format as "Unknown".
    ''' </summary>
    Private Sub LoadPalette(ByVal FileName As String)
        Dim lvtmpItem = New System.Windows.Forms.ListViewItem
        lvtmpItem.Text = IO.Path.GetFileNameWithoutExtension(FileName)
        ' Check if palette is legacy
        Dim tmpStream As New IO.StreamReader(FileName)
        Dim strLine As String
        Dim IsLegacy As Boolean = False
        Dim IsNewFormat As Boolean = False
        Dim InTagList As Boolean = False
        While tmpStream.Peek <> -1
            strLine = tmpStream.ReadLine
            ' If there is no tag list, use old format guessing
            If InTagList = False Then
                If IsNumeric(Trim(UpUntil(strLine, " ", 0))) Then
                    IsLegacy = True
                    Exit While
                End If
            End If
            If Trim(strLine) <> "" Then
                ' Indexing the first character is possible only because blank lines were excluded
                ' just above. A header with leading spaces does not start with "[" and is not
                ' treated as a section.
                If strLine(0) = "[" Then
                    If strLine.ToLower.Trim = "[nps palette]" Then  ' Check for presence of tag list
                        InTagList = True
                    Else
                        ' Wrong format! We can stop reading here...
                        Exit While
                    End If
                End If
            End If
            ' If we see file version then we can be certain it is new format
            If InTagList = True Then
                ' Only the key before "=" is compared without regard to case. The value must be
                ' exactly "2.0" after trimming, so "2" or "2.00" ends the scan as Unknown.
                If UpUntil(strLine, "=", 0).ToLower.Trim = "fileversion" Then
                    If UpAfter(strLine, "=").Trim = "2.0" Then
                        IsNewFormat = True
                        Exit While
                    Else
                        ' Wrong version! We can stop reading here...
                        Exit While
                    End If
                End If
            End If
        End While
        tmpStream.Close()
        Dim strFmt = "Unknown"
        ' The two flags cannot both be set, because each assignment is followed by Exit While.
        If IsLegacy Then
            strFmt = "Legacy"
        End If
        If IsNewFormat Then
            strFmt = "Obsidian"
        End If
        ' The path must stay in SubItems(2); the preview, delete, export, copy and advanced
        ' handlers all read it from there.
        lvtmpItem.SubItems.Add(strFmt)
        lvtmpItem.SubItems.Add(FileName)
        Me.lvwPalettes.Items.Add(lvtmpItem)
    End Sub

    ''' <summary>
    ''' Buttons are enabled only while something is selected, and only the first selected item is
    ''' previewed. Clearing the selection keeps the last preview on screen.
    ''' </summary>
    Private Sub lvwPalettes_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvwPalettes.ItemSelectionChanged
        If lvwPalettes.SelectedItems.Count > 0 Then
            Me.cmdPaletteCopy.Enabled = True
            Me.cmdPaletteDelete.Enabled = True
            Me.cmdPaletteExport.Enabled = True
            Me.cmdPaletteAdvanced.Enabled = True
            PreviewPalette(lvwPalettes.SelectedItems(0).SubItems(2).Text)
        Else
            Me.cmdPaletteCopy.Enabled = False
            Me.cmdPaletteDelete.Enabled = False
            Me.cmdPaletteExport.Enabled = False
            Me.cmdPaletteAdvanced.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Gathers one color per entry line inside a colors section and ignores all other lines. Only
    ''' the name part N is passed to ResolveColor. "[colors]" must match after lowercasing but
    ''' without trimming, and any other bracketed line closes the section.
    ''' </summary>
    Private Sub PreviewPalette(ByVal strFileName As String)
        Dim colPalette As New List(Of Color)
        Dim strLine As String
        Dim r As Integer
        Dim N As String
        Dim V As String
        Dim InColorsSec As Boolean = False
        Dim LegacyMode As Boolean = False
        Dim tmpreader As New IO.StreamReader(strFileName)
        While tmpreader.Peek <> -1
            strLine = tmpreader.ReadLine
            ' Check if the colors section was opened
            If InColorsSec = False Then
                ' A numeric first token switches to legacy mode for the rest of the file, so every
                ' later entry is split at a space instead of at "=".
                If IsNumeric(Trim(UpUntil(strLine, " ", 0))) Then
                    InColorsSec = True
                    LegacyMode = True
                End If
            End If
            If Trim(strLine) <> "" Then
                If strLine.ToLower = "[colors]" Then
                    InColorsSec = True
                ElseIf strLine(0) = "[" Then
                    InColorsSec = False
                Else
                    If InColorsSec = True Then
                        If LegacyMode = True Then
                            N = Trim(UpUntil(strLine, " ", 0))
                            V = Trim(UpAfter(strLine, " "))
                        Else
                            N = Trim(UpUntil(strLine, "=", 0))
                            V = Trim(UpAfter(strLine, "="))
                        End If
                        ' Add the color!
                        Dim clrColor As Color = ResolveColor(N)
                        colPalette.Add(clrColor)
                    End If
                End If
            End If
        End While
        tmpreader.Close()
        'Now.....make picPalette
        Dim pic = New Bitmap(Me.picPalettePreview.ClientSize.Width, Me.picPalettePreview.ClientSize.Height)
        Dim g As Graphics = Graphics.FromImage(pic)
        g.Clear(Color.Transparent)
        If colPalette.Count > 0 Then
            ' Stripes share the width equally, using integer division. For example, 300 px and 16
            ' colors give 18 px stripes covering 288 px, leaving 12 px transparent. With 10 px and
            ' 40 colors the width is raised from 0 to 1, and stripes beyond 10 px fall outside the
            ' bitmap.
            Dim intWdth As Integer = pic.Width \ colPalette.Count
            If intWdth = 0 Then intWdth = 1
            For r = 0 To colPalette.Count - 1
                Dim clrS As Color = colPalette(r)
                Using brS As New SolidBrush(clrS)
                    g.FillRectangle(brS, New Rectangle(r * intWdth, 0, intWdth, pic.Height))
                End Using
            Next r
        End If
        g.Dispose()
        ' The old image is swapped out before it is disposed, so the picture box never holds a
        ' disposed bitmap.
        Dim oldPic As Image = picPalettePreview.Image
        picPalettePreview.Image = pic
        If oldPic IsNot Nothing Then oldPic.Dispose()
        Me.picPalettePreview.Refresh()
        ' Details
        lblPaletteDetails.Text = colPalette.Count & " colors in palette"
    End Sub

    Private Sub cmdPaletteDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPaletteDelete.Click
        If MsgBoxEx("", "Are you sure you want to delete the selected palette(s)?", "This operation cannot be undone.", "", Enums.NPSDialogButtonFlags.OK Or Enums.NPSDialogButtonFlags.Cancel, Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "Delete", "", "", "", "", Nothing) = DialogResult.OK Then
            ' Each pass takes SelectedItems(0) because removing that item shrinks the selection,
            ' so the loop ends once every selected palette is deleted. Each file is deleted before
            ' its item is removed from the list.
            While lvwPalettes.SelectedItems.Count > 0
                Dim lviTMp As ListViewItem = lvwPalettes.SelectedItems(0)
                My.Computer.FileSystem.DeleteFile(lviTMp.SubItems(2).Text)
                lvwPalettes.Items.Remove(lviTMp)
            End While
            SettingsQueue.Add("ColorPalettes", "Reload", True, "$META")
        End If
    End Sub

    ''' <summary>
    ''' Exports only the first selected palette and overwrites an existing target file.
    ''' </summary>
    Private Sub cmdPaletteExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPaletteExport.Click
        Dim dlgExportDialog As New SaveFileDialog()
        dlgExportDialog.Filter = "NPS Image Editor Palette (*.npl)|*.npl"
        dlgExportDialog.FileName = lvwPalettes.SelectedItems(0).Text & ".npl"
        If dlgExportDialog.ShowDialog = DialogResult.OK Then
            My.Computer.FileSystem.CopyFile(lvwPalettes.SelectedItems(0).SubItems(2).Text, dlgExportDialog.FileName, True)
        End If
    End Sub

    Private Sub cmdPaletteImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPaletteImport.Click
        Dim dlgImportDialog As New OpenFileDialog()
        dlgImportDialog.Filter = "NPS Image Editor Palette (*.npl)|*.npl"
        If dlgImportDialog.ShowDialog = DialogResult.OK Then
            ImportPalette(dlgImportDialog.FileName)
        End If
    End Sub

    Public Sub ImportPalette(ByVal FileName As String)
        Dim strNewFileName = NPSDir("Colors", False, False) & IO.Path.GetFileName(FileName)
        ' A file name that is already taken gets "1" appended before its extension until it is
        ' free, as a copied palette's name does.
        While My.Computer.FileSystem.FileExists(strNewFileName)
            ' ChangeExtension with Nothing strips the extension before "1" is added, and the
            ' source file's extension is then restored. For example, Warm.npl becomes Warm1.npl,
            ' then Warm11.npl.
            strNewFileName = IO.Path.ChangeExtension(strNewFileName, Nothing) & "1" & IO.Path.GetExtension(FileName)
        End While
        ' Copies without overwriting; the loop above leaves a name that was free when it was last
        ' checked.
        My.Computer.FileSystem.CopyFile(FileName, strNewFileName)
        LoadPalette(strNewFileName)
        SettingsQueue.Add("ColorPalettes", "Reload", True, "$META")
    End Sub

    Private Sub cmdPaletteCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPaletteCopy.Click
        ' The suggested name is the source name followed by "1". An empty answer stops the copy.
        Dim strNewName = InputBoxEx("Please enter a name for the new palette", Me.Text, lvwPalettes.SelectedItems(0).Text & "1", False, False, False, "", "", Nothing)
        If strNewName = "" Then Exit Sub
        ' A name that is already taken gets "1" appended until it is free.
        While My.Computer.FileSystem.FileExists(NPSDir("Colors", False, False) & strNewName & ".npl")
            strNewName &= "1"
        End While
        ' The copy always gets .npl, whatever the source file's extension was.
        strNewName &= ".npl"
        My.Computer.FileSystem.CopyFile(lvwPalettes.SelectedItems(0).SubItems(2).Text, NPSDir("Colors", False, False) & strNewName)
        LoadPalette(NPSDir("Colors", False, False) & strNewName)
        SettingsQueue.Add("ColorPalettes", "Reload", True, "$META")
    End Sub

    Private Sub cmdPaletteAdvanced_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPaletteAdvanced.Click
        If lvwPalettes.SelectedItems.Count > 0 Then
            Dim h = New frmPaletteAdvanced
            ' The editor gets the selected file's path and this page as its owner. On OK the whole
            ' list is rebuilt, which clears the selection.
            If h.ShowDialog(lvwPalettes.SelectedItems(0).SubItems(2).Text, Me) = DialogResult.OK Then
                LoadColorPalettes()
            End If
        End If
    End Sub

    Private Sub pagColorPalettes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadColorPalettes()
    End Sub

End Class
