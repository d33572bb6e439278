' Stands in for the vendor's update, feedback and online-help server (the addresses NPSURL names).
' A small HTTP server on 127.0.0.1 that answers from its own data folder:
'   services/update.ndoc?ver=...   the update check of mdlUpdater (data/update.ini, CRLF lines)
'   downloads/<file>               the update payload named there
'   ui/update/update.ncms, ui/feedback/feedback.ncms, help/..., portal.php   plain pages
'   ui/redir.ncms?url=...          a redirect to url
'   npsonline/feedback.php, services/feedback.ndoc   feedback posts, kept in memory and in data/feedback/
' NPS is pointed at it by the [URLs] section of paths.ini (Update=http://127.0.0.1:PORT/services/update.ndoc ...).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading

Namespace NPSServer

    Public Class StandInServer
        Implements IDisposable

        Private ReadOnly Listener As New HttpListener
        Private ReadOnly DataFolder As String
        Private Worker As Thread

        Public ReadOnly Property Port As Integer
        Public ReadOnly Property Prefix As String
        ''' <summary>Bodies of the feedback posts received.</summary>
        Public ReadOnly Property Feedback As New List(Of String)

        Public Sub New(DataFolder As String, Optional Port As Integer = 0)
            Me.DataFolder = DataFolder
            If Port = 0 Then
                Dim probe As New TcpListener(IPAddress.Loopback, 0)
                probe.Start()
                Port = CType(probe.LocalEndpoint, IPEndPoint).Port
                probe.Stop()
            End If
            Me.Port = Port
            Prefix = "http://127.0.0.1:" & Port & "/"
            Listener.Prefixes.Add(Prefix)
        End Sub

        ''' <summary>The [URLs] lines of paths.ini that point NPS at this server.</summary>
        Public Function URLSettings() As Dictionary(Of String, String)
            Return New Dictionary(Of String, String) From {
                {"Update", Prefix & "services/update.ndoc"},
                {"UpdateFormUI", Prefix & "ui/update/update.ncms"},
                {"Portal", Prefix & "portal.php"},
                {"FeedbackForm", Prefix & "npsonline/feedback.php"},
                {"FeedbackForm2", Prefix & "services/feedback.ndoc"},
                {"FeedbackFormUI", Prefix & "ui/feedback/feedback.ncms"},
                {"OnlineHelp", Prefix & "help/"},
                {"uiredir", Prefix & "ui/redir.ncms?url="}
            }
        End Function

        Public Sub Start()
            Listener.Start()
            Worker = New Thread(AddressOf Serve) With {.IsBackground = True, .Name = "NPSServer"}
            Worker.Start()
        End Sub

        Public Sub [Stop]()
            If Listener.IsListening Then Listener.Stop()
            Listener.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            [Stop]()
        End Sub

        Private Sub Serve()
            While Listener.IsListening
                Dim ctx As HttpListenerContext
                Try
                    ctx = Listener.GetContext()
                Catch ex As Exception
                    Exit While
                End Try
                Try
                    Answer(ctx)
                Catch ex As Exception
                    Try
                        Send(ctx, 500, "text/plain", ex.Message)
                    Catch
                    End Try
                End Try
            End While
        End Sub

        Private Sub Answer(ctx As HttpListenerContext)
            Dim path As String = ctx.Request.Url.AbsolutePath.TrimStart("/"c).ToLowerInvariant()
            Dim query = ctx.Request.QueryString
            Select Case True
                Case path = "services/update.ndoc"
                    Send(ctx, 200, "text/plain", UpdateAnswer(query("ver")))
                Case path.StartsWith("downloads/")
                    Dim f As String = IO.Path.Combine(DataFolder, IO.Path.GetFileName(ctx.Request.Url.AbsolutePath))
                    If File.Exists(f) Then
                        Send(ctx, 200, "application/octet-stream", File.ReadAllBytes(f))
                    Else
                        Send(ctx, 404, "text/plain", "Not found")
                    End If
                Case path = "ui/redir.ncms"
                    ctx.Response.Redirect(query("url"))
                    ctx.Response.Close()
                Case path = "npsonline/feedback.php", path = "services/feedback.ndoc"
                    Dim body As String
                    Using r As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                        body = r.ReadToEnd()
                    End Using
                    If body = "" Then body = ctx.Request.Url.Query
                    SyncLock Feedback
                        Feedback.Add(body)
                    End SyncLock
                    Try
                        Dim dir As String = IO.Path.Combine(DataFolder, "feedback")
                        Directory.CreateDirectory(dir)
                        File.WriteAllText(IO.Path.Combine(dir, Date.Now.ToString("yyyyMMdd-HHmmss-fff") & ".txt"), body)
                    Catch
                    End Try
                    Send(ctx, 200, "text/plain", "OK")
                Case path = "ui/update/update.ncms"
                    Send(ctx, 200, "text/html", Page("Update", "State: " & WebUtility.HtmlEncode(If(query("state"), "")) & " — version " & WebUtility.HtmlEncode(If(query("version"), ""))))
                Case path = "ui/feedback/feedback.ncms"
                    Send(ctx, 200, "text/html", Page("Feedback", "<form method=""post"" action=""/services/feedback.ndoc""><input id=""title"" name=""title""><textarea id=""description"" name=""description""></textarea><textarea id=""stepstoreproduce"" name=""steps""></textarea><input type=""submit""></form>"))
                Case path = "help" OrElse path.StartsWith("help/")
                    Send(ctx, 200, "text/html", Page("NPS Help", "Topic: " & WebUtility.HtmlEncode(path.Substring(4).TrimStart("/"c))))
                Case path = "portal.php"
                    Send(ctx, 200, "text/html", Page("NPS", "Action: " & WebUtility.HtmlEncode(If(query("action"), ""))))
                Case Else
                    Send(ctx, 404, "text/plain", "Not found")
            End Select
        End Sub

        ''' <summary>
        ''' The update check's answer: a first line of text, then key=value lines. A client whose
        ''' version is older than the one in update.ini gets version, build, description, url and md5;
        ''' any other client gets the first line alone, which means "no update".
        ''' </summary>
        Private Function UpdateAnswer(ClientVersion As String) As String
            Dim ini = ReadIni(IO.Path.Combine(DataFolder, "update.ini"))
            Dim offered As String = Value(ini, "Version")
            If offered = "" OrElse Not IsNewer(offered, If(ClientVersion, "")) Then
                Return "No update is available"
            End If
            Dim fileName As String = Value(ini, "File")
            Dim md5 As String = Value(ini, "MD5")
            If md5 = "" AndAlso File.Exists(IO.Path.Combine(DataFolder, fileName)) Then md5 = FileMD5(IO.Path.Combine(DataFolder, fileName))
            Return String.Join(vbCrLf, {
                If(Value(ini, "DescText") <> "", Value(ini, "DescText"), "An update is available"),
                "version=" & offered,
                "build=" & If(Value(ini, "Build") <> "", Value(ini, "Build"), "0"),
                "description=" & Value(ini, "Description"),
                "url=" & If(Value(ini, "URL") <> "", Value(ini, "URL"), Prefix & "downloads/" & fileName),
                "md5=" & md5,
                "setupcommandlineargs=" & Value(ini, "SetupCommandLineArgs")})
        End Function

        ''' <summary>Compares Major.Minor.Revision (a fourth part, the build, is left out).</summary>
        Private Shared Function IsNewer(Offered As String, Client As String) As Boolean
            Dim a = VersionParts(Offered), b = VersionParts(Client)
            For i = 0 To 2
                If a(i) <> b(i) Then Return a(i) > b(i)
            Next
            Return False
        End Function

        Private Shared Function VersionParts(v As String) As Integer()
            Dim parts = v.Split("."c)
            Dim r(2) As Integer
            For i = 0 To Math.Min(2, parts.Length - 1)
                Integer.TryParse(parts(i), r(i))
            Next
            Return r
        End Function

        Private Shared Function FileMD5(f As String) As String
            Using m As MD5 = MD5.Create(), s As FileStream = File.OpenRead(f)
                Return BitConverter.ToString(m.ComputeHash(s)).Replace("-", "").ToLowerInvariant()
            End Using
        End Function

        Private Shared Function ReadIni(f As String) As Dictionary(Of String, String)
            Dim d As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            If Not File.Exists(f) Then Return d
            For Each line In File.ReadAllLines(f)
                Dim t = line.Trim()
                If t = "" OrElse t.StartsWith(";") OrElse t.StartsWith("[") Then Continue For
                Dim i = t.IndexOf("="c)
                If i > 0 Then d(t.Substring(0, i).Trim()) = t.Substring(i + 1).Trim()
            Next
            Return d
        End Function

        Private Shared Function Value(d As Dictionary(Of String, String), key As String) As String
            Dim v As String = Nothing
            Return If(d.TryGetValue(key, v), v, "")
        End Function

        Private Shared Function Page(Title As String, Body As String) As String
            Return "<!DOCTYPE html><html><head><title>" & Title & "</title><link rel=""x-zentavia-theme-overrides"" href=""theme.css""></head><body><h1>" & Title & "</h1><p>" & Body & "</p></body></html>"
        End Function

        Private Shared Sub Send(ctx As HttpListenerContext, Status As Integer, ContentType As String, Body As String)
            Send(ctx, Status, ContentType & "; charset=utf-8", Encoding.UTF8.GetBytes(Body))
        End Sub

        Private Shared Sub Send(ctx As HttpListenerContext, Status As Integer, ContentType As String, Body As Byte())
            ctx.Response.StatusCode = Status
            ctx.Response.ContentType = ContentType
            ctx.Response.ContentLength64 = Body.Length
            ctx.Response.OutputStream.Write(Body, 0, Body.Length)
            ctx.Response.Close()
        End Sub
    End Class

    Module Program
        ''' <summary>
        ''' NPSServer.exe [port] [data folder]: serves until Enter is pressed (or the process ends)
        ''' and prints the [URLs] section to put into NPS's paths.ini.
        ''' </summary>
        Sub Main(args As String())
            Dim port As Integer = 8765
            If args.Length > 0 Then Integer.TryParse(args(0), port)
            Dim data As String = If(args.Length > 1, args(1), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data"))
            Using srv As New StandInServer(data, port)
                srv.Start()
                Console.WriteLine("[URLs]")
                For Each kv In srv.URLSettings()
                    Console.WriteLine(kv.Key & "=" & kv.Value)
                Next
                Console.Out.Flush()
                If Console.IsInputRedirected Then
                    Thread.Sleep(Timeout.Infinite)
                Else
                    Console.ReadLine()
                End If
            End Using
        End Sub
    End Module

End Namespace
