''' <summary>
''' Windows form whose generate button reads the chosen method and, for two choices, fetches the
''' KnownColor names; any other choice shows an error box.
''' </summary>
Public Class frmPaletteGen

    Private Sub frmPaletteGen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Selecting the first item gives cboMethod.Text a value before the first click.
        cboMethod.SelectedIndex = 0

    End Sub

    Private Sub cmdGenerate_Click(sender As System.Object, e As System.EventArgs) Handles cmdGenerate.Click
        Dim colors As New List(Of String)
        ' Matching is on the displayed text, so these labels must equal the combo box item strings
        ' exactly.
        Select Case cboMethod.Text
            Case "NamedColors", "SystemColors"
                ' Both choices share this branch and get every KnownColor member name as a string.
                Dim colornames() As String = [Enum].GetNames(GetType(KnownColor))
                For Each colorname In colornames
                Next
            Case Else
                MsgBox("Error: not defined")
        End Select
    End Sub

End Class
