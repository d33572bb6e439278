' Holds an empty smooth-scroll entry point and a private helper that writes one line of text over
' a TCP connection to a local port.
Imports System.IO
Imports System.Net.Sockets

Module mdlScroll
    Public Sub EnableSmoothScroll()
    End Sub


    Private Sub SendRequest(ByVal uri As String, ByVal data As String)
        Using client As New TcpClient()
            client.Connect("127.0.0.1", 59243)
            Using writer As New StreamWriter(client.GetStream())
                writer.WriteLine(data)
            End Using
        End Using
    End Sub
End Module
