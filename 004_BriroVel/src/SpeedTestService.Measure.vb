' Measures one connection three ways with the module's shared Http client: five timed empty
' requests give latency and jitter, and then a download leg and an upload leg each run parallel
' workers against a probe URL until a timer closes. In both legs the workers add bytes to one
' counter through Interlocked while a monitor loop on the caller polls it every 250 ms. The
' monitor zeroes the counter and restarts the clock once WarmUp has passed, so the rate covers
' only the rest of the window. Workers write only the first failure into the shared LastError, and
' RunAsync clears it before each leg. Every result is bytes per second, or -1 when nothing was
' counted.
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Threading

Partial Module SpeedTestService

#Region "Cloudflare latency"

    ''' Round-trip times of five empty requests. Returns the quickest round trip
    ''' and the jitter (the mean difference between successive round trips), or
    ''' -1 for what it couldn't measure; a failed request is skipped, and the
    ''' loop stops early when the test is canceled.
    Private Async Function MeasureLatencyAsync(progress As IProgress(Of (String, Double)), token As CancellationToken) As Task(Of (Double, Double))
        progress?.Report(("Checking response time…", 0))
        Dim samples As New List(Of Double)
        ' Five attempts at most, so samples holds zero to five round trips; a request that throws
        ' adds nothing.
        For attempt As Integer = 1 To 5
            If token.IsCancellationRequested Then Exit For
            Try
                ' The clock covers the headers and the empty body. Taking the minimum later keeps
                ' a slow first request, which may also be opening the connection, from setting the
                ' result.
                Dim clock As Stopwatch = Stopwatch.StartNew()
                Using response As HttpResponseMessage = Await Http.GetAsync(FreshUrl(LatencyUrl), token).ConfigureAwait(True)
                    response.EnsureSuccessStatusCode()
                    Await response.Content.ReadAsByteArrayAsync().ConfigureAwait(True)
                End Using
                clock.Stop()
                samples.Add(clock.Elapsed.TotalMilliseconds)
            Catch ex As Exception
            End Try
        Next

        ' With no samples, both values are -1, which callers read as not measured.
        If samples.Count = 0 Then Return (-1.0, -1.0)

        Dim best As Double = samples.Min()
        Dim jitter As Double = -1
        ' One sample has no neighbour to differ from, so jitter stays -1.
        If samples.Count > 1 Then
            Dim sum As Double = 0
            For i As Integer = 1 To samples.Count - 1
                sum += Math.Abs(samples(i) - samples(i - 1))
            Next
            ' Example: samples 20, 24 and 21 ms give differences of 4 and 3, so jitter is 3.5 and
            ' best is 20.
            jitter = sum / (samples.Count - 1)
        End If
        Return (best, jitter)
    End Function

#End Region

