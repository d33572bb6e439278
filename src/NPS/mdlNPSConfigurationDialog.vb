Imports System.IO

Module mdlNPSConfigurationDialog
    ''' <summary>
    ''' Menu entries, one for each dialog file with a non-empty menu title. Set to Nothing if
    ''' loading fails partway through.
    ''' </summary>
    Public ConfigurationDialogs As List(Of NPSConfigurationDialogData)
    ''' <summary>
    ''' Maps a page name to "file!target". For example, key PageA with value %src%#a in the
    ''' SinglePageMap section of Main.ini becomes "Main!%src%#a".
    ''' </summary>
    Dim ConfigurationDialogMapping As Dictionary(Of String, String) = New Dictionary(Of String, String)
    ''' <summary>
    ''' Rebuilds both collections from the *.ini files in the dialogs folder. A file without a
    ''' MenuTitle adds neither a menu entry nor page mappings. For a page named in several files,
    ''' the file read first wins.
    ''' </summary>
    Public Sub LoadConfigurationDialogs()
        ConfigurationDialogs = New List(Of NPSConfigurationDialogData)
        ConfigurationDialogMapping = New Dictionary(Of String, String)
        Try
            Dim di As New IO.DirectoryInfo(NPSDir("ConfigurationDialogs", False, False))
            Dim files As IO.FileInfo() = di.GetFiles("*.ini")
            For Each f In files
                Dim data As NPSConfigurationDialogData = New NPSConfigurationDialogData()
                Dim ini = New INIFile(f.FullName, True)
                Dim DialogName = Left(f.Name, Len(f.Name) - Len(f.Extension))
                Dim DialogTitle As String = ini.GetString("ConfigurationDialog.MenuTitle", "")
                If Not DialogTitle = "" Then
                    data.InternalName = DialogName
                    data.Title = DialogTitle
                    ConfigurationDialogs.Add(data)
                    For Each Mapping As KeyValuePair(Of String, String) In ini.GetSection("SinglePageMap")
                        If Not ConfigurationDialogMapping.ContainsKey(Mapping.Key) Then ConfigurationDialogMapping.Add(Mapping.Key, DialogName & "!" & Mapping.Value)
                    Next
                End If
                ini = Nothing
            Next
        Catch ex As Exception
            ' The mapping keeps whatever entries were added before the failure.
            ConfigurationDialogs = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Returns the web dialog a page is mapped to, with its Src rebuilt from the mapped target,
    ''' where "%src%" stands for the file's own Src. For example, Src "index.html" and target
    ''' "%src%#a" give "index.html#a". ForceLegacy, an unmapped page, a non-web dialog or any error
    ''' gives an NPSSimpleConfigurationDialog instead.
    ''' </summary>
    Public Function GetSimpleConfigurationDialog(PageName As String, Optional DialogTitle As String = "Settings", Optional ForceLegacy As Boolean = False) As NPSConfigurationDialog
        Try
            If Not ForceLegacy AndAlso ConfigurationDialogMapping.ContainsKey(PageName) Then
                Dim Refs = ConfigurationDialogMapping(PageName).Split("!"c)
                Dim DlgFile = Refs(0)
                Dim DlgTarget = Refs(1)
                If Not DlgFile = "" Then
                    Dim dlg = CreateConfigurationDialogFromFile(NPSDir("ConfigurationDialogs", False, False) & DlgFile & ".ini")
                    If dlg IsNot Nothing AndAlso TypeOf (dlg) Is NPSWebConfigurationDialog Then
                        Dim WebDlg As NPSWebConfigurationDialog = dlg
                        WebDlg.Src = DlgTarget.Replace("%src%", WebDlg.Src)
                        Return dlg
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return New NPSSimpleConfigurationDialog(PageName, DialogTitle)
    End Function
    Public Function GetConfigurationDialog(Name As String) As NPSConfigurationDialog
        ' The static cache lasts for the whole process and is keyed by dialog name.
        Static ConfigDialogs As Dictionary(Of String, NPSConfigurationDialog) = New Dictionary(Of String, NPSConfigurationDialog)
        ' A cached dialog is reused only while it is undisposed and visible. A closed or hidden
        ' one is replaced by a fresh instance that takes over its cache entry.
        If ConfigDialogs.ContainsKey(Name) AndAlso Not ConfigDialogs(Name).IsDisposed AndAlso ConfigDialogs(Name) IsNot Nothing AndAlso ConfigDialogs(Name).Visible Then
            Return ConfigDialogs(Name)
        Else
            ' Unlike GetSimpleConfigurationDialog, errors from reading or parsing the file are not
            ' caught here.
            Dim dlg As NPSConfigurationDialog = CreateConfigurationDialogFromFile(NPSDir("ConfigurationDialogs", False, False) & Name & ".ini")
            dlg.Name = Name
            ' Opens on the page stored under the setting "<Name>.LastPage", or an empty default.
            dlg.DefaultPage = NPSSettings.ReadSetting(Name & ".LastPage", "")

            If ConfigDialogs.ContainsKey(Name) Then ConfigDialogs.Remove(Name)
            ConfigDialogs.Add(Name, dlg)

            Return dlg
        End If
    End Function

    ''' <summary>
    ''' Builds a dialog whose kind comes from the DialogType key, compared case-insensitively.
    ''' Unknown or missing types throw.
    ''' </summary>
    Public Function CreateConfigurationDialogFromFile(FileName As String) As NPSConfigurationDialog
        Dim inid As New INIFile(FileName, True)
        Dim dialogType As String = inid.GetString("ConfigurationDialog", "DialogType", "").ToLower()
        Select Case dialogType
            Case "navigator"
                Dim nav As New NPSNavigatorConfigurationDialog
                nav.Text = inid.GetString("ConfigurationDialog", "DialogTitle", "NPSConfigurationDialog")
                nav.WelcomeDescription = inid.GetString("ConfigurationDialog", "WelcomeDescription", "")
                If inid.GetBoolean("ConfigurationDialog", "ShowWelcomePage", False) Then
                    nav.AddControlPage(inid.GetString("ConfigurationDialog", "WelcomeTitle", "Welcome"), "pagWelcome", "")
                End If
                ' A NavigatorRoot key starting with "section." adds a title page; any other key
                ' adds a control page named by that key. The section with the same name as the key
                ' then lists child pages, each added with the root item's value as third argument.
                Dim rootNav = inid.GetSection("NavigatorRoot")
                For Each RootItem In rootNav
                    If RootItem.Key.ToLower.StartsWith("section.") Then
                        nav.AddTitlePage(RootItem.Value, "")
                    Else
                        nav.AddControlPage(RootItem.Value, RootItem.Key, "")
                    End If
                    Dim MapItem = inid.GetSection(RootItem.Key)
                    For Each Item In MapItem
                        nav.AddControlPage(Item.Value, Item.Key, RootItem.Value)
                    Next
                Next
                Return nav
            Case "web"
                Dim web As NPSWebConfigurationDialog = New NPSWebConfigurationDialog() With {
                    .Text = inid.GetString("ConfigurationDialog", "DialogTitle", "NPSWebConfigurationDialog"),
                    .DialogID = Path.GetFileNameWithoutExtension(FileName),
                    .DefaultWidth = inid.GetString("ConfigurationDialog", "DefaultWidth", "850"),
                    .DefaultHeight = inid.GetString("ConfigurationDialog", "DefaultHeight", "600")
                    }
                Dim src As String = inid.GetString("ConfigurationDialog.Src", "")
                ' A web dialog cannot be built without a source.
                If src = "" Then Throw New Exception("Web configuration dialog requires a source URI specified")
                web.Src = src
                Return web
            Case Else
                Throw New Exception("Invalid dialog configuration specified, The dialog type is invalid: " & dialogType)
        End Select
    End Function
End Module

''' <summary>
''' Menu entry built by LoadConfigurationDialogs: InternalName is the ini file name without
''' extension, and Title is its menu title.
''' </summary>
Public Class NPSConfigurationDialogData
    Public InternalName As String

    Public Title As String
End Class
