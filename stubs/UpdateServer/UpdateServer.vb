' Stand-in for the update server that frmUpdate asks for files/AppUpdate.xml. It serves the
' AppUpdate.xml file it is given, read anew for each request, on 127.0.0.1 at the given port.
' The program reaches it through http_proxy=http://127.0.0.1:<port>, so requests arrive as
' "GET http://www.sydera.example/files/AppUpdate.xml"; any other path gets 404.
'
' Usage: mono UpdateServer.exe <port> <AppUpdate.xml>
Module UpdateServer

    Sub Main(ByVal args As String())
        If args.Length <> 2 Then
            Console.Error.WriteLine("Usage: UpdateServer.exe <port> <AppUpdate.xml>")
            Environment.Exit(2)
        End If
        Dim sFile As String = Path.GetFullPath(args(1))
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("Serving " & sFile & " at http://127.0.0.1:" & args(0) & "/files/AppUpdate.xml")
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Try
                    Answer(client.GetStream(), sFile)
                Catch ex As IOException
                    Console.Error.WriteLine("Request dropped: " & ex.Message)
                End Try
            End Using
        Loop
    End Sub

    Private Sub Answer(ByVal stream As NetworkStream, ByVal sFile As String)
        Dim reader As New StreamReader(stream, Text.Encoding.ASCII)
        Dim sRequest As String = reader.ReadLine()
        Do While reader.ReadLine() <> ""    ' the headers end with an empty line
        Loop
        Console.WriteLine(sRequest)
        Dim parts() As String = If(sRequest, "").Split(" "c)
        Dim sTarget As String = If(parts.Length > 1, parts(1), "")
        Dim target As Uri = Nothing
        Uri.TryCreate(New Uri("http://localhost/"), sTarget, target)

        Dim sStatus As String = "404 Not Found"
        Dim body() As Byte = Text.Encoding.ASCII.GetBytes("Not found")
        If parts(0) = "GET" AndAlso target IsNot Nothing AndAlso target.AbsolutePath = "/files/AppUpdate.xml" AndAlso File.Exists(sFile) Then
            sStatus = "200 OK"
            body = File.ReadAllBytes(sFile)
        End If
        Dim head() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.1 " & sStatus & vbCrLf &
            "Content-Type: text/xml" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(head, 0, head.Length)
        stream.Write(body, 0, body.Length)
    End Sub
End Module
