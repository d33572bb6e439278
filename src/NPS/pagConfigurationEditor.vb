' Shows the main NPS settings and the read-only Paths settings in one sortable list view. Each row
' stores its qualified key, its value, a modified flag and a read-only flag as text. The Edit,
' Reset, Delete and New actions update the row and record the change in SettingsQueue instead of
' writing settings directly. The list is filled on the page's Load event, while LoadSettings does
' nothing.
Imports NPSShared
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Public Class pagConfigurationEditor
    Implements IConfigurationEditor

    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
    End Sub

    ''' <summary>
    ''' Row text has the form Namespace.Section.Key. Splitting into at most three parts keeps later
    ''' dots in the key, so "NPS.General.Window.Size" gives section General and key Window.Size. A
    ''' key with fewer than two dots leaves too few parts to index.
    ''' </summary>
    Private Sub AddToQueue(FullyQualifiedKey As String, Value As String)
        ' 1. Parse FullyQualifiedKey
        Dim SplitKey As String() = FullyQualifiedKey.Split({"."c}, 3)
        Dim Namespace_ = SplitKey(0)
        Dim Section = SplitKey(1)
        Dim Key = SplitKey(2)

        ' The namespace match ignores case, and only NPS rows are queued, so Paths rows never
        ' reach the queue.
        If Namespace_.ToLower = "nps" Then
            SettingsQueue.Add(Section, Key, Value, "NPS")
        End If
    End Sub

    Private Sub lvwConfigurationEditor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwConfigurationEditor.SelectedIndexChanged
        If lvwConfigurationEditor.SelectedItems.Count > 0 Then
            ' Column 3 holds the read-only flag as "True" or "False", which CBool parses back.
            ' Read-only rows keep Edit, Reset and Delete disabled.
            If Not CBool(lvwConfigurationEditor.SelectedItems.Item(0).SubItems(3).Text) Then
                cmdConfigurationEditorEdit.Enabled = True
                cmdConfigurationEditorReset.Enabled = True
                cmdConfigurationEditorDelete.Enabled = True
            Else
                cmdConfigurationEditorEdit.Enabled = False
                cmdConfigurationEditorReset.Enabled = False
                cmdConfigurationEditorDelete.Enabled = False
            End If
        Else
            cmdConfigurationEditorEdit.Enabled = False
            cmdConfigurationEditorReset.Enabled = False
            cmdConfigurationEditorDelete.Enabled = False
        End If
    End Sub

    Private Sub cmdConfigurationEditorEdit_Click(sender As Object, e As EventArgs) Handles cmdConfigurationEditorEdit.Click
        ' This relies on the Edit button being enabled only while a row is selected.
        Dim CurrentItem As ListViewItem = lvwConfigurationEditor.SelectedItems.Item(0)

        Dim CurrentValue As String = CurrentItem.SubItems(1).Text
        CurrentValue = InputBoxEx("Enter new value:", Me.Text, CurrentValue, False, False, False, "", "", Nothing)

        ' An empty answer counts as a cancel, so this dialog cannot set a value to empty.
        If CurrentValue <> "" Then
            CurrentItem.SubItems(1).Text = CurrentValue
            CurrentItem.Font = New Font(CurrentItem.Font, FontStyle.Bold)
            ' Assigning the Boolean True to Text stores "True", the same form CStr writes into the
            ' modified column.
            CurrentItem.SubItems(2).Text = True

            ' Ok, this is... messy. But we need to parse it into section/key/value.
            AddToQueue(CurrentItem.Text, CurrentValue)
        End If
    End Sub

    Private Sub cmdConfigurationEditorDelete_Click(sender As Object, e As EventArgs) Handles cmdConfigurationEditorDelete.Click
        Dim CurrentItem As ListViewItem = lvwConfigurationEditor.SelectedItems.Item(0)
        ' The "!REMOVE!" marker is queued as the value, and then the row is taken out of the list.
        AddToQueue(CurrentItem.Text, "!REMOVE!")
        CurrentItem.Remove()
    End Sub

    Private Sub cmdConfigurationEditorReset_Click(sender As Object, e As EventArgs) Handles cmdConfigurationEditorReset.Click
        ' The stored value is removed, so the program reads its own default again.
        Dim CurrentItem As ListViewItem = lvwConfigurationEditor.SelectedItems.Item(0)
        AddToQueue(CurrentItem.Text, "!REMOVE!")
        CurrentItem.SubItems(1).Text = ""
        CurrentItem.Font = New Font(CurrentItem.Font, FontStyle.Bold)
    End Sub

    Private Sub cmdConfigurationEditorNew_Click(sender As Object, e As EventArgs) Handles cmdConfigurationEditorNew.Click
        Dim frmNewSetting As New frmConfigurationEditorNewSetting
        Dim result As DialogResult = frmNewSetting.ShowDialog()

        If result = DialogResult.OK Then
            ' The new row is shown bold as modified and is editable. It is queued directly from
            ' its section and key rather than through AddToQueue, always under NPS.
            AddConfigurationEditorSetting(frmNewSetting.setting.ConfigFileIdentifier, frmNewSetting.setting.FullKey, frmNewSetting.setting.Value, True, False)
            SettingsQueue.Add(frmNewSetting.setting.Section, frmNewSetting.setting.Key, frmNewSetting.setting.Value, "NPS")
        End If
    End Sub

    Private Sub LoadConfigurationEditorInfo()
        lvwConfigurationEditor.Items.Clear()

        Dim DictionaryIteration As KeyValuePair(Of String, String)

        Dim Setting_Modified As Boolean = False
        Dim Setting_ReadOnly As Boolean = False

        ' First, load NPS Settings.
        For Each DictionaryIteration In mdlSettings.NPSSettingsMain.Settings
            ' The flags are reset on each pass so every main setting starts unmodified and
            ' editable.
            Setting_Modified = False
            Setting_ReadOnly = False
            AddConfigurationEditorSetting("NPS", DictionaryIteration.Key, DictionaryIteration.Value, Setting_Modified, Setting_ReadOnly)
        Next

        ' Second, load NPS-core Paths Settings.
        For Each DictionaryIteration In mdlSettings.NPSSettingsPaths.Settings
            ' Paths rows are read-only, so the buttons never let them be edited or queued.
            AddConfigurationEditorSetting("Paths", DictionaryIteration.Key, DictionaryIteration.Value, False, True)
        Next

        ' Third, sort our list.
        lvwConfigurationEditor.Sort()
    End Sub

    Private Sub AddConfigurationEditorSetting(ConfigurationFileIdentifier As String, Key As String, Value As String, Setting_Modified As Boolean, Setting_ReadOnly As Boolean)
        Dim Item As New ListViewItem()

        ' The identifier and key are joined with a dot, which AddToQueue later splits. For
        ' example, "NPS" and "General.Theme" give "NPS.General.Theme", which yields section
        ' General and key Theme.
        Item.Text = ConfigurationFileIdentifier & "." & Key
        Item.SubItems.Add(Value)
        ' SubItems index 1 is the value, 2 is the modified flag and 3 is the read-only flag, each
        ' stored as text.
        Item.SubItems.Add(CStr(Setting_Modified))
        Item.SubItems.Add(CStr(Setting_ReadOnly))
        lvwConfigurationEditor.Items.Add(Item)

        If Setting_Modified Then
            ' Bold marks a setting changed in this session.
            Item.Font = New Font(Item.Font, FontStyle.Bold)
        Else
            Item.Font = New Font(Item.Font, FontStyle.Regular)
        End If

        If Setting_ReadOnly Then
            ' Read-only rows are greyed with the system's dark control colour.
            Item.ForeColor = Drawing.SystemColors.ControlDark
        Else
            Item.ForeColor = Drawing.SystemColors.ControlText
        End If
    End Sub

    Private Sub pagConfigurationEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadConfigurationEditorInfo()
    End Sub
End Class
