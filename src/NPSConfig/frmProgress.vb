''' <summary>
''' Form whose load handler is empty, so loading runs no code of its own.
''' </summary>
Public Class frmProgress

    Private Sub frmProgress_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
