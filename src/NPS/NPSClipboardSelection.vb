' Bundles a copied selection's image, mask and outline points, and disposes both bitmaps together.
Imports System.Drawing

''' <summary>
''' Represents a selection copied to the clipboard.
''' </summary>
<Serializable()> _
Public Class NPSClipboardSelection
    Implements IDisposable
    Public img As Bitmap
    Public mask As Bitmap
    Public points As List(Of Point)
    Public Sub New(img As Bitmap, mask As Bitmap, points As List(Of Point))
        Me.img = img
        Me.mask = mask
        Me.points = points
    End Sub
    ''' <summary>
    ''' Either bitmap may be Nothing; the points list is left untouched.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If img IsNot Nothing Then
            img.Dispose()
        End If
        If mask IsNot Nothing Then
            mask.Dispose()
        End If
    End Sub
End Class
