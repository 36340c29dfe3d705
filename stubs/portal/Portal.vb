' Stand-in for the tools portal at www.tools-portal.example, which cannot be had here. The program
' reaches it through http_proxy, so each request line holds the absolute address. It serves the
' tool list and two tools, each computed from the input: dns (DNS Lookup) and url (URL Parts).

Module Portal

    Private ReadOnly Tools As String = "dns=DNS Lookup,url=URL Parts"

    Sub Main(ByVal args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim requestLine As String = reader.ReadLine()
                Do While Not String.IsNullOrEmpty(reader.ReadLine())
                Loop
                If String.IsNullOrEmpty(requestLine) Then Continue Do
                Console.WriteLine(requestLine)
                Console.Out.Flush()
                Dim status As String = "200 OK"
                Dim type As String = "text/html"
                Dim body As String = Answer(requestLine.Split(" "c)(1))
                If body Is Nothing Then
                    status = "404 Not Found"
                    body = "Not Found"
                ElseIf Not body.StartsWith("<") Then
                    type = "text/plain"
                End If
                Dim content As Byte() = Encoding.UTF8.GetBytes(body)
                Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Type: " & type & "; charset=utf-8" & vbCrLf &
                    "Content-Length: " & content.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(content, 0, content.Length)
            End Using
        Loop
    End Sub

    ' The body for a request target, or Nothing for 404. The program adds "?html&..." after the
    ' escaped input, which may hold a query of its own, so the last "?html" ends the input.
    Function Answer(ByVal target As String) As String
        Dim hostEnd As Integer = If(target.StartsWith("http://"), target.IndexOf("/", 7), 0)
        If hostEnd < 0 Then Return Nothing
        Dim path As String = target.Substring(hostEnd)
        If path = "/tools/tabslist" Then Return Tools
        Dim queryStart As Integer = path.LastIndexOf("?html")
        If queryStart < 0 OrElse Not path.StartsWith("/tools/") Then Return Nothing
        path = path.Substring(7, queryStart - 7)
        Dim slash As Integer = path.IndexOf("/")
        If slash < 0 Then Return Nothing
        Dim key As String = path.Substring(0, slash)
        Dim input As String = Uri.UnescapeDataString(path.Substring(slash + 1))
        Dim title As String = Nothing
        For Each tool As String In Tools.Split(","c)
            If tool.StartsWith(key & "=") Then title = tool.Substring(key.Length + 1)
        Next
        If title Is Nothing Then Return Nothing
        Dim lines As String
        If input.Length = 0 Then
            lines = "<p>Enter a URL or host name.</p>"
        ElseIf key = "dns" Then
            lines = Lookup(input)
        Else
            lines = Parts(input)
        End If
        Return "<html><head><title>" & title & "</title></head><body><h1>" & title & ": " & WebUtility.HtmlEncode(input) & "</h1>" & lines & "</body></html>"
    End Function

    Function Lookup(ByVal input As String) As String
        Dim url As Uri = Nothing
        Dim host As String = input
        If input.Contains("://") AndAlso Uri.TryCreate(input, UriKind.Absolute, url) Then host = url.Host
        Try
            Dim lines As String = "<ul>"
            For Each address As IPAddress In Dns.GetHostAddresses(host)
                lines &= "<li>" & address.ToString() & "</li>"
            Next
            Return lines & "</ul>"
        Catch ex As Exception
            Return "<p>" & WebUtility.HtmlEncode(host) & " does not resolve.</p>"
        End Try
    End Function

    Function Parts(ByVal input As String) As String
        Dim url As Uri = Nothing
        If Not Uri.TryCreate(If(input.Contains("://"), input, "http://" & input), UriKind.Absolute, url) Then
            Return "<p>" & WebUtility.HtmlEncode(input) & " is no URL.</p>"
        End If
        Return "<ul><li>scheme: " & url.Scheme & "</li><li>host: " & url.Host & "</li><li>port: " & url.Port &
            "</li><li>path: " & WebUtility.HtmlEncode(url.AbsolutePath) & "</li><li>query: " & WebUtility.HtmlEncode(url.Query) & "</li></ul>"
    End Function

End Module
