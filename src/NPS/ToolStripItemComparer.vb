''' <summary>
''' Compares two ToolStripItems by their text, ignoring case.
''' </summary>
Public Class ToolStripItemComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

        ' Any argument that is not a ToolStripItem makes CType throw InvalidCastException.
        Dim itemX As ToolStripItem = CType(x, ToolStripItem)
        Dim itemY As ToolStripItem = CType(y, ToolStripItem)

        ' True makes the comparison case-insensitive.
        Return String.Compare(itemX.Text, itemY.Text, True)

    End Function

End Class
