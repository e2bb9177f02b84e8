''' <summary>
''' STAND-IN for the two web sites that the program names (portal.example, prog-site.example), which
''' can't be reached from here. A small HTTP server on 127.0.0.1 that the program reaches through
''' the http_proxy setting: it serves the file stubs/Portal/&lt;host&gt;/&lt;path&gt; (the query is ignored),
''' answers 404 otherwise, and prints each request line.
''' Start: Portal.exe &lt;port&gt; &lt;folder of the sites&gt;
''' </summary>
Module Portal
    Sub Main(ByVal args As String())
        Dim server As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        server.Start()
        Console.WriteLine("portal stand-in on 127.0.0.1:" & args(0))
        Do
            Dim client = server.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Answer(client, args(1)))
        Loop
    End Sub

    Sub Answer(ByVal client As TcpClient, ByVal sites As String)
        Try
            Using client
                Dim stream = client.GetStream()
                Dim reader As New StreamReader(stream)
                Dim request = reader.ReadLine()
                Console.WriteLine(request)
                Do While reader.ReadLine() <> ""
                Loop
                Dim file = ""
                Dim address As Uri = Nothing
                If request IsNot Nothing AndAlso Uri.TryCreate(request.Split(" "c)(1), UriKind.Absolute, address) Then
                    file = Path.Combine(sites, address.Host, address.AbsolutePath.TrimStart("/"c))
                End If
                Dim found = IO.File.Exists(file)
                Dim body = If(found, IO.File.ReadAllBytes(file), Text.Encoding.UTF8.GetBytes("<html><head><title>404</title></head><body>Not found</body></html>"))
                Dim head = Text.Encoding.ASCII.GetBytes(If(found, "HTTP/1.0 200 OK", "HTTP/1.0 404 Not Found") & vbCrLf &
                    "Content-Type: text/html; charset=utf-8" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Catch ex As IOException
            Console.WriteLine(ex.Message)
        End Try
    End Sub
End Module
