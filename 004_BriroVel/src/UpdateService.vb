' Reads small text files and an INI-style database over HTTPS, and downloads, verifies and
' launches an installer, all through one shared HttpClient. Every request goes through
' RequireHttps. Text reads also go through FreshUri, which appends a timestamp query; the
' installer download and the progress-reporting database refresh skip it. The database is scanned
' line by line for key=value entries. A refresh writes it to AppPaths.ServerDataFile only after
' IsUsableDatabase accepts it, and otherwise records a reason in the shared LastRefreshProblem.
' Methods differ in how they fail: some turn errors into empty or Nothing results, while others
' let exceptions reach the caller.
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers

''' <summary>
''' Handles reading the published version and the download of the installer package.
''' Network failures come back as specific, understandable messages.
''' </summary>
Friend NotInheritable Class UpdateService

    ' One shared client, kept alive for the whole session. Re-creating an HttpClient for every
    ' call is a well-known way to leak sockets and hammer DNS.
    Private Shared ReadOnly Http As HttpClient = CreateClient()

    Private Shared Function CreateClient() As HttpClient
        Dim handler As New SocketsHttpHandler() With {
            .AllowAutoRedirect = True,
            .ConnectTimeout = TimeSpan.FromSeconds(20)
        }
        Dim client As New HttpClient(handler) With {.Timeout = TimeSpan.FromMinutes(10)}
        client.DefaultRequestHeaders.UserAgent.ParseAdd(
            "BriroVel/" & AppInfo.Version.ToString())
        client.DefaultRequestHeaders.CacheControl = New CacheControlHeaderValue() With {
            .NoCache = True, .NoStore = True, .MustRevalidate = True}
        client.DefaultRequestHeaders.Pragma.ParseAdd("no-cache")
        Return client
    End Function

    ''' <summary>
    ''' Refuse anything that is not HTTPS or that did not parse. The update machinery runs
    ''' installers fetched over the network, so the endpoint must always be encrypted and
    ''' certificate-checked.
    ''' </summary>
    Private Shared Function RequireHttps(url As String) As Uri
        Dim parsed As Uri = Nothing
        ' UriKind.Absolute rejects relative or malformed text, and the scheme must be exactly
        ' https, so a plain http URL throws here before any connection is made.
        If Not Uri.TryCreate(url, UriKind.Absolute, parsed) OrElse
           parsed.Scheme <> Uri.UriSchemeHttps Then
            Throw New InvalidOperationException($"Refusing non-HTTPS update endpoint: {url}")
        End If
        ' Callers get a Uri built from the result of AppPaths.ServerUrl rather than from url
        ' directly. New Uri throws UriFormatException if that result does not parse.
        Return New Uri(JalraRen.AppPaths.ServerUrl(parsed.AbsoluteUri))
    End Function

    ''' <summary>
    ''' A read-only endpoint also gets a query cache-buster. The cache-busting query keeps the
    ''' small text and version files from being fetched from a stale HTTP cache. It is NOT
    ''' applied to the installer DOWNLOAD, which would otherwise be re-transferred in full
    ''' every time.
    ''' </summary>
    Private Shared Function FreshUri(url As String) As Uri
        Dim builder As New UriBuilder(RequireHttps(url))
        Dim bust = "t=" & DateTime.UtcNow.Ticks.ToString()
        ' UriBuilder.Query includes the leading '?', so it is stripped to avoid a doubled '?'. For
        ' example, a URL with query "v=2" becomes "v=2&t=" plus the current UTC ticks, and a URL
        ' without a query gets just "t=" plus the ticks.
        Dim existing = builder.Query.TrimStart("?"c)
        builder.Query = If(existing.Length > 0, existing & "&" & bust, bust)
        Return builder.Uri
    End Function

    ''' <summary>
    ''' Entry names looked up by ReadDatabaseValue; matching ignores case.
    ''' </summary>
    Private Const DatabaseVersionKey As String = "VERSION23"
    Private Const DatabaseDateKey As String = "SERVERUPDATE.TXT"

    ''' <summary>
    ''' Returned by CheckForUpdateAsync. ServerVersion holds the trimmed text the server sent.
    ''' </summary>
    Friend NotInheritable Class UpdateCheckResult
        Friend Property UpdateAvailable As Boolean
        Friend Property ServerVersion As String = ""
        Friend Property Message As String = ""
    End Class

    Friend NotInheritable Class DatabaseInfo
        Friend Property Version As String = ""
        Friend Property DateText As String = ""
    End Class

    Private Const ServerUnreachable As String = "The update server could not be reached."
    Private Const DamagedDownload As String = "What came back was not the software database."

    ''' <summary>
    ''' Written by both refresh overloads; an empty string means no problem was recorded. The
    ''' overload without progress clears it at the start, while the progress overload clears it only
    ''' on success.
    ''' </summary>
    Friend Shared Property LastRefreshProblem As String = ""

    ''' <summary>
    ''' A download counts as a database only if it is non-blank, has a non-empty version entry (so a
    ''' version of "None" fails), and contains at least one '[' character. Both refresh methods
    ''' check this before writing, so a rejected download leaves the local file untouched.
    ''' </summary>
    Private Shared Function IsUsableDatabase(content As String) As Boolean
        If String.IsNullOrWhiteSpace(content) Then Return False
        If ReadDatabaseVersion(content).Length = 0 Then Return False
        Return content.IndexOf("["c) >= 0
    End Function

    ''' <summary>
    ''' A missing file and any read error both return "", the same value as a file without a version
    ''' entry, so callers cannot tell these cases apart.
    ''' </summary>
    Friend Shared Function LocalDatabaseVersion() As String
        Try
            If Not File.Exists(AppPaths.ServerDataFile) Then Return ""
            Return ReadDatabaseVersion(File.ReadAllText(AppPaths.ServerDataFile))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Same contract as LocalDatabaseVersion: a missing file or any exception yields a DatabaseInfo
    ''' with both fields empty.
    ''' </summary>
    Friend Shared Function LocalDatabaseInfo() As DatabaseInfo
        Dim info As New DatabaseInfo()
        Try
            If Not File.Exists(AppPaths.ServerDataFile) Then Return info
            Return ReadDatabaseInfo(File.ReadAllText(AppPaths.ServerDataFile))
        Catch ex As Exception
            Return info
        End Try
    End Function

    ''' <summary>
    ''' Returns the value of the first line whose trimmed name equals key, ignoring case. Splitting
    ''' on both CR and LF with RemoveEmptyEntries handles CRLF, LF or CR line endings alike.
    ''' </summary>
    Private Shared Function ReadDatabaseValue(iniText As String, key As String) As String
        If String.IsNullOrEmpty(iniText) OrElse String.IsNullOrEmpty(key) Then Return ""

        Dim lines As String() = iniText.Split(
            New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)

        For Each line As String In lines
            Dim t = line.Trim()
            ' StartsWith is only a quick filter. "VERSION23X=5" passes it but fails the exact name
            ' check below and is skipped.
            If Not t.StartsWith(key, StringComparison.OrdinalIgnoreCase) Then Continue For

            Dim pos = t.IndexOf("="c)
            If pos < 0 Then Continue For

            If t.Substring(0, pos).Trim().Equals(key, StringComparison.OrdinalIgnoreCase) Then
                Dim value = t.Substring(pos + 1).Trim()
                ' Only the first '=' splits, so a value may itself contain '='. For example, "
                ' version23 = 14 " yields "14", while "VERSION23=None" yields "" as if the entry
                ' were absent.
                Return If(value.Equals("None", StringComparison.OrdinalIgnoreCase), "", value)
            End If
        Next
        Return ""
    End Function

    Private Shared Function ReadDatabaseVersion(iniText As String) As String
        Return ReadDatabaseValue(iniText, DatabaseVersionKey)
    End Function

    Private Shared Function ReadDatabaseInfo(iniText As String) As DatabaseInfo
        Return New DatabaseInfo() With {
            .Version = ReadDatabaseValue(iniText, DatabaseVersionKey),
            .DateText = ReadDatabaseValue(iniText, DatabaseDateKey)
        }
    End Function

    ''' <summary>
    ''' Results are cache-busted and trimmed. A non-success status, a network failure or a timeout
    ''' throws to the caller.
    ''' </summary>
    Friend Shared Function GetTextAsync(url As String,
                                        Optional cancellation As Threading.CancellationToken = Nothing) As Task(Of String)
        Return DownloadStringAsync(url, cancellation)
    End Function
    ''' <summary>
    ''' Like GetChangeLogAsync below, this passes a fixed file to DownloadStringAsync and catches
    ''' nothing, so every failure reaches the caller as an exception.
    ''' </summary>
    Friend Shared Function GetReleaseMessageAsync(Optional cancellation As Threading.CancellationToken = Nothing) As Task(Of String)
        Return DownloadStringAsync("https://downloads.example/download/ixrorio/ixrorio13/messagerelease.txt",
                                   cancellation)
    End Function

    Friend Shared Function GetChangeLogAsync(Optional cancellation As Threading.CancellationToken = Nothing) As Task(Of String)
        Return DownloadStringAsync("https://downloads.example/download/ixrorio/ixrorio13/change.txt",
                                   cancellation)
    End Function

    ''' <summary>
    ''' Every failure, including cancellation, collapses into "", which is indistinguishable from a
    ''' server file with no version entry.
    ''' </summary>
    Friend Shared Async Function ServerDatabaseVersionAsync(
        Optional cancellation As Threading.CancellationToken = Nothing) As Task(Of String)

        Try
            Dim text = Await DownloadStringAsync(
                "https://downloads.example/download/ixrorio/ixrorio23/IXRORIOData.ini",
                cancellation).ConfigureAwait(False)
            Return ReadDatabaseVersion(text)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Calls GetAsync directly, so the body is not trimmed first; ReadDatabaseValue trims each line
    ''' anyway. Any failure returns the empty DatabaseInfo created here.
    ''' </summary>
    Friend Shared Async Function ServerDatabaseInfoAsync(
        Optional cancellation As Threading.CancellationToken = Nothing) As Task(Of DatabaseInfo)

        Dim info As New DatabaseInfo()
        Try
            Using response = Await Http.GetAsync(
                FreshUri("https://downloads.example/download/ixrorio/ixrorio23/IXRORIOData.ini"),
                cancellation).ConfigureAwait(False)

                response.EnsureSuccessStatusCode()

                Dim text = Await response.Content.ReadAsStringAsync().ConfigureAwait(False)
                Return ReadDatabaseInfo(text)
            End Using
        Catch ex As Exception
            Return info
        End Try
    End Function

    ''' <summary>
    ''' Returns False with LastRefreshProblem set when the body is unusable or the HTTP exchange
    ''' fails. Exceptions of other types, such as one from the file write, are not caught and
    ''' propagate.
    ''' </summary>
    Friend Shared Async Function RefreshServerDataAsync(
        Optional cancellation As Threading.CancellationToken = Nothing) As Task(Of Boolean)

        LastRefreshProblem = ""

        Try
            Dim text = Await DownloadStringAsync(
                "https://downloads.example/download/ixrorio/ixrorio23/IXRORIOData.ini",
                cancellation).ConfigureAwait(False)

            If Not IsUsableDatabase(text) Then
                LastRefreshProblem = DamagedDownload
                Return False
            End If

            AppPaths.EnsureConfigDirectory()
            Await File.WriteAllTextAsync(AppPaths.ServerDataFile, text,
                                         cancellation).ConfigureAwait(False)
            Return True

        Catch ex As HttpRequestException

            LastRefreshProblem = ServerUnreachable
            Return False

        Catch ex As TaskCanceledException

            ' HttpClient also reports its own Timeout as TaskCanceledException. If the caller's
            ' token was not cancelled, the timeout caused it and is reported as unreachable; a
            ' user cancellation returns False with no message.
            If Not cancellation.IsCancellationRequested Then LastRefreshProblem = ServerUnreachable
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Has no Try, so HTTP errors, timeouts and cancellation propagate to the caller. The whole
    ''' body is buffered in memory because it must be validated before anything is written to disk.
    ''' </summary>
    Friend Shared Async Function RefreshServerDataAsync(
        progress As IProgress(Of Integer),
        cancellation As Threading.CancellationToken) As Task(Of Boolean)

        Dim text As String
        Using response As HttpResponseMessage = Await Http.GetAsync(
            RequireHttps("https://downloads.example/download/ixrorio/ixrorio23/IXRORIOData.ini"),
            HttpCompletionOption.ResponseHeadersRead,
            cancellation).ConfigureAwait(False)

            response.EnsureSuccessStatusCode()

            ' When Content-Length is absent, total becomes -1, which turns off per-chunk
            ' percentages below.
            Dim total As Long = response.Content.Headers.ContentLength.GetValueOrDefault(-1L)
            Using source As Stream = Await response.Content.ReadAsStreamAsync().ConfigureAwait(False)
                Using kept As New MemoryStream()
                    Dim buffer(81919) As Byte
                    Dim soFar As Long = 0
                    Dim lastReported = -1
                    Do
                        Dim read = Await source.ReadAsync(buffer, 0, buffer.Length, cancellation).ConfigureAwait(False)
                        If read <= 0 Then Exit Do

                        kept.Write(buffer, 0, read)
                        soFar += read

                        If progress IsNot Nothing AndAlso total > 0 Then
                            ' Uses integer division: 40960 of 163840 bytes gives 25. lastReported
                            ' starts at -1, so the first chunk always reports, and after that only
                            ' changed values are sent.
                            Dim percent As Integer = CInt(soFar * 100 \ total)
                            If percent <> lastReported Then
                                lastReported = percent
                                progress.Report(percent)
                            End If
                        End If
                    Loop

                    ' With an unknown length no intermediate percentages were sent, so a single
                    ' 100 marks completion.
                    If progress IsNot Nothing AndAlso total <= 0 Then progress.Report(100)

                    ' The body is decoded as UTF-8 and trimmed, the same trimming
                    ' DownloadStringAsync applies to other text reads.
                    text = System.Text.Encoding.UTF8.GetString(kept.ToArray()).Trim()
                End Using
            End Using
        End Using

        If Not IsUsableDatabase(text) Then
            LastRefreshProblem = DamagedDownload
            Return False
        End If

        AppPaths.EnsureConfigDirectory()
        Await File.WriteAllTextAsync(AppPaths.ServerDataFile, text, cancellation).ConfigureAwait(False)
        LastRefreshProblem = ""
        Return True
    End Function

    ''' <summary>
    ''' Returns Nothing for text that is not an integer, for HTTP errors, for timeouts or
    ''' cancellation, and for InvalidOperationException, which RequireHttps throws for a non-HTTPS
    ''' url. Any other exception propagates.
    ''' </summary>
    Friend Shared Async Function GetPublishedBuildAsync(
        url As String,
        Optional cancellation As Threading.CancellationToken = Nothing) As Task(Of Integer?)

        Try
            Dim text = Await DownloadStringAsync(url, cancellation).ConfigureAwait(False)
            Dim number As Integer
            Return If(Integer.TryParse(text.Trim(), number), New Integer?(number), Nothing)

        Catch ex As HttpRequestException

            Return Nothing
        Catch ex As TaskCanceledException

            Return Nothing
        Catch ex As InvalidOperationException

            Return Nothing
        End Try
    End Function

    Friend Shared Async Function DownloadInstallerAsync(
        beta As Boolean,
        progress As IProgress(Of Integer),
        Optional cancellation As Threading.CancellationToken = Nothing) As Task(Of String)

        Dim installerUrl = If(beta,
            "https://downloads.example/download/ixrorio/beta/SetupIXRORIO.exe",
            "https://downloads.example/download/ixrorio/ixrorio13/SetupIXRORIO.exe")

        Dim sizeUrl = If(beta,
            "https://downloads.example/download/ixrorio/ixrorio13/ixrorio_beta_filesize.txt",
            "https://downloads.example/download/ixrorio/ixrorio13/ixrorio_filesize.txt")

        Dim expected As Long = 0
        ' The size file is fetched first, so its failure throws before any installer bytes arrive.
        ' If it does not parse, TryParse leaves expected at 0.
        Dim sizeText = Await DownloadStringAsync(sizeUrl, cancellation).ConfigureAwait(False)
        Long.TryParse(sizeText, expected)

        ' The "N" format GUID makes the temp name unique, and FileMode.CreateNew below throws
        ' rather than overwrite an existing file.
        Dim destination As String = IO.Path.Combine(
            IO.Path.GetTempPath(), "SetupIXRORIO_" & Guid.NewGuid().ToString("N") & ".exe")

        Using response = Await Http.GetAsync(
              RequireHttps(installerUrl),
              HttpCompletionOption.ResponseHeadersRead,
              cancellation).ConfigureAwait(False)

            response.EnsureSuccessStatusCode()

            ' Prefers the response's Content-Length and falls back to the published size. A total
            ' of 0 means no progress is reported.
            Dim total As Long = response.Content.Headers.ContentLength.GetValueOrDefault(expected)

            Using source As Stream = Await response.Content.ReadAsStreamAsync().ConfigureAwait(False),
                   target As New FileStream(destination, FileMode.CreateNew, FileAccess.Write, FileShare.None)

                Dim buffer(81919) As Byte
                Dim completed As Long = 0

                Do
                    Dim read As Int32 = Await source.ReadAsync(buffer, 0, buffer.Length, cancellation).ConfigureAwait(False)
                    If read = 0 Then Exit Do

                    Await target.WriteAsync(buffer, 0, read, cancellation).ConfigureAwait(False)
                    completed += read

                    If total > 0 AndAlso progress IsNot Nothing Then
                        ' Math.Min clamps the value when more bytes arrive than total predicted;
                        ' for example, 2,100,000 of 2,000,000 reports 100, not 105.
                        progress.Report(CInt(Math.Min(100L, completed * 100 \ total)))
                    End If
                Loop
            End Using
        End Using

        ' A non-positive published size is passed as -1. Verification runs after the Using blocks
        ' have closed both streams, so the file is complete on disk.
        Dim expectedBytes As Long = If(expected > 0, expected, -1)
        Dim verdict = DownloadVerifier.Verify(destination, expectedBytes)
        If verdict <> DownloadVerifier.VerifyResult.Ok Then
            ' A failed delete is ignored so that the caller sees the verification message rather
            ' than a file error.
            Try
                File.Delete(destination)
            Catch ex As Exception
            End Try
            Throw New InvalidOperationException(
                DownloadVerifier.Describe(verdict) &
                " The download was discarded — please try again.")
        End If

        Return destination
    End Function

    Private Shared Async Function DownloadStringAsync(
        url As String,
        cancellation As Threading.CancellationToken) As Task(Of String)

        ' EnsureSuccessStatusCode throws HttpRequestException for any non-2xx status before the
        ' body is read.
        Dim content = Await (Await Http.GetAsync(FreshUri(url), cancellation).ConfigureAwait(False)).EnsureSuccessStatusCode().Content.ReadAsStringAsync().ConfigureAwait(False)
        Return content.Trim()
    End Function

    Friend Shared Async Function CheckForUpdateAsync(
        Optional beta As Boolean = False,
        Optional cancellation As Threading.CancellationToken = Nothing) As Task(Of UpdateCheckResult)

        Dim url = If(beta,
            "https://downloads.example/download/ixrorio/ixrorio23/betaversion.txt",
            "https://downloads.example/download/ixrorio/ixrorio23/version23.txt")

        ' Network errors propagate from here. The trimmed text is then compared as a whole number:
        ' "1523" against BuildNumber 1520 gives "Build 1523 is available.", while an equal or
        ' lower build gives the latest-version message.
        Dim text = Await DownloadStringAsync(url, cancellation).ConfigureAwait(False)

        Dim result As New UpdateCheckResult() With {.ServerVersion = text}

        Dim serverBuild As Integer
        If Integer.TryParse(text, serverBuild) Then
            result.UpdateAvailable = serverBuild > AppInfo.BuildNumber
        Else
            Throw New InvalidOperationException(
                "The server version file did not contain a build number.")
        End If

        If result.UpdateAvailable Then
            result.Message = $"Build {text} is available."
        Else
            result.Message = "You are running the latest version."
        End If

        Return result
    End Function

    Friend Shared Sub LaunchInstaller(installerPath As String)
        ' Checking first gives a FileNotFoundException that carries the path. The path is then
        ' handed to ProcessRunner.LaunchTool with an empty argument list.
        If Not File.Exists(installerPath) Then
            Throw New FileNotFoundException("Installer not found.", installerPath)
        End If

        ProcessRunner.LaunchTool(installerPath, New String() {})
    End Sub

End Class
