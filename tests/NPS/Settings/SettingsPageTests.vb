Imports System.IO
Imports Xunit
Imports Zentavia.NPS

Namespace ShellTests
''' <summary>A settings page in its dialog: LoadSettings shows the stored values, OK stores changes, Cancel drops them.</summary>
Public Class SettingsPageTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        RestoreSettings()
    End Sub

    <Fact>
    Public Sub UpdatePageLoadsItsSettingsAndOkStoresThem()
        ' Mode=2 and Frequency=30 are both stored values that the page has to map onto its
        ' controls.
        Dim dir = UseTempSettings("[Updater]" & vbCrLf & "Mode=2" & vbCrLf & "Frequency=30")
        Using dlg As New NPSSimpleConfigurationDialog("pagUpdate", "Update Options") With {.ShowInTaskbar = False}
            Dim pag = CType(dlg.CurPage, pagUpdate)
            ' Mode 2 shows as Download Only, and Frequency 30 shows as schedule index 3.
            Assert.True(pag.optUpdateDownloadOnly.Checked)
            Assert.Equal(3, pag.cboUpdateSchedule.SelectedIndex)
            ' Loading the stored values queues nothing; only changes made afterwards are queued,
            ' one per control.
            Assert.Equal(0, dlg.SettingsQueue.Count)
            dlg.Show()
            pag.optUpdateDisable.Checked = True
            pag.cboUpdateSchedule.SelectedIndex = 2
            Assert.Equal(2, dlg.SettingsQueue.Count)
            dlg.cmdOK.PerformClick()
        End Using
        ' The Disable option stores Mode 0, and schedule index 2 stores Frequency 7.
        Assert.Equal(0, NPSSettings.ReadSettingInt("Updater", "Mode", 1))
        Assert.Equal(7, NPSSettings.ReadSettingInt("Updater", "Frequency", 0))
        ' The value reaches nps.ini on disk, not only the in-memory settings.
        Assert.Equal("7", New INIFile(dir & "nps.ini", False).GetString("Updater", "Frequency", ""))

        Using dlg As New NPSSimpleConfigurationDialog("pagUpdate", "Update Options") With {.ShowInTaskbar = False}
            dlg.Show()
            CType(dlg.CurPage, pagUpdate).optUpdateFullyAuto.Checked = True
            dlg.cmdCancel.PerformClick()
        End Using
        ' Cancel dropped the queued Fully Auto change, so Mode keeps the 0 that OK stored.
        Assert.Equal(0, NPSSettings.ReadSettingInt("Updater", "Mode", 1))
    End Sub

    <Fact>
    Public Sub MissingKeysShowTheDefaults()
        ' With an empty nps.ini, the page shows its defaults: Check Only and schedule index 2.
        UseTempSettings()
        Using dlg As New NPSSimpleConfigurationDialog("pagUpdate", "Update Options")
            Dim pag = CType(dlg.CurPage, pagUpdate)
            Assert.True(pag.optUpdateCheckOnly.Checked)
            Assert.Equal(2, pag.cboUpdateSchedule.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub AValueWithQuotesIsReadBackWhole()
        Dim dir = UseTempSettings()
        Dim ini As New INIFile(dir & "nps.ini", False)
        ' The quotes are part of the value, and they must survive a save and a fresh read.
        ini.WriteString("Text", "Last", "say ""hi""")
        ini.Save()
        Assert.Equal("say ""hi""", New INIFile(dir & "nps.ini", False).GetString("Text", "Last", ""))
    End Sub
End Class
End Namespace
