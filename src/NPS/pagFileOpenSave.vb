''' <summary>
''' Shows the stored file options (default image format, recent-file count, document recovery on/off
''' and interval) in the page's controls, and queues a setting whenever one of those controls
''' changes. LoadSettings reads the values, and each change handler adds a key and value to
''' SettingsQueue. Because setting a control in LoadSettings can raise its change handler,
''' SettingsQueue should be assigned before LoadSettings runs.
''' </summary>
Public Class pagFileOpenSave
	Implements IConfigurationEditor

	Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

	Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
		' Add values to the list of default formats.
		cboFileDefaultFormat.Items.Clear()
		For i As Integer = 0 To NPSImageFormatDescriptions().Length - 1
			' Each item is the part of a format description that UpUntil takes before a "|".
			cboFileDefaultFormat.Items.Add(UpUntil(NPSImageFormatDescriptions()(i), "|", 0))
		Next

		' Combo positions are one lower than the format index; for example, index 1 selects item
		' 0.
		cboFileDefaultFormat.SelectedIndex = IndexFromImageFormat(ImageFormatFromString(NPSSettings.ReadSettingString("Image", "Format", "PNG"))) - 1
		txtFileMRUCount.Value = NPSSettings.ReadSettingInt("General", "MRUCount", 8)
		txtDocRecoveryInterval.Value = NPSSettings.ReadSettingInt("General", "DocumentRecoveryInterval", 5)
		chkFileDocumentRecovery.Checked = NPSSettings.ReadSettingBool("General", "AttemptDocumentRecovery", True)
	End Sub

	Private Sub txtFileMRUCount_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtFileMRUCount.ValueChanged
		SettingsQueue.Add("General", "MRUCount", CStr(txtFileMRUCount.Value), "NPS")
	End Sub

	Private Sub cboFileDefaultFormat_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFileDefaultFormat.SelectedIndexChanged
		' Reverses the shift from LoadSettings: item 0 becomes format value 1 before the format is
		' stored.
		SettingsQueue.Add("Image", "Format", ImageFormatToString(CType(cboFileDefaultFormat.SelectedIndex + 1, NPSImageFormat)), "NPS")
	End Sub

	Private Sub chkFileDocumentRecovery_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkFileDocumentRecovery.CheckedChanged
		SettingsQueue.Add("General", "AttemptDocumentRecovery", CStr(chkFileDocumentRecovery.Checked), "NPS")
	End Sub

	Private Sub TxtDocRecoveryInterval_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtDocRecoveryInterval.ValueChanged
		' Unlike the other handlers, this one queues nothing while SettingsQueue is Nothing.
		If SettingsQueue IsNot Nothing Then
			SettingsQueue.Add("General", "DocumentRecoveryInterval", CStr(txtDocRecoveryInterval.Value), "NPS")
		End If
	End Sub
End Class
