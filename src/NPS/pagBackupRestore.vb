' Configuration page with three operations on the main settings file, each started by a button:
' copy it out to a backup, copy a backup back over it, or reset to defaults. Restore and reset
' both ask for confirmation in a warning dialog and then restart the application. Restore runs in
' this order: overwrite the file, reload the settings, restart. LoadSettings is empty, so the page
' keeps no state of its own beyond the SettingsQueue property.
Imports Zentavia.NPS.Enums

Public Class pagBackupRestore
    Inherits NPS.DialogPage
    Implements IConfigurationEditor

    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue
    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings

    End Sub

    Private Sub cmdConfigBackup_Click(sender As Object, e As EventArgs) Handles cmdConfigBackup.Click
        UiBackUp()

    End Sub

    Private Sub cmdConfigRestore_Click(sender As Object, e As EventArgs) Handles cmdConfigRestore.Click
        UiRestore()

    End Sub

    Private Sub cmdConfigReset_Click(sender As Object, e As EventArgs) Handles cmdConfigReset.Click
        UiReset()

    End Sub

    ''' <summary>
    ''' Prompt the user for backup location and back up the config file.
    ''' </summary>    
    Public Sub UiBackUp()
        Dim sfd As New SaveFileDialog
        sfd.Filter = "NPS Configuration Backup File (*.ini-bak)|*.ini-bak"
        ' Suggested default name only; the user can pick any path, and the filter limits listed
        ' files to the .ini-bak extension.
        sfd.FileName = "Config1.ini-bak"

        If sfd.ShowDialog = DialogResult.OK Then
            ' The settings file is read as text and written out unchanged; the False argument
            ' makes the writer overwrite an existing backup instead of appending to it.
            Using srConfig As New IO.StreamReader(NPSSettingsMain.FileName)
                Using swConfig As New IO.StreamWriter(sfd.FileName, False)

                    swConfig.Write(srConfig.ReadToEnd)
                End Using
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Prompt the user to select the backup file and then restore it.
    ''' </summary>    
    Public Sub UiRestore()
        Dim ofd As New OpenFileDialog
        ofd.Filter = "NPS Configuration Backup File (*.ini-bak)|*.ini-bak"

        If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
            If MsgBoxEx("", "Restoring settings will require you to restart NPS IMMEDIATELY.", "If you have any documents open, please cancel this operation, save the documents, and try again.", "NPS Reset", NPSDialogButtonFlags.Cancel, NPSDialogButtonFlags.Index2, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "Restore and Restart", "", "", "", "", Nothing) = Windows.Forms.DialogResult.OK Then
                ' The backup's text fully replaces the settings file's contents, with no merging
                ' or validation, and this happens only after the warning dialog returns OK.
                Using srConfig As New IO.StreamReader(ofd.FileName)
                    Using swConfig As New IO.StreamWriter(NPSSettingsMain.FileName, False)

                        swConfig.Write(srConfig.ReadToEnd)
                    End Using
                End Using

                ' Settings are reloaded from the file that was just overwritten before the restart
                ' is requested.
                NPSSettingsMain.Load(True)
                RestartNPS(False, True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reset NPS to default settings.
    ''' </summary>    
    Public Sub UiReset()


        ' Only an OK result continues; any other choice leaves the settings untouched.
        If MsgBoxEx("", "WARNING! You are about to reset NPS setting to defaults. You will be required to restart NPS IMMEDIATELY after doing so.", "This will clear out any user settings but will preserve saved data and any components you have added." & vbCrLf & vbCrLf & "If you have any documents open, please cancel this operation, save the documents, and try again.", "NPS Reset", NPSDialogButtonFlags.OKCancel, NPSDialogButtonFlags.Index2, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "Reset and Restart", "", "", "", "", Nothing) = Windows.Forms.DialogResult.OK Then
            Try
                ResetNPS()
                RestartNPS(False, True)
            Catch ex As Exception
                ' An exception from either the reset or the restart is reported through ShowError
                ' instead of propagating, so the page stays open.
                ShowError("ResetNPS", -1, ex.Message, "cmdConfigReset_Click", "", False, False)
            End Try
        End If

    End Sub


    Private Sub cmdLaunchComponentManager_Click(sender As Object, e As EventArgs) Handles cmdLaunchComponentManager.Click
        ' The components dialog is shown modally, with this page as its owner.
        GetConfigurationDialog("Components").ShowDialog(Me)
    End Sub
End Class
