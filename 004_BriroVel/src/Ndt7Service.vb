' Measures internet throughput with the ndt7 protocol over secure WebSockets. FindServerAsync asks
' the M-Lab locate service for nearby servers, times a plain TCP connect to each, and returns the
' quickest as an Ndt7Target. MeasureDownloadAsync and MeasureUploadAsync then use that target's
' URLs. Both measurements return -1 when the target or the URL they need is missing, so a server
' is located first. Each measurement builds its sockets through NewSocket, reports running rates
' through an optional progress callback, and returns bytes per second, or -1 when nothing was
' transferred.
Imports System.Net.Http
Imports System.Net.Sockets
Imports System.Net.WebSockets
Imports System.Text.Json
Imports System.Threading

Module Ndt7Service

    Private Const LocateUrl As String = "https://locate.measurementlab.net/v2/nearest/ndt/ndt7"
    Private Const SubProtocol As String = "net.measurementlab.ndt.v7"
    Private Const DownloadSockets As Integer = 4
    ''' <summary>
    ''' Length of the measured part of each test; download adds WarmUp before it, and both add five
    ''' more seconds to their hard timeout.
    ''' </summary>
    Private ReadOnly Leg As TimeSpan = TimeSpan.FromSeconds(10)
    Private ReadOnly WarmUp As TimeSpan = TimeSpan.FromSeconds(2)

    ' Create a WebSocket configured for ndt7 with the application's
    ' User-Agent and the versioned subprotocol.
    Private Function NewSocket() As ClientWebSocket
        Dim ws As New ClientWebSocket()
        ws.Options.AddSubProtocol(SubProtocol)
        ' Sets a 1 MiB receive buffer and a 64 KiB send buffer.
        ws.Options.SetBuffer(1024 * 1024, 64 * 1024)
        ws.Options.SetRequestHeader("User-Agent", "BriroVel/" & AppInfo.VersionNumber & " (Windows)")
        Return ws
    End Function

    ''' <summary>
    ''' Holds one server from the locate response; City and either URL stay empty when the response
    ''' lacks them.
    ''' </summary>
    Friend Class Ndt7Target
        Friend Property City As String = ""
        Friend Property DownloadUrl As String = ""
        Friend Property UploadUrl As String = ""
        ''' <summary>
        ''' -1 means no latency was measured: the server was never probed, or its TCP connect failed
        ''' or timed out.
        ''' </summary>
        Friend Property LatencyMs As Double = -1
    End Class

    ' Measure download throughput (bytes/sec) from a specific ndt7 server.
    ' Opens four parallel sockets and excludes the first 2s of warm-up
    ' from the measurement. Reports the running rate on `progress`.
    Friend Async Function MeasureDownloadAsync(
        target As Ndt7Target,
        progress As IProgress(Of (Text As String, BytesPerSecond As Double)),
        token As Threading.CancellationToken) As Task(Of Double)

        If target Is Nothing OrElse target.DownloadUrl.Length = 0 Then Return -1

        Dim totalBytes As Long = 0
        Dim sw = Stopwatch.StartNew()
        ' Hard cap of 17 s (2 + 10 + 5) from the start, linked with the caller's token so that
        ' either one cancels every worker's connect and receive.
        Using timeout = New Threading.CancellationTokenSource(WarmUp + Leg + TimeSpan.FromSeconds(5))
            Using link = Threading.CancellationTokenSource.CreateLinkedTokenSource(token, timeout.Token)

                Dim workers As New List(Of Task)
                For i = 1 To DownloadSockets
                    workers.Add(Task.Run(
                        Async Function()
                            ' Any failure, such as a refused connect, cancellation or a socket
                            ' error, just ends this worker; the others keep counting, and the loop
                            ' below stops early once all have completed.
                            Try
                                Using ws = NewSocket()
                                    Await ws.ConnectAsync(New Uri(target.DownloadUrl), link.Token).ConfigureAwait(False)
                                    Dim buf(256 * 1024) As Byte
                                    While ws.State = WebSocketState.Open
                                        Dim rx = Await ws.ReceiveAsync(New ArraySegment(Of Byte)(buf), link.Token).ConfigureAwait(False)
                                        If rx.MessageType = WebSocketMessageType.Close Then Exit While
                                        ' The counter is shared by the four workers, so updates go
                                        ' through Interlocked; only the payload bytes of each
                                        ' frame are counted.
                                        Interlocked.Add(totalBytes, CLng(rx.Count))
                                    End While
                                End Using
                            Catch ex As Exception
                            End Try
                        End Function))
                Next

                Dim measuring As Boolean = False
                Dim runFor As TimeSpan = WarmUp + Leg
                ' Polls every 200 ms. Because sw is restarted when warm-up ends, the loop runs
                ' until 12 s (WarmUp + Leg) after that point, about 14 s in all, unless every
                ' worker finishes first.
                While sw.Elapsed < runFor AndAlso Not workers.TrueForAll(Function(worker) worker.IsCompleted)
                    Await Task.Delay(200).ConfigureAwait(True)
                    If Not measuring AndAlso sw.Elapsed >= WarmUp Then
                        ' At the first poll at or after 2 s, the bytes received during warm-up are
                        ' discarded and timing starts over, so the reported rate covers only the
                        ' later traffic.
                        Interlocked.Exchange(totalBytes, 0L)
                        sw.Restart()
                        measuring = True
                    End If
                    If measuring AndAlso sw.Elapsed.TotalSeconds > 0 Then
                        progress?.Report(("Testing download…",
                        Threading.Interlocked.Read(totalBytes) / sw.Elapsed.TotalSeconds))
                    End If
                End While
                ' Stops the workers once time is up; their cancellation exceptions are swallowed
                ' by their own handlers and by the catch below.
                link.Cancel()

                Try
                    Await Task.WhenAll(workers).ConfigureAwait(True)
                Catch ex As Exception
                End Try
            End Using
        End Using

        ' The final interval includes the wait for the workers to wind down, and any bytes
        ' received in that time are counted too.
        sw.Stop()
        Dim bytes = Threading.Interlocked.Read(totalBytes)
        ' Returns -1 when nothing arrived after warm-up, for example when every connect failed.
        If bytes <= 0 OrElse sw.Elapsed.TotalSeconds <= 0 Then Return -1
        Return bytes / sw.Elapsed.TotalSeconds
    End Function

    ' Measure upload throughput (bytes/sec) to a specific ndt7 server.
    ' Sends binary frames, doubling the message size as the total grows,
    ' until the leg elapses.
    Friend Async Function MeasureUploadAsync(
        target As Ndt7Target,
        progress As IProgress(Of (Text As String, BytesPerSecond As Double)),
        token As Threading.CancellationToken) As Task(Of Double)

        If target Is Nothing OrElse target.UploadUrl.Length = 0 Then Return -1

        Using ws = NewSocket()
            ' The timeout covers the connect as well as the 10 s sending loop; cancellation and
            ' socket errors here are not caught and reach the caller as exceptions.
            Using timeout = New Threading.CancellationTokenSource(Leg + TimeSpan.FromSeconds(5))
                Using link = Threading.CancellationTokenSource.CreateLinkedTokenSource(token, timeout.Token)
                    Await ws.ConnectAsync(New Uri(target.UploadUrl), link.Token).ConfigureAwait(False)

                    ' Timing starts only after the connection is open, so connect time is not part
                    ' of the rate.
                    Dim sw = Stopwatch.StartNew()
                    Dim total As Long = 0
                    Dim messageSize As Integer = 8192
                    Dim maxMessageSize As Integer = 8 * 1024 * 1024
                    ' One buffer of the largest size is allocated up front, and each send uses its
                    ' first messageSize bytes.
                    Dim payload(maxMessageSize - 1) As Byte
                    Dim lastReport As TimeSpan = TimeSpan.Zero

                    While ws.State = WebSocketState.Open AndAlso sw.Elapsed < Leg
                        Await ws.SendAsync(New ArraySegment(Of Byte)(payload, 0, messageSize),
                                           WebSocketMessageType.Binary, True, link.Token).ConfigureAwait(False)
                        total += messageSize
                        ' Doubles the frame once the total passes 16 frames' worth. With 8192-byte
                        ' frames, the 17th send brings the total to 139264, above 131072, so
                        ' frames grow to 16384 bytes; doubling stops at 8 MiB.
                        If messageSize < maxMessageSize AndAlso messageSize * 16 < total Then
                            messageSize *= 2
                        End If
                        ' Limits progress updates to roughly four per second.
                        If sw.Elapsed - lastReport > TimeSpan.FromMilliseconds(250) Then
                            lastReport = sw.Elapsed
                            progress?.Report(("Testing upload…", total / sw.Elapsed.TotalSeconds))
                        End If
                    End While

                    sw.Stop()
                    If total <= 0 OrElse sw.Elapsed.TotalSeconds <= 0 Then Return -1
                    ' total counts the bytes handed to SendAsync, with each send awaited before
                    ' the next.
                    Return total / sw.Elapsed.TotalSeconds
                End Using
            End Using
        End Using
    End Function

    ' Ask the M-Lab locate service for nearby ndt7 servers and pick the one
    ' with the fastest TCP handshake.
    Friend Async Function FindServerAsync(token As Threading.CancellationToken) As Task(Of Ndt7Target)
        ' Exceptions from the locate request, such as a network failure, a non-success status or a
        ' timeout, are not caught here and reach the caller.
        Dim candidates = Await FindCandidatesAsync(token).ConfigureAwait(False)
        If candidates.Count = 0 Then Return Nothing
        ' A single candidate is returned without probing, so its LatencyMs stays -1.
        If candidates.Count = 1 Then Return candidates(0)

        Dim best As Ndt7Target = Nothing
        Dim bestMs As Double = Double.MaxValue
        ' Candidates are probed one after another, each for up to 2 s; on cancellation the loop
        ' stops and the best server found so far is kept.
        For Each candidate In candidates
            If token.IsCancellationRequested Then Exit For
            Dim handshakeMs = Await HandshakeMsAsync(candidate, token).ConfigureAwait(False)
            candidate.LatencyMs = handshakeMs
            If handshakeMs >= 0 AndAlso handshakeMs < bestMs Then
                bestMs = handshakeMs
                best = candidate
            End If
        Next

        ' If no probe succeeded, falls back to the first candidate in the order the locate service
        ' listed them.
        Return If(best, candidates(0))
    End Function

    Private Async Function HandshakeMsAsync(target As Ndt7Target, token As Threading.CancellationToken) As Task(Of Double)
        Try
            Dim address As New Uri(target.DownloadUrl)
            Using tcp As New TcpClient()
                ' The elapsed time also includes resolving the host name, because ConnectAsync is
                ' given the host string.
                Dim sw = Stopwatch.StartNew()
                ' The infinite delay ends only when the 2 s timeout or the caller's token fires.
                ' The outer Await yields whichever task finished first, and the inner Await
                ' rethrows that task's exception, so a timeout or a failed connect lands in the
                ' catch.
                Using timeout As New CancellationTokenSource(TimeSpan.FromSeconds(2))
                    Using cts = CancellationTokenSource.CreateLinkedTokenSource(token, timeout.Token)
                        ' Only the TCP connect to the server's port (443 for wss) is timed. No TLS
                        ' or WebSocket handshake takes place.
                        Await Await Task.WhenAny(tcp.ConnectAsync(address.Host, address.Port), Task.Delay(Threading.Timeout.Infinite, cts.Token))
                    End Using
                End Using
                sw.Stop()
                Return sw.Elapsed.TotalMilliseconds
            End Using
        Catch ex As Exception ' unreachable/slow host — sorts last
            Return -1
        End Try
    End Function

    Private Async Function FindCandidatesAsync(token As Threading.CancellationToken) As Task(Of List(Of Ndt7Target))
        Dim candidates As New List(Of Ndt7Target)
        Using http As New HttpClient()
            http.Timeout = TimeSpan.FromSeconds(15)
            http.DefaultRequestHeaders.UserAgent.ParseAdd("BriroVel/" & AppInfo.VersionNumber & " (Windows)")
            ' The locate URL passes through AppPaths.ServerUrl before the request;
            ' EnsureSuccessStatusCode throws on a non-2xx response, so a failed lookup raises an
            ' exception rather than returning an empty list.
            Dim json = Await (Await http.GetAsync(JalraRen.AppPaths.ServerUrl(LocateUrl), token).ConfigureAwait(False)).EnsureSuccessStatusCode().Content.ReadAsStringAsync().ConfigureAwait(False)
            Using doc = JsonDocument.Parse(json)
                Dim results As JsonElement = Nothing
                ' A response without "results" yields an empty list, which FindServerAsync turns
                ' into Nothing; EnumerateArray throws if "results" is not an array.
                If Not doc.RootElement.TryGetProperty("results", results) Then Return candidates
                For Each entry In results.EnumerateArray()
                    Dim urls As JsonElement = Nothing
                    If Not entry.TryGetProperty("urls", urls) Then Continue For
                    Dim t As New Ndt7Target()
                    Dim loc As JsonElement = Nothing
                    If entry.TryGetProperty("location", loc) Then
                        Dim city As JsonElement = Nothing
                        If loc.TryGetProperty("city", city) Then t.City = city.GetString()
                    End If
                    Dim dl As JsonElement = Nothing
                    ' These property names are the literal keys of the "urls" object and must
                    ' match exactly.
                    If urls.TryGetProperty("wss:///ndt/v7/download", dl) Then t.DownloadUrl = dl.GetString()
                    Dim ul As JsonElement = Nothing
                    If urls.TryGetProperty("wss:///ndt/v7/upload", ul) Then t.UploadUrl = ul.GetString()
                    ' Entries without a download URL are dropped; a missing upload URL is kept as
                    ' empty, which makes MeasureUploadAsync return -1.
                    If t.DownloadUrl.Length > 0 Then candidates.Add(t)
                Next
            End Using
        End Using
        Return candidates
    End Function

End Module
