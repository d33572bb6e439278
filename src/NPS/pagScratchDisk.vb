''' <summary>
''' Edits where undo/redo history is kept and in which format. LoadSettings sets the RAM/disk radio
''' buttons and the format combo from the General settings. The click and selection handlers then
''' queue the chosen values on SettingsQueue, tagged "NPS". SettingsQueue must be assigned before
''' LoadSettings, since setting SelectedIndex can raise SelectedIndexChanged.
''' </summary>
Public Class pagScratchDisk
    Inherits DialogPage
    Implements IConfigurationEditor

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        'Undo/Redo settings
        optUndoRedoLocationRAM.Checked = NPSSettings.ReadSettingBool("General", "UndoStorageRAM", False)
        ' Disk is always set to the inverse of RAM, so exactly one option ends up checked.
        optUndoRedoLocationDisk.Checked = Not optUndoRedoLocationRAM.Checked
        cboUndoRedoFormat.SelectedIndex = StringsToInt(NPSSettings.ReadSettingString("General", "UndoStorageFormat", "raw"), {"raw", "png"})
    End Sub

    Private _SettingsQueue As NPSSettingsQueue

    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue
        Get
            Return _SettingsQueue
        End Get
        Set(value As NPSSettingsQueue)
            _SettingsQueue = value
        End Set
    End Property

    Private Sub optUndoRedoLocation_Click(sender As System.Object, e As System.EventArgs) Handles optUndoRedoLocationDisk.Click, optUndoRedoLocationRAM.Click
        If optUndoRedoLocationDisk.Checked = True Then
            SettingsQueue.Add("General", "UndoStorageRAM", CStr(False), "NPS")
        ElseIf optUndoRedoLocationRAM.Checked = True Then
            SettingsQueue.Add("General", "UndoStorageRAM", CStr(True), "NPS")
        End If
    End Sub

    Private Sub cboUndoRedoFormat_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboUndoRedoFormat.SelectedIndexChanged
        ' The names must stay in the same order as in LoadSettings, so index 0 is stored as raw
        ' and index 1 as png.
        SettingsQueue.Add("General", "UndoStorageFormat", IntToStrings(cboUndoRedoFormat.SelectedIndex, "raw", "png", "", "", "", "", "", "", "", ""), "NPS")
    End Sub
End Class
