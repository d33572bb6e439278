''' <summary>
''' Plain exception whose constructor only passes its message to the base Exception.
''' </summary>
Public Class NPSImageFormatException
    Inherits Exception

    Public Sub New(Message As String)
        MyBase.New(Message)
    End Sub
End Class
