Public Class frmRestart
    'This form sits on top of the NPS application and gives the user some feedback while the 
    'application is being terminated and restarted.

    Private CanClose As Boolean = False
    Public DelayTime As Integer = 5          'Amount of time to wait before closing once the process has exited.  The idea is to give the Windows shell some time to recover.

    Public PID As Integer = 0
    Private ElapsedTime As Integer = 0
    Private proc As Process

    Private Sub frmRestart_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Every close, including the user's, is cancelled until a tick sets CanClose.
        If CanClose = False Then e.Cancel = True
    End Sub

    Private Sub frmRestart_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblAction.Text = "Restarting NPS Image Editor..."

        'Load the PID process
        If PID > 0 Then
            Try
                proc = Process.GetProcessById(PID)
            Catch ex As Exception
                ' The lookup failed, so fall back to the timed wait, shortened to 2 seconds.
                PID = 0
                DelayTime = 2
            End Try
        End If

        tmrRestart.Enabled = True
        Focus()
    End Sub

    Private Sub tmrRestart_Tick(sender As Object, e As EventArgs) Handles tmrRestart.Tick
        Try
            If PID > 0 Then
                ' With a live PID, the form closes on the first tick after exit; DelayTime is not
                ' used here.
                If proc.HasExited Then
                    proc.Dispose()
                    CanClose = True
                    Close()
                End If
            Else
                ' Ticks are 1000 ms apart, so DelayTime counts seconds.
                ElapsedTime += 1
                If ElapsedTime >= DelayTime Then
                    CanClose = True
                    Close()
                End If
            End If
        Catch ex As Exception
            ' The process state cannot be read, so fall back to the timed wait.
            If proc IsNot Nothing Then proc.Dispose()
            PID = 0
        End Try


    End Sub
End Class
