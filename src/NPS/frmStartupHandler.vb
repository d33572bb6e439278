' Hides the form off screen as it loads and runs SecondMain, then reapplies the current skin
' whenever Windows broadcasts a setting change named ImmersiveColorSet.
Imports System.Runtime.InteropServices.Marshal
Public Class frmStartupHandler
    Private Sub frmStartupHandler_Load(sender As Object, e As EventArgs) Handles Me.Load
        MoveOffScreen(Me)
        SecondMain()
    End Sub

    Private Sub cmdOffscreen_Click(sender As Object, e As EventArgs) Handles cmdOffscreen.Click
        MoveOffScreen(Me)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        Dim WM_SETTINGCHANGE As Integer = 26
        Select Case m.Msg
            Case WM_SETTINGCHANGE
                Try
                    ' LParam points to a Unicode section name. Any exception from reading it is
                    ' swallowed, so the message still reaches MyBase.WndProc.
                    If PtrToStringUni(m.LParam) = "ImmersiveColorSet" Then
                        SkinUtils.UpdateCurrentSkin()
                    End If
                Catch
                End Try
        End Select
        MyBase.WndProc(m)
    End Sub
End Class
