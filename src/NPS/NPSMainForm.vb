''' <summary>
''' Holds a web message's type, payload and index, and an event-argument type that carries dropped
''' file paths with their drop action.
''' </summary>
Public Class NPSWebMessage
    Public Property messageType As String
    Public Property payload As String
    Public Property index As Integer
End Class
Public Class FileDropActionEventArgs
    Inherits EventArgs

    Public Action As NPSDragDropAction
    Public Files As String()

    Public Sub New(files As String(), Action As NPSDragDropAction)
        Me.Action = Action
        Me.Files = files
    End Sub
End Class
