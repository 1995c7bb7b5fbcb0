' Stand-in for M-Lab's ndt7 speed test. The locate service
' (https://locate.measurementlab.net/v2/nearest/ndt/ndt7) names two measurement servers, with
' download and upload addresses that carry an access token it issued. Mono's HttpListener cannot
' take WebSockets, so those servers are this module's own WebSocket listener on 127.0.0.1 (a port
' the system picks, started at the first locate request): the addresses locate gives are
' ws://127.0.0.1:<port>/<machine>/ndt/v7/download|upload?access_token=..., the same under the ws
' and wss keys. A connection needs an issued token and subprotocol net.measurementlab.ndt.v7; it is
' recorded in requests.log like any request. Download: binary messages of made-up bytes, growing
' from 8 KiB, for 10 seconds, with a measurement (JSON text) every 250 ms, then a normal close.
' Upload: every message is read and counted for at most 12 seconds, the count sent back as
' measurements.
Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text

Module Ndt7

    Private Const SubProtocol As String = "net.measurementlab.ndt.v7"
    Private ReadOnly Machines As String()() = {
        New String() {"ndt-mlab1-lga01.measurement-lab.example", "New York"},
        New String() {"ndt-mlab1-iad02.measurement-lab.example", "Washington"}}
    Private ReadOnly Issued As New ConcurrentDictionary(Of String, Boolean)
    Private ReadOnly Leg As TimeSpan = TimeSpan.FromSeconds(10)
    Private _listener As TcpListener

    Friend Function Handle(context As HttpListenerContext, host As String, path As String) As Boolean
        If host <> "locate.measurementlab.net" OrElse path <> "v2/nearest/ndt/ndt7" Then Return False
        Dim results As New List(Of String)
        For Each machine In Machines
            Dim token = Guid.NewGuid().ToString("N")
            ' In this stub a token is never removed, so it stays good for any number of
            ' connections and never expires. Tokens from the real locate service do expire.
            Issued(token) = True
            Dim url = "ws://127.0.0.1:" & Port() & "/" & machine(0) & "/ndt/v7/{0}?access_token=" & token
            results.Add(String.Format("{{""machine"":""{0}"",""location"":{{""city"":""{1}"",""country"":""US""}},""urls"":{{" &
                                      """ws:///ndt/v7/download"":""{2}"",""ws:///ndt/v7/upload"":""{3}""," &
                                      """wss:///ndt/v7/download"":""{2}"",""wss:///ndt/v7/upload"":""{3}""}}}}",
                                      machine(0), machine(1), String.Format(url, "download"), String.Format(url, "upload")))
        Next
        Program.Send(context, Encoding.UTF8.GetBytes("{""results"":[" & String.Join(",", results) & "]}"), "application/json")
        Return True
    End Function

    Private Function Port() As Integer
        SyncLock Issued
            If _listener Is Nothing Then
                _listener = New TcpListener(IPAddress.Loopback, 0)
                _listener.Start()
                Dim accepting As New Threading.Thread(
                    Sub()
                        Do
                            Dim client = _listener.AcceptTcpClient()
                            Threading.Tasks.Task.Run(Sub() Serve(client))
                        Loop
                    End Sub) With {.IsBackground = True}
                accepting.Start()
            End If
            Return CType(_listener.LocalEndpoint, IPEndPoint).Port
        End SyncLock
    End Function

    ' One measurement connection: the WebSocket opening handshake, then one leg.
    Private Sub Serve(client As TcpClient)
        Using client
            Try
                Dim stream = client.GetStream()
                stream.ReadTimeout = 15000
                Dim head = ReadHead(stream)
                Dim target = head(0).Split(" "c)(1)
                Try
                    SyncLock Issued
                        File.AppendAllText(IO.Path.Combine(Program.DataFolder, "requests.log"), "GET " & target & Environment.NewLine)
                    End SyncLock
                Catch ex As IOException
                End Try
                Dim address As New Uri("http://stand-in" & target)
                Dim parts = address.AbsolutePath.TrimStart("/"c).Split(New Char() {"/"c}, 2)
                Dim token = QueryValue(address.Query, "access_token")
                Dim key = Header(head, "Sec-WebSocket-Key")
                If Not Machines.Any(Function(m) m(0) = parts(0)) OrElse parts.Length < 2 OrElse
                   (parts(1) <> "ndt/v7/download" AndAlso parts(1) <> "ndt/v7/upload") OrElse
                   key = "" OrElse Not Header(head, "Sec-WebSocket-Protocol").Contains(SubProtocol) OrElse Not Issued.ContainsKey(token) Then
                    Write(stream, Encoding.ASCII.GetBytes("HTTP/1.1 401 Unauthorized" & vbCrLf & "Content-Length: 0" & vbCrLf & vbCrLf))
                    Return
                End If
                Dim accept As String
                Using sha As SHA1 = SHA1.Create()
                    accept = Convert.ToBase64String(sha.ComputeHash(Encoding.ASCII.GetBytes(key & "258EAFA5-E914-47DA-95CA-C5AB0DC85B11")))
                End Using
                Write(stream, Encoding.ASCII.GetBytes("HTTP/1.1 101 Switching Protocols" & vbCrLf & "Upgrade: websocket" & vbCrLf &
                                                      "Connection: Upgrade" & vbCrLf & "Sec-WebSocket-Accept: " & accept & vbCrLf &
                                                      "Sec-WebSocket-Protocol: " & SubProtocol & vbCrLf & vbCrLf))
                If parts(1).EndsWith("download") Then SendForOneLeg(stream) Else ReceiveForOneLeg(stream)
            Catch ex As Exception
                ' the client closed or dropped the connection: the measurement is over
            End Try
        End Using
    End Sub

    Private Sub SendForOneLeg(stream As NetworkStream)
        Dim payload(1024 * 1024 - 1) As Byte
        Call New Random().NextBytes(payload)
        Dim size = 8192, sent As Long = 0
        Dim clock = Stopwatch.StartNew(), lastReport = TimeSpan.Zero
        Do While clock.Elapsed < Leg
            SendFrame(stream, 2, payload, size)
            sent += size
            ' Messages start at 8 KiB and double once 16 times their size is below the bytes sent
            ' so far, as the ndt7 protocol specifies. For example, the size goes to 16 KiB once
            ' more than 128 KiB has gone out. In this stub the growth stops at the 1 MiB buffer,
            ' while the ndt7 specification lets messages grow to 16 MiB.
            If size < payload.Length AndAlso size * 16 < sent Then size *= 2
            If clock.Elapsed - lastReport >= TimeSpan.FromMilliseconds(250) Then
                lastReport = clock.Elapsed
                Measure(stream, "download", "AppInfo", "NumBytes", sent, clock.Elapsed)
            End If
        Loop
        SendFrame(stream, 8, New Byte() {&H3, &HE8}, 2)   ' close, 1000 normal
        Do While ReadFrame(stream) <> 8                    ' until the client's close
        Loop
    End Sub

    Private Sub ReceiveForOneLeg(stream As NetworkStream)
        Dim received As Long = 0
        Dim clock = Stopwatch.StartNew(), lastReport = TimeSpan.Zero
        Do While clock.Elapsed < Leg + TimeSpan.FromSeconds(2)
            Dim counted As Long
            Dim opcode = ReadFrame(stream, counted)
            If opcode = 8 Then Exit Do
            received += counted
            If clock.Elapsed - lastReport >= TimeSpan.FromMilliseconds(250) Then
                lastReport = clock.Elapsed
                Measure(stream, "upload", "TCPInfo", "BytesReceived", received, clock.Elapsed)
            End If
        Loop
        SendFrame(stream, 8, New Byte() {&H3, &HE8}, 2)
    End Sub

    Private Sub Measure(stream As NetworkStream, test As String, group As String, field As String, bytes As Long, elapsed As TimeSpan)
        Dim text = Encoding.UTF8.GetBytes(String.Format("{{""{0}"":{{""ElapsedTime"":{1},""{2}"":{3}}},""Origin"":""server"",""Test"":""{4}""}}",
                                                        group, CLng(elapsed.TotalMilliseconds * 1000), field, bytes, test))
        SendFrame(stream, 1, text, text.Length)
    End Sub

    ' A server frame: final, unmasked, 7/16/64-bit length.
    Private Sub SendFrame(stream As Stream, opcode As Integer, payload As Byte(), count As Integer)
        Dim head As New List(Of Byte) From {CByte(&H80 Or opcode)}
        If count < 126 Then
            head.Add(CByte(count))
        ElseIf count <= 65535 Then
            head.AddRange({126, CByte(count >> 8), CByte(count And 255)})
        Else
            head.Add(127)
            For shift = 56 To 0 Step -8
                head.Add(CByte((CLng(count) >> shift) And 255))
            Next
        End If
        Write(stream, head.ToArray())
        stream.Write(payload, 0, count)
    End Sub

    ' Reads one client frame (masked), answers a ping, and gives its opcode and payload length.
    Private Function ReadFrame(stream As Stream, Optional ByRef length As Long = 0) As Integer
        Dim two = ReadExactly(stream, 2)
        Dim opcode = two(0) And &HF
        length = two(1) And &H7F
        If length >= 126 Then
            Dim extra = ReadExactly(stream, If(length = 126, 2, 8))
            length = 0
            For Each b In extra
                length = (length << 8) Or b
            Next
        End If
        Dim mask = If((two(1) And &H80) <> 0, ReadExactly(stream, 4), Nothing)
        Dim payload = ReadExactly(stream, CInt(Math.Min(length, 125)))
        Dim left = length - payload.Length, sink(65535) As Byte
        Do While left > 0
            Dim read = stream.Read(sink, 0, CInt(Math.Min(left, sink.Length)))
            If read <= 0 Then Throw New EndOfStreamException()
            left -= read
        Loop
        If opcode = 9 Then
            If mask IsNot Nothing Then
                For i = 0 To payload.Length - 1
                    payload(i) = payload(i) Xor mask(i Mod 4)
                Next
            End If
            SendFrame(stream, 10, payload, payload.Length)
        End If
        Return opcode
    End Function

    Private Function ReadExactly(stream As Stream, count As Integer) As Byte()
        Dim bytes(count - 1) As Byte
        Dim done = 0
        Do While done < count
            Dim read = stream.Read(bytes, done, count - done)
            If read <= 0 Then Throw New EndOfStreamException()
            done += read
        Loop
        Return bytes
    End Function

    ' The request line and headers, read a byte at a time up to the blank line.
    Private Function ReadHead(stream As Stream) As String()
        Dim text As New StringBuilder()
        Do Until text.Length >= 4 AndAlso text.ToString(text.Length - 4, 4) = vbCrLf & vbCrLf
            Dim b = stream.ReadByte()
            If b < 0 OrElse text.Length > 16384 Then Throw New EndOfStreamException()
            text.Append(ChrW(b))
        Loop
        Return text.ToString().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Function Header(head As String(), name As String) As String
        For Each line In head.Skip(1)
            Dim colon = line.IndexOf(":"c)
            If colon > 0 AndAlso line.Substring(0, colon).Trim().Equals(name, StringComparison.OrdinalIgnoreCase) Then Return line.Substring(colon + 1).Trim()
        Next
        Return ""
    End Function

    Private Function QueryValue(query As String, name As String) As String
        For Each pair In query.TrimStart("?"c).Split("&"c)
            Dim parts = pair.Split(New Char() {"="c}, 2)
            If parts.Length = 2 AndAlso parts(0) = name Then Return WebUtility.UrlDecode(parts(1))
        Next
        Return ""
    End Function

    Private Sub Write(stream As Stream, bytes As Byte())
        stream.Write(bytes, 0, bytes.Length)
    End Sub

End Module
