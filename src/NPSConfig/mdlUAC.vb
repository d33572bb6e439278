Imports System.Runtime.InteropServices
Imports System.Security.Principal

''' <summary>
''' Elevation helpers of frmStart: the offline tasks need an elevated NPSConfig, and their button
''' carries the shield while it would ask for elevation.
''' </summary>
Module mdlUAC
    Private Const BCM_SETSHIELD As Integer = &H160C

    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Private Function SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Elevation ("runas") exists on Windows only; elsewhere the tasks run as they are.
    ''' </summary>
    Public Function IsRunAsAdmin() As Boolean
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return True
        Return New WindowsPrincipal(WindowsIdentity.GetCurrent()).IsInRole(WindowsBuiltInRole.Administrator)
    End Function

    ''' <summary>
    ''' Puts the elevation shield on the button when running without elevation.
    ''' </summary>
    Public Sub SetUACShieldIcon(ByVal Button As Button)
        If IsRunAsAdmin() Then Return
        Button.FlatStyle = FlatStyle.System
        SendMessage(Button.Handle, BCM_SETSHIELD, IntPtr.Zero, New IntPtr(1))
    End Sub
End Module
