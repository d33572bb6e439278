''' <summary>
''' Dialog for editing the AppSettingsObject held in the public setting field. Load copies the
''' setting's file identifier, key and value into the controls. File and key edits write back as
''' they happen, while the value is copied only when OK is clicked.
''' </summary>
Public Class frmConfigurationEditorNewSetting
    Public setting As New AppSettingsObject

    Private Sub frmConfigurationEditorNewSetting_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        ' An empty identifier, or an exception while reading it, falls back to "NPS".
        Try
            Me.cboFile.Text = Me.setting.ConfigFileIdentifier
            If Me.setting.ConfigFileIdentifier = "" Then
                Me.cboFile.Text = "NPS"
            End If
        Catch ex As Exception
            Me.cboFile.Text = "NPS"
        End Try
        ' A section "Paths" with key "Root" shows as "Paths.Root"; an empty section shows just the
        ' key.
        Me.txtKey.Text = IIf(Me.setting.Section.Length > 0, Me.setting.Section & ".", "") & Me.setting.Key
        Me.txtValue.Text = Me.setting.Value
    End Sub

    Private Sub cboFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFile.SelectedIndexChanged
        Me.setting.ConfigFileIdentifier = Me.cboFile.Text
    End Sub

    Private Sub txtKey_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtKey.TextChanged

        Try
            Me.setting.FullKey = Me.txtKey.Text
            ' If splitting throws, OK is disabled, so an unparsable key cannot be confirmed.
            INIFile.SplitDelimitedKey(Me.txtKey.Text, 0, Me.setting.Section, Me.setting.Key)
            Me.cmdOK.Enabled = True
        Catch ex As Exception
            Me.cmdOK.Enabled = False
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Me.setting.Value = Me.txtValue.Text
    End Sub

    Private Sub pnlDialogBody_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pnlDialogBody.Paint
        DrawPanelGradient(pnlDialogBody, e.Graphics, Drawing2D.LinearGradientMode.Vertical)
    End Sub
End Class
