' Stand-in for the maker's IP and date-time pages (~timeuser/IP_Dates/ip.php and datetimeutc.php),
' which sTools.onlineDateTime reads. A path ending in ip.php answers the caller's IP address; one
' ending in datetimeutc.php answers the UTC time as year-month-day-hour-minute-second. It answers
' direct requests and, as an HTTP proxy (http_proxy), requests for the addresses the code names.
' Where it may bind UDP port 123 of the host, it also answers NTP requests with the UTC time.
' Usage: IpDatePages.exe [host (default $GNX_HOST or 127.0.0.1)] [port (default 8088)]
Module IpDatePages
    Sub Main(args As String())
        Dim host As String = If(args.Length > 0, args(0), If(Environment.GetEnvironmentVariable("GNX_HOST"), "127.0.0.1"))
        Dim port As Integer = If(args.Length > 1, CInt(args(1)), 8088)
        Dim listener As New TcpListener(IPAddress.Parse(host), port)
        listener.Start()
        Console.WriteLine("IpDatePages listening on " & host & ":" & port)
        Try
            Dim ntp As New UdpClient(New IPEndPoint(IPAddress.Parse(host), 123))
            Dim ntpThread As New Threading.Thread(Sub() AnswerNtp(ntp))
            ntpThread.IsBackground = True
            ntpThread.Start()
        Catch ex As SocketException
            Console.WriteLine("IpDatePages: no NTP (" & ex.Message & ")")
        End Try
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(AddressOf Answer, client)
        Loop
    End Sub

    ' Answers each request with a 48-byte NTP reply whose transmit time, in seconds since 1900, is the UTC time.
    Private Sub AnswerNtp(ntp As UdpClient)
        Do
            Dim from As New IPEndPoint(IPAddress.Any, 0)
            ntp.Receive(from)
            Dim reply(47) As Byte
            reply(0) = &H1C
            Dim seconds As UInteger = CUInt((Date.UtcNow - New Date(1900, 1, 1)).TotalSeconds)
            For i As Integer = 0 To 3
                reply(40 + i) = CByte((seconds >> (24 - 8 * i)) And &HFF)
            Next
            ntp.Send(reply, reply.Length, from)
        Loop
    End Sub

    Private Sub Answer(state As Object)
        Using client As TcpClient = CType(state, TcpClient)
            Try
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream)
                ' The request line is "GET <path or absolute URL> HTTP/1.x"; the headers are read and ignored.
                Dim target As String = reader.ReadLine().Split(" "c)(1)
                Do While reader.ReadLine() <> ""
                Loop
                Dim path As String = If(target.StartsWith("/"), target, New Uri(target).AbsolutePath)
                Dim status As String = "200 OK", body As String
                If path.EndsWith("ip.php") Then
                    body = CType(client.Client.RemoteEndPoint, IPEndPoint).Address.ToString()
                ElseIf path.EndsWith("datetimeutc.php") Then
                    body = Date.UtcNow.ToString("yyyy-M-d-H-m-s")
                Else
                    status = "404 Not Found" : body = ""
                End If
                Dim bytes As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.0 " & status & vbCrLf & "Content-Type: text/plain" & vbCrLf &
                    "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & body)
                stream.Write(bytes, 0, bytes.Length)
            Catch ex As Exception
                Console.WriteLine("IpDatePages: " & ex.Message)
            End Try
        End Using
    End Sub
End Module
