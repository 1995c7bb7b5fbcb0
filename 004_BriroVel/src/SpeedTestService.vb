Imports System.Net
Imports System.Net.Http
Imports System.Threading

Module SpeedTestService

    '''
    ''' Speed test: a connection graded by latency, download speed and upload
    ''' speed, against a choice of servers. The Cloudflare-style servers follow
    ''' the shared convention of download probes named `__down` and upload probes
    ''' named `__up`, measured over several connections at once. M-Lab is driven
    ''' through its own NDT7 protocol instead.
    '''
    ''' The built-in servers can be replaced by servers listed in the server
    ''' database. The main program picks the server and interprets the numbers;
    ''' this service only measures.
    '''

    Private Const DefaultDownUrl As String = "https://speed.cloudflare.com/__down?bytes=104857600"
    ''' <summary>
    ''' Each download request asks for a fixed body size: 104857600 is 100 MiB and 26214400 is 25
    ''' MiB. A stream asks again as soon as a body ends, so the size limits one request, not the
    ''' leg.
    ''' </summary>
    Private Const BackupDownUrl As String = "https://speed.cloudflare.com/__down?bytes=26214400"
    Private Const DefaultUpUrl As String = "https://speed.cloudflare.com/__up"
    ''' <summary>
    ''' Asking for zero bytes leaves an empty body, so the timed request is close to a bare round
    ''' trip.
    ''' </summary>
    Private Const LatencyUrl As String = "https://speed.cloudflare.com/__down?bytes=0"
    ''' <summary>
    ''' Each upload POST carries 4194304 bytes (4 MiB). A buffer is counted only once its POST
    ''' succeeds, so a larger size makes the count coarser.
    ''' </summary>
    Private Const UploadBytes As Integer = 4194304
    ''' <summary>
    ''' This count is used by both legs. The last download retry drops to 2 streams.
    ''' </summary>
    Private Const Streams As Integer = 8

    ''' <summary>
    ''' Each leg's window is WarmUp plus this, 2 + 8 = 10 s. Only the last 8 s are counted.
    ''' </summary>
    Private ReadOnly LegDuration As TimeSpan = TimeSpan.FromSeconds(8)

    ''' One server chosen for a measurement. DownUrl may be empty when the
    ''' server is driven by a different protocol (for example M-Lab, which
    ''' UsesNdt7).

    Friend Class SpeedServer
        Friend Property Name As String = ""
        ''' <summary>
        ''' Defaults are empty strings, and this module tests them with Length, not for Nothing.
        ''' </summary>
        Friend Property DownUrl As String = ""
        Friend Property UsesNdt7 As Boolean
        Friend Property UpUrl As String = ""
        Public Overrides Function ToString() As String
            ' The menu box shows the name.
            Return Name
        End Function
    End Class

    ''' One completed run: latency and jitter, download and upload, and a
    ''' message when something could not be measured.

    Friend Class SpeedResult
        ''' <summary>
        ''' -1 means not measured. The formatters show a dash for any value at or below zero.
        ''' </summary>
        Friend Property LatencyMs As Double = -1
        Friend Property JitterMs As Double = -1
        Friend Property DownBytesPerSecond As Double = -1
        Friend Property UpBytesPerSecond As Double = -1
        Friend Property Failed As Boolean
        Friend Property Message As String = ""
        Friend Property ServerName As String = ""
    End Class

    Private ReadOnly Http As HttpClient = CreateClient()

    ''' Warm-up passed before the clock starts: a connection on its way up
    ''' reads lower than the line's real speed, so the test lets it ramp before
    ''' measuring.
    Private ReadOnly WarmUp As TimeSpan = TimeSpan.FromSeconds(2)

    ''' <summary>
    ''' Holds the first failure message from any stream. It is cleared before each download attempt,
    ''' so the message matches the attempt that failed.
    ''' </summary>
    Private LastError As String = ""

#Region "Servers"

    '''
    ''' The servers a test can run on, for the menu: the custom list in the
    ''' database, with the built-in servers as the fallback when the database is
    ''' missing or empty.
    Friend Function Servers() As List(Of SpeedServer)
        Dim list As List(Of SpeedServer) = ServersFromDatabase()
        ' A database with even one usable row replaces all three built-in servers, M-Lab included.
        If list.Count > 0 Then
            Return list
        Else
            Return New List(Of SpeedServer) From {
                New SpeedServer With {.Name = "M-Lab (Google Speed Test)", .UsesNdt7 = True},
                New SpeedServer With {.Name = "Cloudflare (nearest US)", .DownUrl = DefaultDownUrl, .UpUrl = DefaultUpUrl},
                New SpeedServer With {.Name = "Cloudflare (lighter, 25 MB)", .DownUrl = BackupDownUrl, .UpUrl = DefaultUpUrl}
            }
        End If
    End Function

    ''' The database's custom list, in order; empty when the database is missing
    ''' or empty, which leaves the built-in servers as the list. A row with no
    ''' download probe is left out.
    Private Function ServersFromDatabase() As List(Of SpeedServer)
        Dim result As New List(Of SpeedServer)
        Try
            Dim ini As New IniFile(AppPaths.ServerDataFile)
            If Not ini.Exists() Then Return result
            ' Only slots 1 to 8 are read. An empty slot is skipped rather than ending the list,
            ' and an unnamed one takes its slot number, for example "Server 3".
            For i As Integer = 1 To 8
                Dim prefix As String = "SPEEDTEST" & i.ToString()
                Dim down As String = ini.ReadValue("MAIN", prefix & ".DOWN", "").Trim()
                If down.Length = 0 Then
                Else
                    Dim name As String = ini.ReadValue("MAIN", prefix & ".NAME", "").Trim()
                    result.Add(New SpeedServer With {
                        .Name = If(name.Length > 0, name, "Server " & i.ToString()),
                        .DownUrl = down,
                        .UpUrl = ini.ReadValue("MAIN", prefix & ".UP", "").Trim()})
                End If
            Next
        Catch ex As Exception
        End Try
        Return result
    End Function

    '''
    ''' Whether a server's host name resolves at all — a quick lookup; network
    ''' noise counts as no answer rather than as an error.
    Friend Async Function CanReachAsync(server As SpeedServer) As Task(Of Boolean)
        ' An NDT7 server has no DownUrl, so this returns False for M-Lab.
        If server Is Nothing OrElse server.DownUrl.Length = 0 Then Return False
        Try
            ' A malformed URL makes Uri throw, which the catch turns into False.
            Dim host As String = New Uri(JalraRen.AppPaths.ServerUrl(server.DownUrl)).Host
            Dim addresses As IPAddress() = Await Dns.GetHostAddressesAsync(host).ConfigureAwait(False)
            Return addresses IsNot Nothing AndAlso addresses.Length > 0
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#Region "Measurement"

    ''' One client for every test, with no automatic decompression so the bytes
    ''' counted are the bytes on the line. A user agent and the plain
    ''' accept-anything are what a tool is expected to send; keeping one
    ''' connection pool and not disposing the client between tests is what lets
    ''' warm connections (including HTTP/2) carry over.
    Private Function CreateClient() As HttpClient
        ' 32 connections leave room above the 8 streams. Decompression stays off so counted bytes
        ' are wire bytes.
        Dim handler As New SocketsHttpHandler With {
            .MaxConnectionsPerServer = 32,
            .AutomaticDecompression = DecompressionMethods.None,
            .PooledConnectionLifetime = TimeSpan.FromMinutes(2)}
        ' The 30 s timeout applies per request. Requests default to HTTP/1.1, and HTTP/2 is used
        ' only when a download attempt asks for it.
        Dim client As New HttpClient(handler) With {
            .Timeout = TimeSpan.FromSeconds(30)}
        ' ParseAdd throws on a value it cannot parse. The header is then left out instead of
        ' failing the shared client.
        Try
            client.DefaultRequestHeaders.UserAgent.ParseAdd("BriroVel/" & AppInfo.VersionNumber & " (Windows)")
            client.DefaultRequestHeaders.Accept.ParseAdd("*/*")
        Catch ex As Exception
        End Try
        Return client
    End Function

    ''' Run a full test on one server: latency first, then download (retried
    ''' over HTTP/2 and then with fewer streams when nothing came through), then
    ''' upload.
    Friend Async Function RunAsync(server As SpeedServer, progress As IProgress(Of (String, Double)), token As CancellationToken) As Task(Of SpeedResult)
        Dim result As New SpeedResult()
        ' With no server given, the first entry is used: the first database row, or M-Lab.
        If server Is Nothing Then server = Servers().First()

        ' Latency is always taken against the Cloudflare probe. For M-Lab, the NDT7 server's own
        ' figure replaces it when it offers one.
        Dim latency As (Double, Double) = Await MeasureLatencyAsync(progress, token).ConfigureAwait(True)
        result.LatencyMs = latency.Item1
        result.JitterMs = latency.Item2
        If token.IsCancellationRequested Then Return result

        LastError = ""
        If server.UsesNdt7 Then
            Await RunNdt7Async(result, progress, token).ConfigureAwait(True)
            Return result
        End If

        ' First attempt: HTTP/1.1 over all streams.
        result.DownBytesPerSecond = Await MeasureDownAsync(progress, token, True, server.DownUrl, Streams).ConfigureAwait(True)
        If token.IsCancellationRequested Then Return result

        ' Second attempt: HTTP/2 requested, with fallback to a lower version.
        If result.DownBytesPerSecond <= 0 AndAlso Not token.IsCancellationRequested Then
            LastError = ""
            result.DownBytesPerSecond = Await MeasureDownAsync(progress, token, False, server.DownUrl, Streams).ConfigureAwait(True)
        End If
        ' Third attempt: HTTP/1.1 over only two streams.
        If result.DownBytesPerSecond <= 0 AndAlso Not token.IsCancellationRequested Then
            LastError = ""
            result.DownBytesPerSecond = Await MeasureDownAsync(progress, token, True, server.DownUrl, 2).ConfigureAwait(True)
        End If

        ' Upload runs even when every download attempt failed.
        result.UpBytesPerSecond = Await MeasureUpAsync(progress, token, server.UpUrl).ConfigureAwait(True)

        ' Failed is set only when all three figures are missing. Partial results keep Failed
        ' False.
        If result.LatencyMs < 0 AndAlso result.DownBytesPerSecond < 0 AndAlso result.UpBytesPerSecond < 0 Then
            result.Failed = True
            result.Message = "The speed test server could not be reached." & If(LastError.Length > 0, " (" & LastError & ")", "")
        ElseIf result.DownBytesPerSecond <= 0 AndAlso LastError.Length > 0 Then
            result.Message = "Download could not be measured: " & LastError & ". Try another server from the list."
        End If
        Return result
    End Function

#End Region

#Region "Formatting"

    Friend Function MbpsText(bytesPerSecond As Double) As String
        If bytesPerSecond <= 0 Then
            Return "—"
        Else
            ' Bytes to megabits: 117500000 B/s × 8 / 1000000 = 940 Mbps. Below 100, one decimal
            ' shows, so 1250000 B/s reads "10.0".
            Dim mbps As Double = bytesPerSecond * 8 / 1000000.0
            Return If(mbps >= 100, mbps.ToString("0"), mbps.ToString("0.0"))
        End If
    End Function

    ''' <summary>
    ''' "940 Mbps  (118 MB/s)" — the megabit rate with the byte rate
    ''' alongside, matching how the throughput graph labels its readout so the two
    ''' speak the same units.
    ''' </summary>
    Friend Function SpeedText(bytesPerSecond As Double) As String
        If bytesPerSecond <= 0 Then
            Return "—"
        Else
            Dim mbps As Double = bytesPerSecond * 8 / 1000000.0
            Dim text As String = If(mbps >= 100, mbps.ToString("0"), mbps.ToString("0.0")) & " Mbps"
            Return text & "  (" & ThroughputGraph.RateText(bytesPerSecond) & ")"
        End If
    End Function

#End Region

#Region "Helpers"

    ''' <summary>
    ''' A blank or missing key, or any read error, yields the fallback.
    ''' </summary>
    Private Function ConfiguredUrl(key As String, fallback As String) As String
        Try
            Dim ini As New IniFile(AppPaths.ServerDataFile)
            If ini.Exists() Then
                Dim v As String = ini.ReadValue("MAIN", key, "").Trim()
                If v.Length > 0 Then Return v
            End If
        Catch
        End Try
        Return fallback
    End Function

    ''' A unique query value on every request, so no cache along the way can
    ''' answer in the server's place.
    Private Function FreshUrl(url As String) As String
        ' A URL that already has a query gets "&", so DefaultDownUrl becomes
        ' "...bytes=104857600&ixrorio=<ticks>".
        Dim separator As String = If(url.Contains("?"), "&", "?")
        Return JalraRen.AppPaths.ServerUrl(url & separator & "ixrorio=" & DateTime.UtcNow.Ticks.ToString())
    End Function

#End Region

End Module