#Region "Download"

    ''' Parallel streams pull the download probe back to back until the leg's
    ''' window closes or the whole test is canceled. Only the bytes that arrive
    ''' once the warm-up has passed are counted, so the connection setup is not
    ''' measured in place of the line.
    Private Async Function MeasureDownAsync(progress As IProgress(Of (String, Double)), token As CancellationToken, Optional forceHttp11 As Boolean = True, Optional overrideUrl As String = Nothing, Optional streamCount As Integer = Streams) As Task(Of Double)
        ' The override wins, then the configured key, then the built-in probe.
        Dim url As String = If(String.IsNullOrEmpty(overrideUrl), ConfiguredUrl("SPEEDTEST.DOWN.URL", DefaultDownUrl), overrideUrl)
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Dim total As Long = 0
        ' The timer fires after WarmUp + LegDuration, 2 + 8 = 10 seconds. The linked source ends
        ' the workers on that timer or on the caller's token, whichever comes first.
        Using window As New CancellationTokenSource(WarmUp + LegDuration)
            Using linked As CancellationTokenSource = CancellationTokenSource.CreateLinkedTokenSource(token, window.Token)
                Dim workers As New List(Of Task)
                ' Math.Max keeps at least one worker even when streamCount is zero or negative;
                ' the last retry in RunAsync passes 2.
                For i As Integer = 1 To Math.Max(1, streamCount)
                    workers.Add(Task.Run(Async Function()
                                             Try
                                                 Do Until linked.IsCancellationRequested
                                                     Using request As New HttpRequestMessage(HttpMethod.Get, FreshUrl(url))
                                                         ' Only the HTTP/2 retry changes the version;
                                                         ' otherwise the request keeps its default.
                                                         If Not forceHttp11 Then
                                                             request.Version = HttpVersion.Version20
                                                         End If
                                                         ' With ResponseHeadersRead, the body is counted
                                                         ' chunk by chunk as it arrives instead of after it
                                                         ' is buffered whole.
                                                         Using response As HttpResponseMessage = Await Http.SendAsync(request, HttpCompletionOption.ResponseHeadersRead, linked.Token).ConfigureAwait(False)
                                                             If Not response.IsSuccessStatusCode Then
                                                                 ' Throwing ends this worker's loop, and its message
                                                                 ' can reach LastError.
                                                                 Throw New HttpRequestException(CInt(response.StatusCode).ToString() & " " & response.StatusCode.ToString() & " from " & response.RequestMessage.RequestUri.Host)
                                                             End If
                                                             Using body As Stream = Await response.Content.ReadAsStreamAsync().ConfigureAwait(False)
                                                                 Dim buffer(65535) As Byte
                                                                 Do
                                                                     Dim read As Integer = Await body.ReadAsync(buffer, 0, buffer.Length, linked.Token).ConfigureAwait(False)
                                                                     If read <= 0 Then Exit Do
                                                                     ' Interlocked is needed because every worker adds
                                                                     ' here while the monitor resets and reads the same
                                                                     ' counter.
                                                                     Interlocked.Add(total, CLng(read))
                                                                 Loop
                                                             End Using
                                                         End Using
                                                     End Using
                                                 Loop
                                             Catch ex As OperationCanceledException
                                             Catch ex As Exception
                                                 ' Only the first error message is kept; later
                                                 ' failures in other workers leave it as it is.
                                                 If LastError.Length = 0 Then LastError = ex.Message
                                             End Try
                                         End Function))
                Next

                Dim warmedUp As Boolean = False
                ' Workers stop when the window closes, so this loop normally runs about 10
                ' seconds, or less if all of them fail.
                Do Until workers.TrueForAll(Function(worker) worker.IsCompleted)
                    Await Task.Delay(250).ConfigureAwait(True)
                    If Not warmedUp AndAlso clock.Elapsed >= WarmUp Then
                        ' Bytes read during the first ~2 s are discarded. The check runs only
                        ' every 250 ms, so the reset can fall up to that much past WarmUp.
                        Interlocked.Exchange(total, 0L)
                        clock.Restart()
                        warmedUp = True
                    End If
                    ' The rate shown so far is the bytes since the reset divided by the seconds
                    ' since the reset.
                    If warmedUp AndAlso clock.Elapsed.TotalSeconds > 0 Then
                        progress?.Report(("Testing download…", Interlocked.Read(total) / clock.Elapsed.TotalSeconds))
                    Else
                        progress?.Report(("Testing download…", 0))
                    End If
                Loop
                ' Each worker catches its own exceptions, so this wait only lets them all finish.
                Await Task.WhenAll(workers).ConfigureAwait(True)
            End Using
        End Using

        clock.Stop()
        Dim moved As Long = Interlocked.Read(total)
        ' If every worker failed before the warm-up passed, nothing was reset and the rate covers
        ' the time from the start. Zero bytes return -1, which makes RunAsync retry the download.
        If moved <= 0 OrElse clock.Elapsed.TotalSeconds <= 0 Then Return -1
        ' Example: 80,000,000 bytes over 8 s gives 10,000,000 bytes per second, which MbpsText
        ' shows as 80.0.
        Return moved / clock.Elapsed.TotalSeconds
    End Function

