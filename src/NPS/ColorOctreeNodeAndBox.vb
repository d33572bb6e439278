' Holds the octree's node and bounding-box types. A node counts as a leaf while Children is
' Nothing, and it keeps its colours in Points. The box tests each RGB channel against an inclusive
' range.
Imports System.Drawing

Public Class ColorOctreeNode
    Public Property Bounds As ColorBoundingBox
    Public Property Points As List(Of Color)
    Public Property Children As ColorOctreeNode()

    Public Sub New(bounds As ColorBoundingBox)
        Me.Bounds = bounds
        Me.Points = New List(Of Color)
        Me.Children = Nothing
    End Sub

    Public ReadOnly Property IsLeaf As Boolean
        Get
            Return Me.Children Is Nothing
        End Get
    End Property
End Class

Public Class ColorBoundingBox
    Public Property Min As Color
    Public Property Max As Color

    Public Sub New(min As Color, max As Color)
        Me.Min = min
        Me.Max = max
    End Sub

    Public Function Contains(ByVal col As Color) As Boolean
        ' Both ends are inclusive: with Min R 0 and Max R 127, R 127 is inside and R 128 is not.
        ' Alpha is never compared.
        Return col.R >= Me.Min.R AndAlso col.R <= Me.Max.R AndAlso
                 col.G >= Me.Min.G AndAlso col.G <= Me.Max.G AndAlso
                 col.B >= Me.Min.B AndAlso col.B <= Me.Max.B
    End Function

End Class
