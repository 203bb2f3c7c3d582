' Stand-in for the web hosts the program talks to (its help host, the shop). Clients reach it
' through the http_proxy setting, so requests come as "GET http://host/path HTTP/1.1".
' It serves the files under site/<host>/<path> as they are ("/" is index.html).
' Usage: stubserver <port> [site folder]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module Server

    Private site As String

    Sub Main(ByVal args As String())
        site = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "site"))
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("stub server on 127.0.0.1:" & args(0) & ", site " & site)
        Do
            Dim client = listener.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Answer(client))
        Loop
    End Sub

    Private Sub Answer(ByVal client As TcpClient)
        Using client
            Dim stream = client.GetStream()
            Dim reader As New StreamReader(stream, Encoding.ASCII)
            Dim requestLine = reader.ReadLine()
            Dim host = ""
            Dim header = reader.ReadLine()
            Do While Not String.IsNullOrEmpty(header)
                If header.StartsWith("Host:", StringComparison.OrdinalIgnoreCase) Then host = header.Substring(5).Trim()
                header = reader.ReadLine()
            Loop
            If requestLine Is Nothing Then Return
            Dim target = requestLine.Split(" "c)(1)
            Dim url = New Uri(If(target.StartsWith("/"), "http://" & host & target, target))
            Dim status = "200 OK"
            Dim body = Page(url)
            If body Is Nothing Then
                status = "404 Not Found"
                body = Encoding.UTF8.GetBytes("<HTML><BODY>Not found: " & WebUtility.HtmlEncode(url.AbsoluteUri) & "</BODY></HTML>")
            End If
            Dim head = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Type: text/html; charset=utf-8" & vbCrLf &
                                               "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
            stream.Write(head, 0, head.Length)
            stream.Write(body, 0, body.Length)
        End Using
    End Sub

    ''' <summary>The page for url, or Nothing when there is none.</summary>
    Private Function Page(ByVal url As Uri) As Byte()
        Dim file = Path.Combine(site, url.Host & Uri.UnescapeDataString(url.AbsolutePath))
        If url.AbsolutePath.EndsWith("/") Then file = Path.Combine(file, "index.html")
        If Not Path.GetFullPath(file).StartsWith(Path.GetFullPath(site)) OrElse Not IO.File.Exists(file) Then Return Nothing
        Return IO.File.ReadAllBytes(file)
    End Function
End Module
