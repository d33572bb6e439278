' Declares entry points into NPSUnmanaged.dll by platform invoke, using the cdecl convention with
' raw pointers and integers; the empty bodies never run, as calls go to the native exports.
Imports System.Runtime.InteropServices

Public Module NPSUnmanaged
    <DllImport("NPSUnmanaged.dll", EntryPoint:="Add", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Public Function Add(ByVal a As Integer, ByVal b As Integer) As Integer
    End Function

    ''' <summary>
    ''' Unlike CopyClipped, Copy takes the destination pointer first and the source second.
    ''' </summary>
    <DllImport("NPSUnmanaged.dll", EntryPoint:="Copy", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub Copy(ByVal dest As IntPtr, souce As IntPtr, length As Integer)
    End Sub

    <DllImport("NPSUnmanaged.dll", EntryPoint:="CopyClipped", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub CopyClipped(ByVal source As IntPtr, ByVal dest As IntPtr, ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer, ByVal strideSrc As Integer)
    End Sub
End Module
