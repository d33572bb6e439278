''' <summary>
''' Thrown by a dialog function when the user cancels and no return value can mean "canceled"
''' (InputBoxEx with blank text allowed, the color and channel pickers).
''' </summary>
Public Class DialogCanceledException
    Inherits Exception

    Public Sub New()
        MyBase.New("The dialog was canceled.")
    End Sub
End Class
