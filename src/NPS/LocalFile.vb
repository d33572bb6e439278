Imports System.IO
Public Class LocalFile
    Implements IProtocolHandler

    ''' <summary>
    ''' This returns Nothing for every uri, so this handler never supplies a stream.
    ''' </summary>
    Public Function GetStream(uri As String) As MemoryStream Implements IProtocolHandler.GetStream
        Return Nothing
    End Function
End Class
