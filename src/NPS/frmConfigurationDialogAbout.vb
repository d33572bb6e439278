''' <summary>
''' About dialog that calls HybridInstancingInitializeForm on load and HybridInstancingNotifyClose
''' when the form closes, and closes when its button is clicked. On load it also fills the version
''' label's placeholder.
''' </summary>
Public Class frmConfigurationDialogAbout
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub frmConfigurationDialogAbout_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed

        HybridInstancingNotifyClose(Me)

    End Sub

    Private Sub frmConfigurationDialogAbout_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        HybridInstancingInitializeForm(Me, False)
        ' Replace substitutes every %1 in the designer text, so a label without the placeholder
        ' stays unchanged.
        Me.lblVersion.Text = Replace(Me.lblVersion.Text, "%1", "4.0.0")

    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Label1.Click

    End Sub
End Class
