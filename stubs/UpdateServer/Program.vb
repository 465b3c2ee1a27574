' Stand-in for the update server at http://www.addin-updates.example, which these machines can't
' reach: mono UpdateServer.exe PORT
' It listens on 127.0.0.1 at PORT and answers GET /version.txt with the published version,
' "major.minor", read from version.txt beside it at each request. Anything else gets 404. The
' add-in reaches it through the http_proxy setting, so a request line may carry the whole address.
Module Program

    Sub Main(ByVal args() As String)
        Dim versionFile As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "version.txt")
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("Update server on 127.0.0.1:" & args(0))
        Do
            Using client As Net.Sockets.TcpClient = listener.AcceptTcpClient()
                Dim stream As IO.Stream = client.GetStream()
                Dim reader As New IO.StreamReader(stream)
                Dim request() As String = Split(reader.ReadLine() & "  ", " ")
                Do While reader.ReadLine() <> ""
                Loop
                Dim status As String = "404 Not Found"
                Dim body As String = "Not found"
                If request(0) = "GET" AndAlso New Uri(New Uri("http://127.0.0.1/"), request(1)).AbsolutePath = "/version.txt" Then
                    status = "200 OK"
                    body = IO.File.ReadAllText(versionFile).Trim()
                End If
                Console.WriteLine(request(0) & " " & request(1) & " " & status)
                Dim reply() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.0 " & status & vbCrLf & "Content-Type: text/plain" & vbCrLf & _
                    "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & body)
                stream.Write(reply, 0, reply.Length)
            End Using
        Loop
    End Sub

End Module
