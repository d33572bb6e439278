Imports System.Runtime.InteropServices

''' <summary>
''' Stops and restarts the redrawing of a window while many child controls are added or moved
''' (as NPSConfig's mdlAPIUnmanaged does). Where user32 is not there (Mono), the control's own
''' SuspendLayout/ResumeLayout do the work.
''' </summary>
Module mdlLayoutRedraw
    Private Const WM_SETREDRAW As Integer = 11

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Function SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    Public Sub SuspendLayoutProperly(ByVal Handle As IntPtr)
        ' A wParam of 0 stops redrawing until ResumeLayoutProperly turns it back on.
        If Not IsMono() Then
            Try
                SendMessage(Handle, WM_SETREDRAW, IntPtr.Zero, IntPtr.Zero)
                Return
            Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
            End Try
        End If
        Control.FromHandle(Handle)?.SuspendLayout()
    End Sub

    Public Sub ResumeLayoutProperly(ByVal Handle As IntPtr)
        If Not IsMono() Then
            Try
                SendMessage(Handle, WM_SETREDRAW, New IntPtr(-1), IntPtr.Zero)
                Return
            Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
            End Try
        End If
        Dim ctl As Control = Control.FromHandle(Handle)
        If ctl IsNot Nothing Then
            ctl.ResumeLayout(True)
            ctl.Invalidate(True)
        End If
    End Sub
End Module
