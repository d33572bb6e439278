Imports System.Runtime.CompilerServices

Module ListViewExtensions
    Private Const ArrowUp As String = " " & ChrW(&H25B2)
    Private Const ArrowDown As String = " " & ChrW(&H25BC)

    ''' <summary>
    ''' Shows the sort arrow on the sorted column's header and clears it on every other column.
    ''' SortOrder.None clears them all. The arrow is drawn as part of the header text (no user32
    ''' header messages here).
    ''' </summary>
    <Extension>
    Public Sub SetSortIcon(ListViewControl As ListView, ColumnIndex As Integer, Order As SortOrder)
        For Index As Integer = 0 To ListViewControl.Columns.Count - 1
            Dim col As ColumnHeader = ListViewControl.Columns(Index)
            Dim t As String = col.Text
            If t.EndsWith(ArrowUp) OrElse t.EndsWith(ArrowDown) Then t = t.Substring(0, t.Length - ArrowUp.Length)
            If Order <> SortOrder.None AndAlso Index = ColumnIndex Then
                t &= If(Order = SortOrder.Ascending, ArrowUp, ArrowDown)
            End If
            col.Text = t
        Next
    End Sub
End Module
