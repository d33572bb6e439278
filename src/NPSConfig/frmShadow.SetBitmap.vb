Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Class frmShadow
    ''' <summary>
    ''' Shows a 32-bit bitmap with its per-pixel alpha, at the given overall opacity (0-255), as the
    ''' content of this layered window (UpdateLayeredWindow).
    ''' </summary>
    Public Sub SetBitmap(ByVal bmp As Bitmap, ByVal Opacity As Byte)
        ' The screen DC only serves as the destination reference for UpdateLayeredWindow, so it is
        ' released in Finally however the update ends.
        Dim screenDc As IntPtr = GetDC(IntPtr.Zero)
        Dim memDc As IntPtr = CreateCompatibleDC(screenDc)
        ' GetHbitmap creates a new GDI bitmap handle that this method owns, so DeleteObject must
        ' free it on every path.
        Dim hBitmap As IntPtr = bmp.GetHbitmap(Color.FromArgb(0))
        ' The DC's previous bitmap is kept so it can be selected back before hBitmap and memDc are
        ' deleted, because a GDI object should not be deleted while selected into a DC.
        Dim oldBitmap As IntPtr = SelectObject(memDc, hBitmap)
        Try
            ' The window takes the bitmap's size, and source (0,0) reads the image from its
            ' top-left corner.
            Dim size As New NativeSize With {.cx = bmp.Width, .cy = bmp.Height}
            Dim source As New NativePoint
            ' The position is the form's current one, so the update does not move the window.
            Dim pos As New NativePoint With {.x = Me.Left, .y = Me.Top}
            ' BlendOp 0 is AC_SRC_OVER and AlphaFormat 1 is AC_SRC_ALPHA, so per-pixel alpha is
            ' used and then scaled by Opacity: a pixel with alpha 255 at Opacity 128 shows at
            ' about half.
            Dim blend As New BLENDFUNCTION With {.BlendOp = 0, .BlendFlags = 0, .SourceConstantAlpha = Opacity, .AlphaFormat = 1}
            ' crKey 0 is ignored because only ULW_ALPHA is passed, not ULW_COLORKEY.
            UpdateLayeredWindow(Handle, screenDc, pos, size, memDc, source, 0, blend, 2) 'ULW_ALPHA
        Finally
            ReleaseDC(IntPtr.Zero, screenDc)
            SelectObject(memDc, oldBitmap)
            DeleteObject(hBitmap)
            DeleteDC(memDc)
        End Try
    End Sub

    <StructLayout(LayoutKind.Sequential)> Private Structure NativePoint
        Public x As Integer, y As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential)> Private Structure NativeSize
        Public cx As Integer, cy As Integer
    End Structure
    ''' <summary>
    ''' Pack:=1 keeps the four bytes in the same order and size as the native BLENDFUNCTION.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Private Structure BLENDFUNCTION
        Public BlendOp As Byte, BlendFlags As Byte, SourceConstantAlpha As Byte, AlphaFormat As Byte
    End Structure

    <DllImport("user32.dll")> Private Shared Function UpdateLayeredWindow(hwnd As IntPtr, hdcDst As IntPtr, ByRef pptDst As NativePoint, ByRef psize As NativeSize, hdcSrc As IntPtr, ByRef pprSrc As NativePoint, crKey As Integer, ByRef pblend As BLENDFUNCTION, dwFlags As Integer) As Boolean
    End Function
    <DllImport("user32.dll")> Private Shared Function GetDC(hWnd As IntPtr) As IntPtr
    End Function
    <DllImport("user32.dll")> Private Shared Function ReleaseDC(hWnd As IntPtr, hDC As IntPtr) As Integer
    End Function
    <DllImport("gdi32.dll")> Private Shared Function CreateCompatibleDC(hDC As IntPtr) As IntPtr
    End Function
    <DllImport("gdi32.dll")> Private Shared Function DeleteDC(hdc As IntPtr) As Boolean
    End Function
    <DllImport("gdi32.dll")> Private Shared Function SelectObject(hDC As IntPtr, hObject As IntPtr) As IntPtr
    End Function
    <DllImport("gdi32.dll")> Private Shared Function DeleteObject(hObject As IntPtr) As Boolean
    End Function
End Class