#End Region

#Region "Upload"

    ''' Each upload stream posts a zero-filled buffer again and again until the
    ''' leg's window ends, counting every buffer the server accepted; the reply
    ''' itself is not read. As with the download, only what moves after the
    ''' warm-up counts.
    Private Async Function MeasureUpAsync(progress As IProgress(Of (String, Double)), token As CancellationToken, Optional overrideUrl As String = Nothing) As Task(Of Double)
        ' Unlike the download leg, a blank or whitespace-only override falls back to the
        ' configured URL.
        Dim url As String = If(String.IsNullOrWhiteSpace(overrideUrl), ConfiguredUrl("SPEEDTEST.UP.URL", DefaultUpUrl), overrideUrl)
        ' This single zero report covers the warm-up, because the monitor below stays silent until
        ' the warm-up has passed.
        progress?.Report(("Testing upload…", 0))
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Dim total As Long = 0
        Using window As New CancellationTokenSource(WarmUp + LegDuration)
            Using linked As CancellationTokenSource = CancellationTokenSource.CreateLinkedTokenSource(token, window.Token)
                Dim workers As New List(Of Task)
                For i As Integer = 1 To Streams
                    workers.Add(Task.Run(Async Function()
                                             Try
                                                 Do Until linked.IsCancellationRequested
                                                     ' Each pass allocates a new zero-filled array of
                                                     ' UploadBytes, 4,194,304 bytes.
                                                     Dim payload(UploadBytes - 1) As Byte
                                                     Using content As New ByteArrayContent(payload)
                                                         content.Headers.ContentType = New MediaTypeHeaderValue("application/octet-stream")
                                                         Using response As HttpResponseMessage = Await Http.PostAsync(FreshUrl(url), content, linked.Token).ConfigureAwait(False)
                                                             If Not response.IsSuccessStatusCode Then
                                                                 Throw New HttpRequestException(CInt(response.StatusCode).ToString() & " " & response.StatusCode.ToString() & " from " & response.RequestMessage.RequestUri.Host)
                                                             End If
                                                         End Using
                                                     End Using
                                                     ' A buffer counts only after a success status. A
                                                     ' post cut off when the window closes throws before
                                                     ' this line, so its bytes are never counted.
                                                     Interlocked.Add(total, CLng(UploadBytes))
                                                 Loop
                                             Catch ex As OperationCanceledException
                                             Catch ex As Exception
                                                 If LastError.Length = 0 Then LastError = ex.Message
                                             End Try
                                         End Function))
                Next

                Dim warmedUp As Boolean = False
                Do Until workers.TrueForAll(Function(worker) worker.IsCompleted)
                    Await Task.Delay(250).ConfigureAwait(True)
                    ' This uses the same warm-up reset as the download, so bytes posted in the
                    ' first ~2 s do not count.
                    If Not warmedUp AndAlso clock.Elapsed >= WarmUp Then
                        Interlocked.Exchange(total, 0L)
                        clock.Restart()
                        warmedUp = True
                    End If
                    If warmedUp AndAlso clock.Elapsed.TotalSeconds > 0 Then
                        progress?.Report(("Testing upload…", Interlocked.Read(total) / clock.Elapsed.TotalSeconds))
                    End If
                Loop
                Await Task.WhenAll(workers).ConfigureAwait(True)
            End Using
        End Using

        clock.Stop()
        Dim moved As Long = Interlocked.Read(total)
        ' No accepted buffer after the reset, or no elapsed time, returns -1.
        If moved <= 0 OrElse clock.Elapsed.TotalSeconds <= 0 Then Return -1
        Return moved / clock.Elapsed.TotalSeconds
    End Function

#End Region

End Module
