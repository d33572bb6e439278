''' <summary>
''' Edits the user's name, organization and email. LoadSettings copies the stored User values into
''' three text boxes, and every text change queues the new value on SettingsQueue under the same
''' key, tagged "NPS". SettingsQueue must be assigned before LoadSettings or any edit, because the
''' change handlers call it directly.
''' </summary>
Public Class pagRegistration
    Inherits DialogPage
    Implements IConfigurationEditor

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        ' Assigning Text raises TextChanged when the value differs, so loading also queues each
        ' loaded value back onto SettingsQueue.
        txtRegistrationName.Text = NPSSettings.ReadSettingString("User", "Name", "")
        txtRegistrationOrganization.Text = NPSSettings.ReadSettingString("User", "Organization", "")
        txtRegistrationEmail.Text = NPSSettings.ReadSettingString("User", "Email", "")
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

    Private Sub txtRegistrationName_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtRegistrationName.TextChanged
        SettingsQueue.Add("User", "Name", txtRegistrationName.Text, "NPS")
    End Sub

    Private Sub txtRegistrationOrganization_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtRegistrationOrganization.TextChanged
        SettingsQueue.Add("User", "Organization", txtRegistrationOrganization.Text, "NPS")
    End Sub

    Private Sub txtRegistrationEmail_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtRegistrationEmail.TextChanged
        SettingsQueue.Add("User", "Email", txtRegistrationEmail.Text, "NPS")
    End Sub

    Private Sub cmdRegistrationClear_Click(sender As System.Object, e As System.EventArgs) Handles cmdRegistrationClear.Click
        ' Each assignment fires the matching TextChanged handler, so clearing queues empty strings
        ' for all three keys rather than removing them.
        txtRegistrationName.Text = ""
        txtRegistrationOrganization.Text = ""
        txtRegistrationEmail.Text = ""
    End Sub
End Class
