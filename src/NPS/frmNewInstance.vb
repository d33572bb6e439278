''' <summary>
''' Shows a wait window while a new instance of the application starts. User closes are refused
''' until the caller sets AllowClose, and the final close is reported to the hybrid instancing code.
''' </summary>
Public Class frmNewInstance
    Public AllowClose As Boolean

    Private Sub frmNewInstance_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        HybridInstancingNotifyClose(Me)
    End Sub

    ''' <summary>
    ''' Closes from the user or the system are cancelled while AllowClose is False.
    ''' </summary>
    Private Sub frmNewInstance_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not AllowClose Then
            e.Cancel = True
        End If
    End Sub

    Private Sub frmNewInstance_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HybridInstancingInitializeForm(Me, True)
        Text = GetAppTitle()
        Label1.Text = "Starting new instance of " & GetAppTitle(, True) & "..."
        ' The form widens to fit the label plus 16 pixels, but never shrinks.
        ClientSize = New Size(Math.Max(ClientSize.Width, Label1.Right + 16), ClientSize.Height)
        UseWaitCursor = True 'Ensure cursor remains wait instead of default when incoming images are processed.
    End Sub
End Class
