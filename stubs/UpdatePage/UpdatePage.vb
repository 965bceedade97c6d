' Stand-in for the plug-in's update page, whose host name does not resolve here. It listens on
' 127.0.0.1 and answers the page's path with the text of a version file. Clients reach it as their
' HTTP proxy (http_proxy), so the request line holds the page's whole address.
Public Module UpdatePage

    Public Const PagePath As String = "/updatecheck/operatorsdashboard.html"

    ' Arguments: the port, then the version file.
    Sub Main(ByVal args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("Update page stand-in on 127.0.0.1:" & args(0) & ", version from " & args(1))
        Serve(listener, args(1))
    End Sub

    ' Answers one request at a time, for ever; the file is read anew for each.
    Public Sub Serve(ByVal listener As TcpListener, ByVal versionFile As String)
        Do
            Using client As TcpClient = listener.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim request As String = reader.ReadLine()
                While reader.ReadLine() <> ""
                End While
                Dim found As Boolean = request IsNot Nothing AndAlso request.Contains(PagePath & " ")
                Dim body As Byte() = Encoding.ASCII.GetBytes(If(found, File.ReadAllText(versionFile).Trim(), "Not found"))
                Dim head As Byte() = Encoding.ASCII.GetBytes(If(found, "HTTP/1.0 200 OK", "HTTP/1.0 404 Not Found") & vbCrLf &
                    "Content-Type: text/plain" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub

End Module
