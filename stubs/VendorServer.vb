' Stand-in for the vendor's download server (http://vendor.example/...), which cannot be had here.
' Usage: Stubs.exe <folder> <port>. Listens on 127.0.0.1 only and serves the files under <folder> by
' the URL's path, 404 for any other. Setup reaches it through http_proxy, so the request lines come
' in proxy form: GET http://vendor.example/fikpro/FIKPRO.exe HTTP/1.0
Module VendorServer
    Sub Main(args As String())
        Dim root = Path.GetFullPath(args(0))
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(1)))
        listener.Start()
        Do
            Using client = listener.AcceptTcpClient(), stream = client.GetStream()
                Dim reader As New StreamReader(stream)
                Dim request = reader.ReadLine()
                Do While reader.ReadLine() <> ""
                Loop
                Dim target = If(request, "").Split(" "c)
                Dim urlPath = If(target.Length > 1, target(1), "")
                If urlPath.StartsWith("http://") Then urlPath = New Uri(urlPath).AbsolutePath
                Dim file = Path.GetFullPath(Path.Combine(root, Uri.UnescapeDataString(urlPath).TrimStart("/"c)))
                Dim found = file.StartsWith(root & Path.DirectorySeparatorChar) AndAlso IO.File.Exists(file)
                Dim body = If(found, IO.File.ReadAllBytes(file), Text.Encoding.ASCII.GetBytes("Not found"))
                Dim head = Text.Encoding.ASCII.GetBytes(If(found, "HTTP/1.0 200 OK", "HTTP/1.0 404 Not Found") & vbCrLf &
                    "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub
End Module
