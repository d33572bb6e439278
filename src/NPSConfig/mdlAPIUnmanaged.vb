' Stops and restarts a window's repainting through WM_SETREDRAW, and switches a window's
' WS_DISABLED style bit directly with the window-long imports from ListViewExtensions.
Imports System.Runtime.InteropServices

Module mdlAPIUnmanaged
    Const WM_SETREDRAW As Integer = 11
    Public Sub SuspendLayoutProperly(ByVal Handle As IntPtr)
        SendMessage(Handle, WM_SETREDRAW, 0, IntPtr.Zero)
    End Sub
    Public Sub ResumeLayoutProperly(ByVal Handle As IntPtr)
        ' Any nonzero wParam turns redraw back on; -1 is used here.
        SendMessage(Handle, WM_SETREDRAW, -1, IntPtr.Zero)
    End Sub
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Function SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    Public Sub SetNativeEnabled(hWnd As IntPtr, enabled As Boolean)
        ' Clears WS_DISABLED and ORs it back in only when disabling; other style bits are kept.
        SetWindowLong(hWnd, ListViewExtensions.GWL_STYLE, (ListViewExtensions.GetWindowLong(hWnd, ListViewExtensions.GWL_STYLE) And Not ListViewExtensions.WS_DISABLED) Or IIf(enabled, 0, ListViewExtensions.WS_DISABLED))
    End Sub
End Module
