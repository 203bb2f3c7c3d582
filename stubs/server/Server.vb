' Stand-in for the web hosts the program talks to (its help host, the shop). Clients reach it
' through the http_proxy setting, so requests come as "GET http://host/path HTTP/1.1".
' It serves the files under site/<host>/<path> as they are ("/" is index.html, any query), and
' the shop's sold-items list from an orders file (see SoldItems.vb).
' Usage: stubserver <port> [site folder] [orders file, site/orders.txt] [orders a page, 5]
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Text

Module Server

    Private site As String
    Private soldItems As SoldItems
    Private Const SoldItemsPage = "http://trade.taobao.com/trade/itemlist/list_sold_items.htm"

    Sub Main(ByVal args As String())
        site = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "site"))
        soldItems = New SoldItems(If(args.Length > 2, args(2), Path.Combine(site, "orders.txt")), If(args.Length > 3, CInt(args(3)), 5))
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
            Try
                Serve(client.GetStream(), "http")
            Catch ex As Exception
                Console.Error.WriteLine(ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>Answers one request; an https one comes as CONNECT, then the request inside TLS.</summary>
    Private Sub Serve(ByVal stream As Stream, ByVal scheme As String)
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
        If requestLine.StartsWith("CONNECT ") Then
            Dim established = Encoding.ASCII.GetBytes("HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
            stream.Write(established, 0, established.Length)
            Using tls As New SslStream(stream)
                tls.AuthenticateAsServer(New X509Certificate2(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "stub.pfx"), ""))
                Serve(tls, "https")
            End Using
            Return
        End If
        Dim url = New Uri(If(target.StartsWith("/"), scheme & "://" & host & target, target))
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
    End Sub

    ''' <summary>The page for url, or Nothing when there is none.</summary>
    Private Function Page(ByVal url As Uri) As Byte()
        If url.GetLeftPart(UriPartial.Path) = SoldItemsPage Then Return Encoding.UTF8.GetBytes(soldItems.Page(url))
        Dim file = Path.Combine(site, url.Host & Uri.UnescapeDataString(url.AbsolutePath))
        If url.AbsolutePath.EndsWith("/") Then file = Path.Combine(file, "index.html")
        If Not Path.GetFullPath(file).StartsWith(Path.GetFullPath(site)) OrElse Not IO.File.Exists(file) Then Return Nothing
        Return IO.File.ReadAllBytes(file)
    End Function
End Module
