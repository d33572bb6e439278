''' <summary>
''' Octree over the RGB cube. A leaf holds colours until it has more than MaxPointsPerNode, and then
''' it splits into eight children, unless a channel of its bounds holds a single value.
''' </summary>
Public Class ColorOctree

    ' Constants
    Private Const MaxPointsPerNode As Integer = 8

    ' Root of the octree
    Private root As ColorOctreeNode

    ' Constructor
    Public Sub New(ByVal bounds As ColorBoundingBox)
        Me.root = New ColorOctreeNode(bounds)
    End Sub

    ' Insert a point into the octree
    Public Sub Insert(ByVal col As Color)
        Me.InsertPoint(Me.root, col)
    End Sub

    ' Insert a point into a node
    Private Sub InsertPoint(ByVal node As ColorOctreeNode, ByVal col As Color)
        ' A colour outside this node's bounds is ignored here, so a colour outside the root bounds
        ' is never stored.
        If node.Bounds.Contains(col) Then ' If the point is within the node's bounds.

            If node.IsLeaf Then ' If the node is a leaf node.

                node.Points.Add(col) ' Add the point to the node.

                ' The split happens on the ninth colour, not the eighth, and only while every channel of
                ' the bounds spans more than one value.
                If node.Points.Count > MaxPointsPerNode AndAlso node.Bounds.Min.R < node.Bounds.Max.R AndAlso node.Bounds.Min.G < node.Bounds.Max.G AndAlso node.Bounds.Min.B < node.Bounds.Max.B Then ' If the node has more than the maximum number of points.
                    Me.Subdivide(node) ' Subdivide the node.
                    ' This must follow Subdivide, because redistribution needs the children to
                    ' exist.
                    Me.RedistributePoints(node) ' Redistribute the points to the children.
                End If

            Else
                ' Every child is offered the colour, and ColorBoundingBox.Contains alone decides
                ' which children keep it.
                For Each child As ColorOctreeNode In node.Children
                    Me.InsertPoint(child, col)
                Next
            End If

        End If
    End Sub

    ' Subdivide a node into eight children
    Private Sub Subdivide(ByVal node As ColorOctreeNode)
        Dim minR As Double = node.Bounds.Min.R
        ' CInt widens the Byte so the sum cannot overflow Byte arithmetic. For example, 0 and 255
        ' give a midpoint of 127, so the lower half is 0 to 127 and the upper half 128 to 255.
        Dim midR As Double = Math.Floor((CInt(node.Bounds.Min.R) + node.Bounds.Max.R) / 2)
        Dim maxR As Double = node.Bounds.Max.R
        Dim minG As Double = node.Bounds.Min.G
        Dim midG As Double = Math.Floor((CInt(node.Bounds.Min.G) + node.Bounds.Max.G) / 2)
        Dim maxG As Double = node.Bounds.Max.G
        Dim minB As Double = node.Bounds.Min.B
        Dim midB As Double = Math.Floor((CInt(node.Bounds.Min.B) + node.Bounds.Max.B) / 2)
        Dim maxB As Double = node.Bounds.Max.B

        ' The index bits pick the upper half of each axis: bit 0 for R, bit 1 for G and bit 2 for
        ' B.
        node.Children = New ColorOctreeNode(7) {}

        node.Children(0) = New ColorOctreeNode(New ColorBoundingBox(Color.FromArgb(minR, minG, minB), Color.FromArgb(midR, midG, midB))) ' Upper Left Front
        node.Children(1) = New ColorOctreeNode(New ColorBoundingBox(Color.FromArgb(midR + 1, minG, minB), Color.FromArgb(maxR, midG, midB))) ' Upper Right Front
        node.Children(2) = New ColorOctreeNode(New ColorBoundingBox(Color.FromArgb(minR, midG + 1, minB), Color.FromArgb(midR, maxG, midB))) ' Lower Left Front
        node.Children(3) = New ColorOctreeNode(New ColorBoundingBox(Color.FromArgb(midR + 1, midG + 1, minB), Color.FromArgb(maxR, maxG, midB))) ' Lower Right Front
        node.Children(4) = New ColorOctreeNode(New ColorBoundingBox(Color.FromArgb(minR, minG, midB + 1), Color.FromArgb(midR, midG, maxB))) ' Upper Left Back
        node.Children(5) = New ColorOctreeNode(New ColorBoundingBox(Color.FromArgb(midR + 1, minG, midB + 1), Color.FromArgb(maxR, midG, maxB))) ' Upper Right Back
        node.Children(6) = New ColorOctreeNode(New ColorBoundingBox(Color.FromArgb(minR, midG + 1, midB + 1), Color.FromArgb(midR, maxG, maxB))) ' Lower Left Back
        node.Children(7) = New ColorOctreeNode(New ColorBoundingBox(Color.FromArgb(midR + 1, midG + 1, midB + 1), Color.FromArgb(maxR, maxG, maxB))) ' Lower Right Back
    End Sub

    ' Redistribute the points in a node to its children
    Private Sub RedistributePoints(ByVal node As ColorOctreeNode)
        ' The colours are copied before Clear, because re-inserting them fills the children rather
        ' than this list.
        Dim points As List(Of Color) = New List(Of Color)(node.Points)
        node.Points.Clear()

        For Each point As Color In points
            For Each child As ColorOctreeNode In node.Children
                Me.InsertPoint(child, point)
            Next
        Next
    End Sub
End Class
