Imports System.Globalization
Imports System.Net.Http
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
'''     Reports that the suite is in active use, so the maker can see which
'''     computers run it, and how recently.
''' </summary>
''' <remarks>
'''     Each send is a signed form post to ping.php. Only the install ID, the
'''     version, the build, the Windows version, and the state are sent. The
'''     state is always "open" or "closed": starting sends "open", with a fresh
'''     ping every five minutes, and stopping sends "closed". This is
'''     best-effort, and a failed send is not fatal.
''' </remarks>
Friend Module UsageService
    Private Const PingUrl As String = "https://ping.example/ixrorio/ping.php"

    ' The shared secret that signs the ping. It must match the receiver's secret.
    Private Const PingSecret As String = "change-this-to-match-ping-php"

    Private ReadOnly PingEvery As TimeSpan = TimeSpan.FromMinutes(5)
    ''' <summary>
    ''' One shared client serves every ping, and each send gives up after 10 seconds.
    ''' </summary>
    Private ReadOnly Http As New HttpClient() With {.Timeout = TimeSpan.FromSeconds(10)}
    Private _timer As Timer
    Private _sending As Boolean

    '''<summary>
    ''' Starts reporting that the suite is open, with a fresh ping every five minutes. No-op while the
    ''' heartbeat is opted out of or already running.
    ''' </summary>
    Friend Sub Start()
        If _timer IsNot Nothing Then Return
        If Not AppSettings.UsageHeartbeatEnabled Then Return

        ' Interval is in milliseconds; five minutes is 300000.
        _timer = New Timer With {.Interval = CInt(PingEvery.TotalMilliseconds)}
        AddHandler _timer.Tick, Sub() SendAsync("open")
        _timer.Start()
        ' The first ping goes out immediately rather than after the first interval.
        SendAsync("open")
    End Sub

    '''<summary>Stops the heartbeat and reports that the suite closed.</summary>
    Friend Sub [Stop]()
        _timer?.Stop()
        _timer?.Dispose()
        _timer = Nothing
        ' "closed" is sent even when Start never ran. It is dropped if an earlier ping is still in
        ' flight.
        SendAsync("closed")
    End Sub

    '''<summary>The ping signature for an install ID, timestamp, and state.</summary>
    Private Function Signature(ByVal id As String, ByVal stamp As String, ByVal state As String) As String
        Using mac As New HMACSHA256(Encoding.UTF8.GetBytes(PingSecret))
            ' For id "abc", ts "123" and state "open", the signed text is "abc|123|open". The
            ' result is 64 lowercase hex characters, which the receiver must reproduce.
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(id & "|" & stamp & "|" & state)
            Return BitConverter.ToString(mac.ComputeHash(bytes)).Replace("-", "").ToLowerInvariant()
        End Using
    End Function

    ' Sends one ping without blocking the caller. Only "open" and "closed" are
    ' ever passed here, so the state is always one of the two allowed values.
    Private Async Sub SendAsync(ByVal state As String)
        ' A ping requested while another is in flight is dropped, not queued.
        If _sending OrElse Not AppSettings.UsageHeartbeatEnabled Then Return
        _sending = True

        Try
            Dim id As String = AppSettings.InstallId
            ' Unix seconds in UTC, formatted with the invariant culture so the text is digits
            ' only.
            Dim stamp As String = DateTimeOffset.UtcNow.ToUnixTimeSeconds().ToString(CultureInfo.InvariantCulture)
            Dim form As New Dictionary(Of String, String) From {
                {"id", id},
                {"version", AppInfo.VersionNumber},
                {"build", AppInfo.BuildNumber.ToString(CultureInfo.InvariantCulture)},
                {"os", Environment.OSVersion.Version.ToString()},
                {"state", state},
                {"ts", stamp},
                {"sig", Signature(id, stamp, state)}
            }

            Using content As New FormUrlEncodedContent(form)
                ' The response status is not checked, and any failure, including a timeout, is
                ' swallowed by the empty catch.
                Using response As HttpResponseMessage = Await Http.PostAsync(JalraRen.AppPaths.ServerUrl(PingUrl), content).ConfigureAwait(False)
                End Using
            End Using
        Catch
        Finally
            _sending = False
        End Try
    End Sub
End Module
