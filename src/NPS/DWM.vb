Imports System.Runtime.InteropServices

''' <summary>
''' Desktop Window Manager attributes of Windows 11 (backdrop material, dark title bar, rounded
''' corners). Callers only use it on Windows 11 or newer (IsWin11OrNewer); where dwmapi is not
''' there (Mono) each call does nothing.
''' </summary>
Public Class DWM
    Public Enum DwmSystemBackdropType
        Auto = 0
        None = 1
        Mica = 2
        Acrylic = 3
        Tabbed = 4
    End Enum

    Public Enum DWM_WINDOW_CORNER_PREFERENCE
        DWMWCP_DEFAULT = 0
        DWMWCP_DONOTROUND = 1
        DWMWCP_ROUND = 2
        DWMWCP_ROUNDSMALL = 3
    End Enum

    Private Const DWMWA_USE_IMMERSIVE_DARK_MODE As Integer = 20
    Private Const DWMWA_WINDOW_CORNER_PREFERENCE As Integer = 33
    Private Const DWMWA_SYSTEMBACKDROP_TYPE As Integer = 38

    <DllImport("dwmapi.dll")>
    Private Shared Function DwmSetWindowAttribute(hwnd As IntPtr, attr As Integer, ByRef attrValue As Integer, attrSize As Integer) As Integer
    End Function

    Private Shared Sub SetAttribute(hWnd As IntPtr, attr As Integer, value As Integer)
        Try
            DwmSetWindowAttribute(hWnd, attr, value, 4)
        Catch ex As DllNotFoundException
        Catch ex As EntryPointNotFoundException
        End Try
    End Sub

    Public Shared Sub SetWindowBackdropType(frm As Form, BackdropType As DwmSystemBackdropType)
        SetAttribute(frm.Handle, DWMWA_SYSTEMBACKDROP_TYPE, BackdropType)
    End Sub

    Public Shared Sub SetWindowDarkTitlebar(frm As Form, Dark As Boolean)
        SetAttribute(frm.Handle, DWMWA_USE_IMMERSIVE_DARK_MODE, If(Dark, 1, 0))
    End Sub

    Public Shared Sub SetRoundedCorners(hWnd As IntPtr, Preference As DWM_WINDOW_CORNER_PREFERENCE)
        SetAttribute(hWnd, DWMWA_WINDOW_CORNER_PREFERENCE, Preference)
    End Sub
End Class
