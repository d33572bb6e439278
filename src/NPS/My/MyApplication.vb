' Handles application-wide events. A second launch is passed to the main form's thread, and an
' unhandled exception goes through a crash dialog whose choice decides whether to exit, restart or
' continue. On shutdown, system integration is unloaded.
Option Strict On
Namespace My
    Partial Friend Class MyApplication
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
        End Sub

        Private Sub MyApplication_StartupNextInstance(sender As Object, e As ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            Try
                ' Invoke runs NewInstance on the thread that owns the main form, and any exception
                ' it raises is shown by the message box below.
                Me.MainForm.Invoke(Sub() NewInstance(sender, e))
            Catch ex As Exception
                MsgBox("Fatal: Unable to create instance." & vbNewLine & vbNewLine & "Details: " & ex.Message, MsgBoxStyle.Critical, "NPS Instance Manager")
            End Try

        End Sub

        Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            'crash handler
            mdlAppCore.ExceptionArgs = e
            DebMsg("crash: " & e.Exception.Message, NPSDebugMessageType.Crash)
            Select Case ShowCrashDialog()
                ' After the message is logged, End stops the process at once.
                Case CrashDialogInput.cdClose
                    mdlAppCore.IsCrashState = True
                    e.ExitApplication = True
                    DebMsg("NPS will now exit.", NPSDebugMessageType.CoreMessage)
                    End
                Case CrashDialogInput.cdRestart
                    mdlAppCore.IsCrashState = True
                    e.ExitApplication = True
                    DebMsg("NPS will now restart.", NPSDebugMessageType.CoreMessage)
                    RestartNPS(False, True)
                Case CrashDialogInput.cdIgnore
                    ' Clearing ExitApplication keeps the application running after the exception.
                    e.ExitApplication = False
                    DebMsg("NPS will attempt to continue.", NPSDebugMessageType.CoreMessage)
                    Return
            End Select
        End Sub

        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
            UnloadSystemIntegration()
        End Sub
    End Class
End Namespace
