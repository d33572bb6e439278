Imports System.IO

''' <summary>
''' Used to retrieve data streams for custom URI protocols.
''' </summary>
Public Interface IProtocolHandler
    ''' <summary>
    ''' The whole payload comes back as a MemoryStream, so it is held in memory at once.
    ''' </summary>
    Function GetStream(uri As String) As MemoryStream
End Interface
