Module mdlAPIUnmanaged
    ''' <summary>
    ''' Enables or disables the window of a handle while a long operation runs. The window is a form
    ''' of this program, so this is done through the managed control (no user32 here).
    ''' </summary>
    Public Sub SetNativeEnabled(hWnd As IntPtr, enabled As Boolean)
        Dim ctl As Control = Control.FromHandle(hWnd)
        If ctl IsNot Nothing Then ctl.Enabled = enabled
    End Sub

End Module
