Module mdlAPIUnmanaged
    ''' <summary>
    ''' Enables or disables the window of a handle while a long operation runs. The window is a form
    ''' of this program, so this is done through the managed control (no user32 here).
    ''' </summary>
    Public Sub SetNativeEnabled(hWnd As IntPtr, enabled As Boolean)
        Dim ctl As Control = Control.FromHandle(hWnd)
        If ctl IsNot Nothing Then ctl.Enabled = enabled
    End Sub

    ''' <summary>Holds the layout of a control of this program until ResumeLayoutProperly.</summary>
    Public Sub SuspendLayoutProperly(ByVal Handle As IntPtr)
        Dim ctl As Control = Control.FromHandle(Handle)
        If ctl IsNot Nothing Then ctl.SuspendLayout()
    End Sub

    Public Sub ResumeLayoutProperly(ByVal Handle As IntPtr)
        Dim ctl As Control = Control.FromHandle(Handle)
        If ctl IsNot Nothing Then ctl.ResumeLayout(True)
    End Sub
End Module
