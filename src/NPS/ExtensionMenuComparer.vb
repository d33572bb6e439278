''' <summary>
''' Implements IComparer so that instances can be passed to comparer-based sorting routines.
''' </summary>
Public Class ExtensionMenuComparer
    Implements IComparer
    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
    End Function
End Class
