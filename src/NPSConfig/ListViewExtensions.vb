' Declares user32 entry points and window-message and style constants for other modules, and adds
' a SetSortIcon extension to ListView. SetSortIcon asks the list view for its header control. For
' each column it then reads the item's format bits, sets or clears the sort-arrow flags and writes
' them back, so at most one column shows an arrow.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Public Module ListViewExtensions

    ''' <summary>
    ''' Takes plain IntPtr arguments; here it only fetches the header handle.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Function SendMessage(hWnd As IntPtr, Msg As UInteger, wParam As IntPtr, lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' The same SendMessage entry with the structure passed by reference, so HDM_GETITEM can fill
    ''' it and HDM_SETITEM can read it back.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Private Function SendMessageLVCOLUMN(hWnd As IntPtr, Msg As Integer, wParam As IntPtr, ByRef lParam As LVCOLUMN) As IntPtr
    End Function

    Private Const HDI_FORMAT As Integer = 4
    Private Const HDF_SORTUP As Integer = 1024
    Private Const HDF_SORTDOWN As Integer = 512
    Private Const LVM_GETHEADER As Integer = 4127
    Private Const HDM_GETITEM As Integer = 4619
    Private Const HDM_SETITEM As Integer = 4620
    ''' <summary>
    ''' Public constants are shared with other modules; mdlAPIUnmanaged uses GWL_STYLE and
    ''' WS_DISABLED.
    ''' </summary>
    Public Const WM_MOUSEWHEEL As Integer = 522
    Public Const WM_MOUSEHWHEEL As Integer = 526
    Public Const WM_DPICHANGED As Integer = 736
    Public Const GWL_STYLE As Integer = (-16)
    Public Const GWL_EXSTYLE As Integer = (-20)
    Public Const GWL_HWNDPARENT As Integer = (-8)
    Public Const WS_DISABLED As Integer = &H8000000
    Public Const WS_HSCROLL As Integer = &H100000
    Public Const WS_VSCROLL As Integer = &H200000
    Public Const WS_EX_TRANSPARENT As Long = &H20&
    Public Const WS_CHILD As Integer = &H40000000
    Public Const CS_DROPSHADOW As Integer = &H20000

    <DllImport("user32", EntryPoint:="GetWindowLongA", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
    Public Function GetWindowLong(ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer
    End Function

    <DllImport("user32", EntryPoint:="SetWindowLongA", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
    Public Function SetWindowLong(ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    End Function

    <DllImport("user32", EntryPoint:="SetWindowPos", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
    Public Function SetWindowPos(ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Long
    End Function

    ' Define LVCOLUMN structure
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
    Private Structure LVCOLUMN
        Public mask As Integer
        Public cx As Integer
        <MarshalAs(UnmanagedType.LPTStr)>
        Public pszText As String
        Public hbm As IntPtr
        Public cchTextMax As Integer
        Public fmt As Integer
        Public iSubItem As Integer
        Public iImage As Integer
        Public iOrder As Integer
    End Structure

    <Runtime.CompilerServices.Extension>
    Public Sub SetSortIcon(ListViewControl As ListView, ColumnIndex As Integer, Order As SortOrder)
        Dim ColumnHeader As IntPtr = SendMessage(ListViewControl.Handle, LVM_GETHEADER, IntPtr.Zero, IntPtr.Zero)

        For Index As Integer = 0 To ListViewControl.Columns.Count - 1
            ' The column index travels as the message's wParam.
            Dim ColumnPtr As New IntPtr(Index)
            ' The mask asks only for the format field; fmt starts at 0 until HDM_GETITEM fills it.
            Dim Column As New LVCOLUMN With {
                .mask = HDI_FORMAT
            }

            SendMessageLVCOLUMN(ColumnHeader, HDM_GETITEM, ColumnPtr, Column)

            ' Ascending clears the down flag and sets the up flag, and Descending does the
            ' reverse. Every other column, and all columns when Order is None, have both flags
            ' cleared. Example: ColumnIndex 2, Descending on four columns leaves only column 2
            ' marked down, and an index past the last column clears every arrow.
            If Order <> SortOrder.None AndAlso Index = ColumnIndex Then
                Select Case Order
                    Case SortOrder.Ascending
                        Column.fmt = Column.fmt And Not HDF_SORTDOWN
                        Column.fmt = Column.fmt Or HDF_SORTUP
                    Case SortOrder.Descending
                        Column.fmt = Column.fmt And Not HDF_SORTUP
                        Column.fmt = Column.fmt Or HDF_SORTDOWN
                End Select
            Else
                Column.fmt = (Column.fmt And Not HDF_SORTDOWN) And Not HDF_SORTUP
            End If

            ' Bits other than the two sort flags are written back as they were read.
            SendMessageLVCOLUMN(ColumnHeader, HDM_SETITEM, ColumnPtr, Column)
        Next
    End Sub

End Module
