' Event data for a dragged color swatch: the drop point, whether it is outside the palette, and a
' Delete flag handlers can set.
Imports System.Text.Json.Nodes
Imports KGySoft.Drawing.Imaging

Public Class ColorSwatchQueryDeleteArgs
    Inherits EventArgs
    ''' <summary>
    ''' The drag event args Point property
    ''' </summary>
    Public DragPoint As Point
    Public IsOutsidePalette As Boolean
    Public Delete As Boolean
    Public Sub New(ByVal DragPoint As Point, ByVal IsOutsidePalette As Boolean, ByRef Delete As Boolean)
        MyBase.New()
        Me.DragPoint = DragPoint
        Me.IsOutsidePalette = IsOutsidePalette
        ' Delete is copied from the ByRef argument, so later changes to this field do not reach
        ' the caller's variable.
        Me.Delete = Delete
    End Sub
End Class
