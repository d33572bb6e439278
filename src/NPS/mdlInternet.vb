Imports System.Net
Imports System.Net.Http
Imports System.Security

''' <summary>
''' Internet-related procedures.
''' </summary>
Module mdlInternet

    ''' <summary>
    ''' Downloads a string from a URL and returns it.
    ''' </summary>
    ''' <param name="url">URL of plaintext file to download.</param>
    Public Function DownloadURL(url As String) As String

        Dim wc As New WebClient
        Dim stream As IO.Stream = wc.OpenRead(url)
        Dim reader As New IO.StreamReader(stream)
        Dim content As String = ""
        Dim ln As String = ""

        Try
        ' Blank lines after the first are skipped, and every kept line ends with vbNewLine. The
        ' body runs once before EndOfStream is checked.
        ln = reader.ReadLine()
        content = ln + vbNewLine
        Do
            ln = reader.ReadLine
            If ln <> "" Then
                content = content + ln + vbNewLine
            End If
        Loop Until reader.EndOfStream
        Finally
        reader.Close()
        wc.Dispose()
        End Try
        DownloadURL = content

    End Function

    ''' <summary>
    ''' Sends an HTTP POST request and returns the response.
    ''' </summary>
    ''' <param name="URL">URL to POST (ex: javascript)</param>
    ''' <param name="PostData">Post value(s)</param>
    ''' <returns>HttpWebResponse</returns>
    Public Function SendHTTPPost(ByVal URL As String, ByVal PostData As String) As HttpWebResponse

        ' Any failure jumps to L0 and returns Nothing, so callers must check for Nothing. This
        ' covers a bad URL, a failed write, or an error status, which GetResponse raises as an
        ' exception.
        On Error GoTo L0

        Dim request As WebRequest = WebRequest.Create(URL)
            request.Method = "POST"

            ' Create POST data and convert it to a byte array.
        Dim postData_bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(PostData)

            ' Set the ContentType property of the WebRequest.
            request.ContentType = "application/x-www-form-urlencoded"

            ' Set the ContentLength property of the WebRequest.
            request.ContentLength = postData_bytes.Length

            ' Get the request stream.
            Dim dataStream As IO.Stream = request.GetRequestStream()

            ' Write the data to the request stream.
            dataStream.Write(postData_bytes, 0, postData_bytes.Length)

            ' Close the Stream object.
            dataStream.Close()

        ' The body must be written and its stream closed before GetResponse. ContentLength is the
        ' UTF-8 byte count, so multi-byte characters still match it.
        Return CType(request.GetResponse(), HttpWebResponse)

        L0:

        If dataStream IsNot Nothing Then dataStream.Close()
        Return Nothing

    End Function

    ''' <summary>
    ''' Connects to a URL, returning whether or not a connection could be established.
    ''' </summary>
    ''' <param name="URL">URL to ping</param>
    ''' <returns>Whether or not a connection could be established.</returns>
    Public Function PingURL(ByVal URL As String) As Boolean
        ' A new client is made per call and always disposed in Finally.
        Dim hcl = New Net.Http.HttpClient
        Dim req As Net.Http.HttpRequestMessage = Nothing
        Try
            ' A relative or malformed URL makes the Uri constructor throw, which also returns
            ' False.
            req = New Net.Http.HttpRequestMessage(Net.Http.HttpMethod.Get, New Uri(URL))
            ' Timeout must be set before the first Send. A server that takes more than 20 seconds
            ' counts as unreachable.
            hcl.Timeout = New TimeSpan(0, 0, 20)
            ' Any non-2xx status throws here, so a server that answers with an error also gives
            ' False.
            hcl.SendAsync(req).GetAwaiter().GetResult().EnsureSuccessStatusCode()
            Return True
        Catch ex As Exception
            Return False
        Finally
            hcl.Dispose()
        End Try
    End Function

    Public Function EscapeHTML(ByVal Text As String) As String
        ' & must be replaced first. Otherwise the & inside the &lt; and &gt; added next would be
        ' escaped again.
        Return Replace(Replace(Replace(Text, "&", "&amp;"), "<", "&lt;"), ">", "&gt;")
    End Function

    Public Function ConvertURLSlashes(ByVal Text As String) As String
        Return Replace(Text, "\", "/")
    End Function

    Public Function ConvertURLToFilesystem(ByVal Text As String) As String
        ' Only %20 is decoded. Other percent escapes are kept as they are.
        Return Replace(Replace(Text, "/", "\"), "%20", " ")
    End Function

    Public Sub LaunchURL(url As String)

        ' A relative or malformed address throws UriFormatException before anything is launched.
        Dim usrUri As New Uri(url)
        ' File URIs and local paths are refused, so only remote addresses reach ShellExecute.
        If usrUri.IsFile = True Then
            Throw New ArgumentException("The specified URL is a local file and cannot be executed")
        End If


            ShellExecute(url)

    End Sub

    ''' <summary>
    ''' Launches an NPS online resource.
    ''' </summary>
    ''' <param name="Action">Action to launch.</param>
    ''' <param name="Parameters">Additional parameters (excluding version)</param>
    ''' <param name="UseInternalBrowser">Whether or not to use the internal browser.</param>
    Public Sub LaunchNPSOnline(Optional ByVal Action As String = "", Optional ByVal Parameters As String = "", Optional ByVal UseInternalBrowser As Boolean = False)

        Dim URL As String

        ' The %VER% placeholder is only present when neither Action nor Parameters is given.
        ' Otherwise the Replace below changes nothing.
        If Action = "" And Parameters = "" Then
            URL = "http://portal.example/portal.php?action=nps.online" & "&version=%VER%"
        ElseIf Parameters = "" Then
            URL = "http://portal.example/portal.php?action=nps." & Action
        Else
            URL = "http://portal.example/portal.php?action=nps." & Action & "&" & Parameters
        End If

        ' Revision is padded to two digits. For example, version 2.1 with revision 5 gives 2.1.05,
        ' and revision 123 stays 123.
        URL = Replace(URL, "%VER%", My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & As2Digit(My.Application.Info.Version.Revision))

        If UseInternalBrowser Then
            ShowBrowserWindow(URL, 660, 500, Nothing, False, True, False, False, False)
        Else
            LaunchURL(URL)
        End If

    End Sub

    ''' <summary>
    ''' Parses links in the head element that reference a Zentavia theme.
    ''' </summary>
    ''' <param name="head">HTML head element</param>
    ''' <returns>The absolute URL (if it is remote) or file path (if it is local) to the theme.</returns>
    Public Function GetZentaviaThemeOverride(ByVal head As HtmlElement) As String

        ' The whole head is lowercased first, so the returned path is lowercase too.
        For Each ln In head.InnerHtml.ToLower.Split(vbLf)
            If ln.Contains("x-zentavia-theme-overrides") Then
                ' Splitting on =, <, > and spaces leaves attribute values as pieces, still wrapped
                ' in double quotes, which Trim then removes.
                For Each section In ln.Split(New Char() {"="c, "<"c, ">"c, " "c})
                    ' The first piece containing .ncss on the first matching line wins. No match
                    ' returns an empty string.
                    If section.Contains(".ncss") Then
                        Return section.Trim(ChrW(34))
                    End If
                Next
            End If
        Next

        Return ""

    End Function

End Module
