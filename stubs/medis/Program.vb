' Stand-in for the MEDIS download server (an outside server). It answers the program's requests
' for h<yyyyMMdd>.lzh, which reach it as a proxy through http_proxy, from a folder of archives,
' with Last-Modified; any other day gets 404.
'   mono MedisServer.exe <folder of archives> <port>
Module Program

    Sub Main(ByVal args() As String)
        Dim folder As String = args(0)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(1)))
        listener.Start()
        Do
            ' A connection that fails (the program closes a response without reading its body, a
            ' probe connects and sends nothing) ends, not the server.
            Try
                Using client As TcpClient = listener.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
                    Dim reader As New StreamReader(stream, Encoding.ASCII)
                    ' "GET http://host/path/h20261201.lzh HTTP/1.1": the archive is the last part of the path.
                    Dim target As String = reader.ReadLine().Split(" "c)(1)
                    Do While reader.ReadLine() <> ""
                    Loop
                    Dim name As String = target.Substring(target.LastIndexOf("/"c) + 1)
                    Dim file As String = Path.Combine(folder, name)
                    Dim head As String
                    Dim body() As Byte = New Byte() {}
                    If name Like "h########.lzh" AndAlso IO.File.Exists(file) Then
                        body = IO.File.ReadAllBytes(file)
                        head = "HTTP/1.1 200 OK" & vbCrLf & "Content-Type: application/octet-stream" & vbCrLf &
                            "Last-Modified: " & IO.File.GetLastWriteTimeUtc(file).ToString("R") & vbCrLf
                    Else
                        head = "HTTP/1.1 404 Not Found" & vbCrLf
                    End If
                    Dim bytes() As Byte = Encoding.ASCII.GetBytes(head & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                    stream.Write(bytes, 0, bytes.Length)
                    stream.Write(body, 0, body.Length)
                End Using
            Catch ex As Exception
            End Try
        Loop
    End Sub

End Module
