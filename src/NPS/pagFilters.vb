' Shows every filter-type extension from the shared NPSExtensions list in a ListView and lets the
' user view its details, disable or re-enable it, or wipe its stored settings. The list is filled
' only when LoadSettings calls LoadFilters. Each row stores the extension's position in
' NPSExtensions, and the button handlers use it to find the extension again. UpdateButtonEnabled
' reads each row's status text to decide which buttons work. Enabling or disabling only writes a
' flag to the extensions config and sets NPSRequiresRestart, so the change takes effect after a
' restart.
Imports System.IO
Imports Zentavia.NPSShared

Public Class pagFilters
    Implements IConfigurationEditor

    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        Call LoadFilters()
        Call SetSkinnedButton(Me.cmdFilterAbout)
        Call SetSkinnedButton(Me.cmdFilterClearSettings)
        Call SetSkinnedButton(Me.cmdFilterDisable)
        Call SetSkinnedButton(Me.cmdFilterImport)
    End Sub

    ''' <summary>
    ''' Member positions match the sub-item columns built by LoadFilters: Status is 2, InternalName
    ''' is 4 and Index is 6, the same numbers the handlers use as literal sub-item indices.
    ''' </summary>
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
    ''' Rebuilds the list from scratch, so calling it again does not duplicate rows; extensions of
    ''' any other type are skipped.
    ''' </summary>
    Private Sub LoadFilters()
        Me.lvwFilters.Items.Clear()
        For i As Integer = 0 To NPSExtensions.Count - 1
            Dim extension As NPSExtension = NPSExtensions(i)
            If extension.Type = NPSExtensionType.Filter Then
                Dim menu As NPSExtensionMenu
                menu = New NPSExtensionMenu()
                menu.Group = "filter:filterlist"
                Dim status As String = "Installed"
                If extension.VersionIncompatible Then
                    status = "Unloaded - Incompatible"
                End If
                ' Checked after the compatibility test, so the disabled flag wins: an incompatible
                ' extension that is also flagged disabled shows "Disabled", which lets the user
                ' enable it again.
                If mdlSettings.NPSExtensionsConfig.GetBoolean("DisabledExtensions", extension.InternalName, False) Then
                    status = "Disabled"
                End If
                ' The model label depends only on IsDLL: DLL extensions show "Pyrite", all others
                ' show "Obsidian".
                Dim layermodel As String = "Obsidian"
                If extension.IsDLL Then
                    layermodel = "Pyrite"
                End If
                Dim lvwitem As ListViewItem = New ListViewItem
                lvwitem.Text = extension.Name
                lvwitem.SubItems.Add(New ListViewItem.ListViewSubItem(lvwitem, extension.FilterCategory))
                lvwitem.SubItems.Add(New ListViewItem.ListViewSubItem(lvwitem, status))
                lvwitem.SubItems.Add(New ListViewItem.ListViewSubItem(lvwitem, layermodel))
                lvwitem.SubItems.Add(New ListViewItem.ListViewSubItem(lvwitem, extension.InternalName))
                lvwitem.SubItems.Add(New ListViewItem.ListViewSubItem(lvwitem, extension.ExecutableName))
                ' This is the position in NPSExtensions, not the row number, because non-filter
                ' entries are skipped. For example, filters at positions 3 and 7 become rows 0 and
                ' 1 holding "3" and "7".
                lvwitem.SubItems.Add(New ListViewItem.ListViewSubItem(lvwitem, CStr(i)))
                Me.lvwFilters.Items.Add(lvwitem)
            End If
        Next i
    End Sub

    Private Sub pagFilters_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call UpdateButtonEnabled()
    End Sub

    Private Sub CmdFilterAbout_Click(sender As Object, e As EventArgs) Handles cmdFilterAbout.Click
        If (Me.lvwFilters.SelectedItems.Count > 0) Then
            ' Sub-item 6 is the stored NPSExtensions position, so the lookup still works after the
            ' list has been sorted or filtered.
            Dim index As Integer = CInt(Me.lvwFilters.SelectedItems(0).SubItems(6).Text)
            Dim extension As NPSExtension = NPSExtensions(index)
            Dim exename As String = extension.ExecutableName
            ' "$auto$" is a placeholder, and the real file name is worked out from the internal
            ' name and install path.
            If exename = "$auto$" Then
                exename = PyriteExtensionModel.ResolvePyriteExecutableName(extension.ExecutableName, extension.InternalName, extension.FullPath)
            End If
            Dim exepath As String = Path.Combine(extension.FullPath, exename)
            ' The suffix test ignores case, so ".EXE" and ".Dll" also match; any other suffix
            ' falls through to the plain message.
            If exepath.ToLower().EndsWith(".exe") Then
                Dim aboutprocess As Process = Process.Start(exepath, CStr(0) & "  /about")
                ' Waits for the external about window to close while pumping messages with
                ' DoEvents, so this page keeps repainting without a second thread.
                While aboutprocess.HasExited = False
                    Application.DoEvents()
                End While
                aboutprocess.Dispose()
            ElseIf exepath.ToLower().EndsWith(".dll") Then
                Dim copyright As String = ""
                Dim version As String = ""
                ' Any failure to read version info is ignored, which leaves version empty, so
                ' "%VERSION%" is replaced with nothing.
                Try
                    Dim fileinfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(exepath)
                    ' Mixes product major and minor with the file build part, e.g. product 2.1 and
                    ' file build 45 give "2.1.45".
                    version = CStr(fileinfo.ProductMajorPart) & "." & CStr(fileinfo.ProductMinorPart) & "." & CStr(fileinfo.FileBuildPart)
                    If fileinfo.LegalCopyright <> "" Then
                        copyright = fileinfo.LegalCopyright.Trim()
                    End If
                Catch ex As Exception
                End Try
                If extension.Copyright <> "" Then
                    copyright = extension.Copyright
                End If
                If copyright = "" AndAlso extension.Author <> "" Then
                    copyright = "Author: " & extension.Author
                End If
                If copyright = "" Then
                    copyright = "(No copyright or author provided)"
                End If
                Dim aboutform As frmExtensionAbout = New frmExtensionAbout()
                aboutform.Text = aboutform.Text.Replace("%NAME%", extension.Name)
                aboutform.lblExtensionName.Text = aboutform.lblExtensionName.Text.Replace("%NAME%", extension.Name)
                aboutform.lblExtensionVersion.Text = aboutform.lblExtensionVersion.Text.Replace("%VERSION%", version)
                aboutform.lblExtensionCopyright.Text = aboutform.lblExtensionCopyright.Text.Replace("%COPYRIGHT%", copyright)
                ' Without a description, the form keeps its designer default text.
                If extension.Description <> "" Then
                    aboutform.lblDescription.Text = extension.Description
                End If
                aboutform.ShowDialog(Me)
            Else
                Call MsgBoxEx("This extension does not provide any additional information", MsgBoxStyle.Information, "NPS Module Loader")
            End If
        End If
    End Sub

    Private Sub lvwFilters_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwFilters.SelectedIndexChanged
        Call UpdateButtonEnabled()
    End Sub

    Private Sub UpdateButtonEnabled()
        If (Me.lvwFilters.SelectedItems.Count > 0) Then
            Me.cmdFilterAbout.Enabled = True
            Me.cmdFilterDisable.Enabled = True
            ' Status text is compared in lower case. Any status other than disabled or installed,
            ' such as the incompatible one, leaves the toggle labelled Disable but unusable, while
            ' Clear Settings stays available.
            If (Me.lvwFilters.SelectedItems(0).SubItems(2).Text.ToLower = "disabled") Then
                Me.cmdFilterDisable.Text = "&Enable"
            ElseIf (Me.lvwFilters.SelectedItems(0).SubItems(2).Text.ToLower = "installed") Then
                Me.cmdFilterDisable.Text = "&Disable"
            Else
                Me.cmdFilterDisable.Text = "&Disable"
                Me.cmdFilterDisable.Enabled = False
            End If
            Me.cmdFilterClearSettings.Enabled = True
        Else
            Me.cmdFilterAbout.Enabled = False
            Me.cmdFilterDisable.Enabled = False
            Me.cmdFilterClearSettings.Enabled = False
        End If
    End Sub

    Private Sub cmdFilterDisable_Click(sender As Object, e As EventArgs) Handles cmdFilterDisable.Click
        If (Me.lvwFilters.SelectedItems.Count > 0) Then
            ' Enabling happens at once, but disabling asks first. The row's status is edited in
            ' place rather than reloaded, and the button refresh below reads that new text.
            If (Me.lvwFilters.SelectedItems(0).SubItems(2).Text.ToLower = "disabled") Then
                ' The config key is the internal name from sub-item 4, the same key LoadFilters
                ' reads.
                NPSExtensionsConfig.WriteBoolean("DisabledExtensions", Me.lvwFilters.SelectedItems(0).SubItems(4).Text, False)
                Me.lvwFilters.SelectedItems(0).SubItems(2).Text = "Installed"
                NPSRequiresRestart = True
            ElseIf (MsgBoxEx("Are you sure you want to disable " & Me.lvwFilters.SelectedItems(0).Text & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "Disable Extension") = DialogResult.Yes) Then
                NPSExtensionsConfig.WriteBoolean("DisabledExtensions", Me.lvwFilters.SelectedItems(0).SubItems(4).Text, True)
                Me.lvwFilters.SelectedItems(0).SubItems(2).Text = "Disabled"
                NPSRequiresRestart = True
            End If
            Call UpdateButtonEnabled()
        End If
    End Sub

    Private Sub CmdFilterClearSettings_Click(sender As Object, e As EventArgs) Handles cmdFilterClearSettings.Click
        If (Me.lvwFilters.SelectedItems.Count > 0) Then
            If (MsgBoxEx("", "Are you sure you want to reset configuration for " & Me.lvwFilters.SelectedItems(0).Text & "?", "This cannot be undone.", "Reset Configuration for Extension", Enums.NPSDialogButtonFlags.YesNo, Enums.NPSDialogButtonFlags.NA, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing) = DialogResult.Yes) Then
                ' Opens the extension settings INI file and removes every key under "Extension:"
                ' plus the internal name, then saves. Other extensions' sections are left
                ' untouched.
                Dim settingsfile As INIFile = New INIFile(NPSDir("extensionsettingsfile", True, False), True)
                Dim sectionname As String = "Extension:" & Me.lvwFilters.SelectedItems(0).SubItems(4).Text
                Dim section As Dictionary(Of String, String) = settingsfile.GetSection(sectionname)
                For Each key As String In section.Keys
                    settingsfile.DeleteValue(sectionname, key)
                Next
                settingsfile.Save(NPSConfigFileFormat.Default, 1)
                MsgBoxEx("", "Configuration reset successfully!", "", "Reset Configuration for Extension", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.NA, Enums.NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
            End If
        End If
    End Sub

End Class
