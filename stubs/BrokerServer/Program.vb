' Stand-in for the broker's web site, used for running and testing the program here.
' It listens as an HTTP proxy on 127.0.0.1, accepts CONNECT to www.td.com and webbroker.td.com,
' speaks TLS as that host and serves the pages and endpoints built in Site.vb.
' Usage: BrokerServer.exe PORT PFXFILE PFXPASSWORD DATAFILE

Module Program

    ''' <summary>One answer: status, content type, body text and the Set-Cookie values to send.</summary>
    Public Class Reply
        Public Status As Integer
        Public ContentType As String
        Public Body As String
        Public Cookies As New List(Of String)
    End Class

    Private Certificate As X509Certificate2

    Sub Main(args As String())
        If args.Length <> 4 Then
            Console.Error.WriteLine("usage: BrokerServer.exe PORT PFXFILE PFXPASSWORD DATAFILE")
            Environment.Exit(2)
        End If
        Site.LoadData(args(3))
        Certificate = New X509Certificate2(args(1), args(2))
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0), CultureInfo.InvariantCulture))
        listener.Start()
        Console.WriteLine("Broker stand-in listening on 127.0.0.1:" & args(0))
        Do
            Dim client = listener.AcceptTcpClient()
            Dim worker As New Thread(AddressOf HandleConnection)
            worker.IsBackground = True
            worker.Start(client)
        Loop
    End Sub

    ''' <summary>Serves one proxy connection: the CONNECT request, then HTTP/1.1 requests over TLS.</summary>
    Sub HandleConnection(state As Object)
        Dim client = CType(state, TcpClient)
        Try
            Using client
                Dim net = client.GetStream()
                Dim requestLine = ReadLine(net)
                If requestLine Is Nothing Then Return
                ReadHeaders(net)
                Dim parts = requestLine.Split(" "c)
                Dim host = ""
                If parts.Length = 3 AndAlso parts(0) = "CONNECT" Then host = parts(1).Split(":"c)(0).ToLowerInvariant()
                If host <> "www.td.com" AndAlso host <> "webbroker.td.com" Then
                    Log(parts(0), If(parts.Length > 1, parts(1), ""), "-", 502)
                    WriteReply(net, Site.Page(502, "Bad Gateway", "Only www.td.com and webbroker.td.com are served here."), False)
                    Return
                End If
                Dim established = Encoding.ASCII.GetBytes("HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
                net.Write(established, 0, established.Length)
                Using ssl As New SslStream(net, False)
                    ssl.AuthenticateAsServer(Certificate, False, SslProtocols.Tls12 Or SslProtocols.Tls11 Or SslProtocols.Tls, False)
                    Dim input As New BufferedStream(ssl)
                    Do
                        Dim line = ReadLine(input)
                        If line Is Nothing Then Exit Do
                        If line = "" Then Continue Do
                        Dim headers = ReadHeaders(input)
                        Dim length = 0
                        ' Only a Content-Length body is read here; a body sent with
                        ' Transfer-Encoding chunked is not decoded, while a standard HTTP/1.1
                        ' server must accept chunked request bodies.
                        If headers.ContainsKey("content-length") Then length = Integer.Parse(headers("content-length"), CultureInfo.InvariantCulture)
                        Dim body = Encoding.UTF8.GetString(ReadExactly(input, length))
                        Dim request = line.Split(" "c)
                        Dim reply = Site.Handle(host, request(0), request(1), headers, body)
                        Log(request(0), host, request(1), reply.Status)
                        ' Every reply here says keep-alive and the loop reads on even after a
                        ' request with Connection close, where a standard HTTP/1.1 server closes
                        ' the connection after that reply.
                        WriteReply(ssl, reply, True)
                    Loop
                End Using
            End Using
        Catch ex As IOException
            ' The client closed the connection.
        Catch ex As Exception
            Console.WriteLine("connection error: " & ex.Message)
        End Try
    End Sub

    Sub Log(method As String, host As String, path As String, status As Integer)
        Console.WriteLine($"{method} {host} {path} {status}")
    End Sub

    ''' <summary>Reads one line ending in LF (a CR before it is dropped); Nothing at the end of the stream.</summary>
    Function ReadLine(stream As Stream) As String
        Dim bytes As New List(Of Byte)
        Do
            Dim b = stream.ReadByte()
            If b < 0 Then Return If(bytes.Count = 0, Nothing, Encoding.ASCII.GetString(bytes.ToArray()))
            If b = 10 Then Exit Do
            bytes.Add(CByte(b))
        Loop
        If bytes.Count > 0 AndAlso bytes(bytes.Count - 1) = 13 Then bytes.RemoveAt(bytes.Count - 1)
        Return Encoding.ASCII.GetString(bytes.ToArray())
    End Function

    ''' <summary>Reads header lines up to the empty line; names in lower case, repeated ones joined with "; ".</summary>
    Function ReadHeaders(stream As Stream) As Dictionary(Of String, String)
        Dim headers As New Dictionary(Of String, String)
        Do
            Dim line = ReadLine(stream)
            If line Is Nothing OrElse line = "" Then Exit Do
            Dim colon = line.IndexOf(":"c)
            If colon <= 0 Then Continue Do
            Dim name = line.Substring(0, colon).Trim().ToLowerInvariant()
            Dim value = line.Substring(colon + 1).Trim()
            If headers.ContainsKey(name) Then headers(name) &= "; " & value Else headers(name) = value
        Loop
        Return headers
    End Function

    Function ReadExactly(stream As Stream, count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim done = 0
        While done < count
            Dim n = stream.Read(buffer, done, count - done)
            If n <= 0 Then Throw New IOException("Connection closed inside a request body")
            done += n
        End While
        Return buffer
    End Function

    Sub WriteReply(stream As Stream, reply As Reply, keepAlive As Boolean)
        Dim body = Encoding.UTF8.GetBytes(reply.Body)
        Dim head As New StringBuilder
        head.Append($"HTTP/1.1 {reply.Status} {ReasonPhrase(reply.Status)}{vbCrLf}")
        head.Append($"Content-Type: {reply.ContentType}{vbCrLf}")
        head.Append($"Content-Length: {body.Length}{vbCrLf}")
        For Each cookie In reply.Cookies
            head.Append($"Set-Cookie: {cookie}{vbCrLf}")
        Next
        head.Append($"Connection: {If(keepAlive, "keep-alive", "close")}{vbCrLf}{vbCrLf}")
        Dim data As New MemoryStream
        Dim headBytes = Encoding.ASCII.GetBytes(head.ToString())
        data.Write(headBytes, 0, headBytes.Length)
        data.Write(body, 0, body.Length)
        stream.Write(data.ToArray(), 0, CInt(data.Length))
        stream.Flush()
    End Sub

    Function ReasonPhrase(status As Integer) As String
        Select Case status
            Case 200 : Return "OK"
            Case 401 : Return "Unauthorized"
            Case 403 : Return "Forbidden"
            Case 404 : Return "Not Found"
            Case Else : Return "Bad Gateway"
        End Select
    End Function

End Module
