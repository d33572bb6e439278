''' <summary>
''' Tree node holding one color and eight child nodes, indexed 0 through 7.
''' </summary>
Public Class Octree
    Public Value As System.Drawing.Color
    Public Nodes(7) As Octree
End Class
