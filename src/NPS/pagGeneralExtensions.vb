''' <summary>
''' Lists installed extensions on a settings page by scanning each subfolder of the extensions
''' directory for an extension.ini and reading its name, type and menu placement from it.
''' LoadSettings fills the list and skins the buttons, and each selection change then re-evaluates
''' which buttons are enabled. The reset button clears the selected extension's section in the
''' shared extension settings file, keyed by the internal name held in the second list column.
''' Values meant for the host are handed to SettingsQueue rather than written directly.
''' </summary>
Public Class pagGeneralExtensions
    Implements IConfigurationEditor
    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        LoadGeneralExtensions()

        SetSkinnedButton(cmdAbout)
        SetSkinnedButton(cmdClearSettings)
        SetSkinnedButton(cmdDisable)
        SetSkinnedButton(cmdImport)
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch on every call; if the extensions folder does not exist the
    ''' list is left empty.
    ''' </summary>
    Private Sub LoadGeneralExtensions()
        ' Populate category list with filters
        lvwFilters.Items.Clear()

        Dim extdir As New IO.DirectoryInfo(NPSDir("Extensions", False, False))

        If Not extdir.Exists Then
            Exit Sub
        End If

        ' A subfolder counts as an extension only when it holds an extension.ini, and its folder
        ' name becomes the internal name later used as the settings section key.
        For Each sdir In extdir.GetDirectories
            Dim epath = AddSeparator(sdir.FullName) & "extension.ini"

            If My.Computer.FileSystem.FileExists(epath) Then
                Dim einf As New INIFile(AddSeparator(sdir.FullName) & "extension.ini", True)
                DebMsg("Loading extension '" & sdir.Name & "'...", mdlDebug.NPSDebugMessageType.PlainText)

                Dim obs As New NPSExtension
                obs.InternalName = sdir.Name
                ' Defaults apply when a key is missing: executable "extension.exe", display name
                ' falls back to the folder name, type "General".
                obs.ExecutableName = einf.GetString("General", "ExecutableName", "extension.exe")
                obs.Name = einf.GetString("General", "Name", obs.InternalName)
                obs.Type = mdlObsidianExtensionModel.GetNPSExtensionTypeFromString(einf.GetString("General", "Type", "General"))

                ' Rows are added to the list only for GeneralAddin and Scriptable types; other
                ' types are read but not listed.
                Select Case obs.Type
                    Case NPSExtensionType.Filter
                        obs.Menu.Parent = einf.GetString("Filter", "Category", "Unknown")
                        obs.Menu.Location = einf.GetInteger("Menu", "Location", 0)
                        Dim m As New NPSExtensionMenu
                        m.Group = "filter:filterlist"

                    Case NPSExtensionType.GeneralAddin, NPSExtensionType.Scriptable
                        obs.Menu.Parent = einf.GetString("Menu", "Parent", "Add-Ins")
                        obs.Menu.Group = einf.GetString("Menu", "Group", "")
                        obs.Menu.Location = einf.GetInteger("Menu", "Location", 0)
                        ' BeginsGroup and EndsGroup are stored as text in the ini and converted
                        ' with StringToBool, defaulting to "False".
                        obs.Menu.BeginsGroup = StringToBool(einf.GetString("Menu", "BeginsGroup", "False"))
                        obs.Menu.EndsGroup = StringToBool(einf.GetString("Menu", "EndsGroup", "False"))

                        ' Row columns are display name, internal name (column 1, read by the reset
                        ' handler) and type name.
                        Dim listItem As New ListViewItem

                        listItem.Text = obs.Name
                        listItem.SubItems.Add(New ListViewItem.ListViewSubItem(listItem, obs.InternalName))
                        listItem.SubItems.Add(New ListViewItem.ListViewSubItem(listItem, obs.Type.ToString))
                        lvwFilters.Items.Add(listItem)
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads the text of the rightmost column of a row.
    ''' </summary>
    Private Function GetPathFromItem(it As ListViewItem) As String
        Return it.SubItems(it.SubItems.Count - 1).Text
    End Function

    ''' <summary>
    ''' Queues a Brushes Reload entry addressed to "$META" rather than to "NPS".
    ''' </summary>
    Private Sub MarkBrushesModified()
        SettingsQueue.Add("Brushes", "Reload", True, "$META")
    End Sub

    Private Sub pagGeneralExtensions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        UpdateButtonEnabled()
    End Sub

    Private Enum SubItemKeys
        Title
        Category
        Status
        Model
        InternalName
        ExecutableName
        Index
    End Enum

    ''' <summary>
    ''' Builds an executable path from two columns of the selected row under the user extensions
    ''' folder and runs it only if it ends in .exe; the argument is SubItemKeys.Title &amp; "
    ''' /about", and since Title is 0 that gives "0  /about".
    ''' </summary>
    Private Sub cmdAbout_Click(sender As Object, e As EventArgs) Handles cmdAbout.Click
        If lvwFilters.SelectedItems.Count > 0 Then
            Dim x As String = GetUserFilePath("Extensions", lvwFilters.SelectedItems(0).SubItems.Item(3).Text & "\" & lvwFilters.SelectedItems(0).SubItems.Item(4).Text, True, False, False)
            If x.ToLower.EndsWith(".exe") Then
                Dim realproc = Process.Start(x, SubItemKeys.Title & "  /about")
                ' Holds this handler until the launched process exits, while Application.DoEvents
                ' keeps the window painting; other UI events can run re-entrantly during the wait.
                Do While realproc.HasExited = False
                    Application.DoEvents()
                Loop
            Else
                MsgBox("Not an EXE", MsgBoxStyle.ApplicationModal)
            End If
        End If
    End Sub

    Private Sub LvwFilters_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwFilters.SelectedIndexChanged
        UpdateButtonEnabled()
    End Sub

    Private Sub UpdateButtonEnabled()
        ' With no selection all three buttons are disabled; with a selection only Clear Settings
        ' is enabled.
        If Not lvwFilters.SelectedItems.Count > 0 Then
            cmdAbout.Enabled = False
            cmdDisable.Enabled = False
            cmdClearSettings.Enabled = False
        Else
            cmdAbout.Enabled = False
            cmdDisable.Enabled = False
            cmdClearSettings.Enabled = True
        End If
    End Sub

    Private Sub cmdDisable_Click(sender As Object, e As EventArgs) Handles cmdDisable.Click
        If Not lvwFilters.SelectedItems.Count > 0 Then
            Exit Sub
        End If

        MsgBoxEx("Are you sure you want to delete " & lvwFilters.SelectedItems(0).Text, MsgBoxStyle.YesNo, "Delete Extension")
    End Sub

    Private Sub cmdClearSettings_Click(sender As Object, e As EventArgs) Handles cmdClearSettings.Click
        If Not lvwFilters.SelectedItems.Count > 0 Then
            Exit Sub
        End If

        If MsgBoxEx("", "Are you sure you want to reset configuration for " & lvwFilters.SelectedItems(0).Text & "?", "This cannot be undone.", "Reset Configuration for Extension", Enums.NPSDialogButtonFlags.Yes Or Enums.NPSDialogButtonFlags.No, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Exclamation, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing) = DialogResult.Yes Then
            ' Runs only when the user answers Yes, opening the shared extension settings file.
            Dim cfg As New INIFile(NPSDir("extensionsettingsfile", True, False), True)
            ' The section name is "Extension:" plus the internal name from column 1, so a folder
            ' named Blur gives "Extension:Blur".
            Dim sct = "Extension:" & lvwFilters.SelectedItems(0).SubItems(1).Text

            For Each k In cfg.GetSection(sct).Keys
                cfg.DeleteValue(sct, k)
            Next

            cfg.Save(NPSConfigFileFormat.Default, 1)

            MsgBoxEx("", "Configuration reset successfully!", "", "Reset Configuration for Extension", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
        End If
    End Sub
End Class
