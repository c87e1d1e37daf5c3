' Stand-in for the update server that frmUpdate asks for files/AppUpdate.xml. It serves the
' AppUpdate.xml file it is given, read anew for each request, on 127.0.0.1 at the given port.
' The program reaches it through http_proxy=http://127.0.0.1:<port>, so its https request arrives
' as "CONNECT www.sydera.example:443": the stand-in answers it with TLS under a self-signed
' certificate for www.sydera.example. That certificate and its key are made on the first start and
' kept in <certificate.pfx>; each start writes its public part beside it as <certificate.pem>, which
' the user's trust store must hold (cert-sync --user, see the README). Any path but
' /files/AppUpdate.xml, and any request outside TLS, gets 404.
'
' Usage: mono UpdateServer.exe <port> <AppUpdate.xml> <certificate.pfx>
Module UpdateServer

    Private Const sHost As String = "www.sydera.example"
    Private mCert As X509Certificate2

    Sub Main(ByVal args As String())
        If args.Length <> 3 Then
            Console.Error.WriteLine("Usage: UpdateServer.exe <port> <AppUpdate.xml> <certificate.pfx>")
            Environment.Exit(2)
        End If
        Dim sFile As String = Path.GetFullPath(args(1))
        Dim sPfx As String = Path.GetFullPath(args(2))
        If Not File.Exists(sPfx) Then File.WriteAllBytes(sPfx, NewCertificate())
        mCert = New X509Certificate2(sPfx, sHost)
        File.WriteAllText(Path.ChangeExtension(sPfx, ".pem"), "-----BEGIN CERTIFICATE-----" & vbLf &
            Convert.ToBase64String(mCert.RawData, Base64FormattingOptions.InsertLineBreaks) & vbLf & "-----END CERTIFICATE-----" & vbLf)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("Serving " & sFile & " as https://" & sHost & "/files/AppUpdate.xml through the proxy http://127.0.0.1:" & args(0))
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Try
                    Answer(client.GetStream(), sFile)
                Catch ex As IOException
                    Console.Error.WriteLine("Request dropped: " & ex.Message)
                Catch ex As Security.Authentication.AuthenticationException
                    Console.Error.WriteLine("TLS refused: " & ex.Message)
                End Try
            End Using
        Loop
    End Sub

    ''' <summary>A new self-signed certificate for sHost with its key, as PKCS#12 under the password sHost.</summary>
    Private Function NewCertificate() As Byte()
        Dim key As New RSACryptoServiceProvider(2048)
        Dim builder As New Mono.Security.X509.X509CertificateBuilder(3)
        builder.SerialNumber = {1}
        builder.IssuerName = "CN=" & sHost
        builder.SubjectName = "CN=" & sHost
        builder.NotBefore = Date.UtcNow.AddDays(-1)
        builder.NotAfter = Date.UtcNow.AddYears(1)
        builder.SubjectPublicKey = key
        builder.Hash = "SHA256"
        builder.Extensions.Add(New Mono.Security.X509.Extensions.SubjectAltNameExtension(Nothing, {sHost}, Nothing, Nothing))
        Dim raw() As Byte = builder.Sign(key)
        Dim p12 As New Mono.Security.X509.PKCS12()
        p12.Password = sHost
        p12.AddCertificate(New Mono.Security.X509.X509Certificate(raw))
        p12.AddPkcs8ShroudedKeyBag(key)
        Return p12.GetBytes()
    End Function

    Private Sub Answer(ByVal stream As Stream, ByVal sFile As String)
        Dim reader As New StreamReader(stream, Text.Encoding.ASCII)
        Dim sRequest As String = reader.ReadLine()
        Do While reader.ReadLine() <> ""    ' the headers end with an empty line
        Loop
        Console.WriteLine(sRequest)
        Dim parts() As String = If(sRequest, "").Split(" "c)
        Dim sTarget As String = If(parts.Length > 1, parts(1), "")
        If parts(0) = "CONNECT" AndAlso sTarget = sHost & ":443" Then
            Dim ok() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
            stream.Write(ok, 0, ok.Length)
            Using tls As New SslStream(stream)
                tls.AuthenticateAsServer(mCert)
                Answer(tls, sFile)
            End Using
            Return
        End If
        Dim target As Uri = Nothing
        Uri.TryCreate(New Uri("https://" & sHost & "/"), sTarget, target)

        Dim sStatus As String = "404 Not Found"
        Dim body() As Byte = Text.Encoding.ASCII.GetBytes("Not found")
        If parts(0) = "GET" AndAlso TypeOf stream Is SslStream AndAlso target IsNot Nothing AndAlso target.AbsolutePath = "/files/AppUpdate.xml" AndAlso File.Exists(sFile) Then
            sStatus = "200 OK"
            body = File.ReadAllBytes(sFile)
        End If
        Dim head() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.1 " & sStatus & vbCrLf &
            "Content-Type: text/xml" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(head, 0, head.Length)
        stream.Write(body, 0, body.Length)
    End Sub
End Module
