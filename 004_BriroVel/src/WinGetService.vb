Imports System.IO
Imports System.Security.Principal
Imports System.Text
Imports System.Text.RegularExpressions

Friend Module WinGetService

#Region "Installer process tracking"

    ''' <summary>
    ''' The OS "installer" processes a winget install/upgrade actually runs to
    ''' perform the work. winget.exe itself is only a launcher for Store ("msstore")
    ''' packages; for MSIX/sideloaded packages it hands off to one of these and
    ''' exits almost immediately, so watching winget.exe's exit does NOT mean the
    ''' install finished. Waiting on msiexec/winget tells us when the work is done.
    ''' </summary>
    Private ReadOnly InstallerNames As String() = {"msiexec", "winget"}

#End Region

    ''' <summary>
    ''' Available holds the target version of an upgrade row, or the only version of a search row.
    ''' </summary>
    Friend NotInheritable Class WinGetPackage
        Friend Property Name As String = ""
        Friend Property Id As String = ""
        Friend Property Version As String = ""
        Friend Property Available As String = ""
        Friend Property Source As String = ""
        ''' <summary>True when this row came from "winget search", where the columns differ.</summary>
        Friend Property IsSearchResult As Boolean

        ''' <summary>
        ''' UI-only state: flipped to True after this package's install/upgrade finishes
        ''' (success or failure) so clicking it again opens the winget log instead of
        ''' re-running. Reset to False before every fresh search so a re-scan starts clean.
        ''' </summary>
        Friend Property Updated As Boolean

        ''' <summary>Extra switches appended to this package's install/upgrade (editable in the GUI).</summary>
        Friend Property ExtraArgs As String = ""
    End Class

    ''' <summary>
    ''' Processes to close for the packages we know can't update while they're running.
    ''' winget package Id; first matching key wins, entries match as an exact Id or as
    ''' a dotted prefix (so Microsoft.Teams covers Microsoft.Teams.Dev, ...).
    ''' </summary>
    Private ReadOnly ProcessesToCloseFor As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase) From {
        {"Microsoft.Teams", {"ms-teams", "Teams", "msteams", "Update"}},
        {"MSTeams", {"ms-teams", "Teams", "msteams"}},
        {"XP8BT8DW290MPQ", {"ms-teams", "Teams", "msteams"}} ' msstore id for Microsoft Teams
    }
    ''' <summary>
    ''' How long closed apps get to exit on their own before they are killed.
    ''' </summary>
    Private ReadOnly CloseGrace As TimeSpan = TimeSpan.FromSeconds(8)

    ''' <summary>
    ''' Closes the well-known apps that block silent updates of the given package
    ''' (see ProcessesToCloseFor) and waits briefly for them to exit. Safe no-op for
    ''' unmapped packages.
    ''' </summary>
    ''' <returns>Process names that were asked to close (for the activity log), empty when nothing matched.</returns>
    Friend Async Function CloseBlockingAppsAsync(pkg As WinGetPackage) As Task(Of List(Of String))
        Dim closed As New List(Of String)
        If pkg Is Nothing OrElse String.IsNullOrWhiteSpace(pkg.Id) Then Return closed

        ' Resolve which process names belong to this package (exact Id, dotted prefix,
        ' or substring of the display name such as "Microsoft Teams (Work or school)").
        Dim names As String() = Nothing
        ' A key matches an exact Id, an Id that starts with the key plus ".", or any display name
        ' containing the key. The loop stops at the first match.
        For Each kv In ProcessesToCloseFor
            If pkg.Id.Equals(kv.Key, StringComparison.OrdinalIgnoreCase) OrElse
               pkg.Id.StartsWith(kv.Key & ".", StringComparison.OrdinalIgnoreCase) OrElse
               (Not String.IsNullOrWhiteSpace(pkg.Name) AndAlso
                pkg.Name.IndexOf(kv.Key, StringComparison.OrdinalIgnoreCase) >= 0) Then
                names = kv.Value : Exit For
            End If
        Next
        If names Is Nothing Then Return closed

        Dim procs As New List(Of Process)
        For Each n In names
            ' A lookup failure for one name is ignored so the other names are still checked.
            Try : procs.AddRange(Process.GetProcessesByName(n)) : Catch : End Try
        Next
        If procs.Count = 0 Then Return closed

        For Each p In procs
            Try
                ' The name is recorded before the close request, so it is logged even if the
                ' request throws. Several instances of one name are logged once.
                If Not closed.Contains(p.ProcessName) Then closed.Add(p.ProcessName)
                ' This only asks the main window to close. A process with no window will not exit
                ' and is killed after the grace period.
                p.CloseMainWindow() ' graceful: lets Teams sign out / flush settings
            Catch : End Try
        Next

        ' cooperative wait (don't block the UI thread)
        Dim deadline = DateTime.UtcNow + CloseGrace
        ' HasExited reports an inaccessible process as exited, so it cannot hold the wait until
        ' the deadline.
        Do Until procs.All(Function(proc) HasExited(proc)) OrElse DateTime.UtcNow >= deadline
            Await Task.Delay(250)
        Loop
        For Each p In procs
            Try
                If Not HasExited(p) Then
                    ' Each kill waits up to 3 seconds.
                    p.Kill()
                    p.WaitForExit(3000)
                End If
            Catch ex As Exception
                ' Already gone or access denied — harmless, the install dialog proceeds either way
            Finally
                p.Dispose()
            End Try
        Next

        Return closed
    End Function

    Private Function HasExited(proc As Process) As Boolean
        Try : Return proc.HasExited : Catch ex As Exception : Return True : End Try
    End Function

    ''' <summary>Removes characters that would end a quoted winget argument early.</summary>
    Private Function SafeArg(value As String) As String
        ' Removes every double quote and any trailing backslashes. Under Windows argument parsing,
        ' a backslash before the closing quote would escape it. Example: C:\x\ becomes C:\x.
        ' Nothing becomes "".
        Return If(value, "").Replace("""", "").TrimEnd("\"c)
    End Function

    ''' <summary>Silent winget command used when running from the GUI (default behaviour).</summary>
    Friend Function PackageArgs(pkg As WinGetPackage, install As Boolean) As String
        Dim verb = If(install, "install", "upgrade")
        Return $"{verb} --id ""{SafeArg(pkg.Id)}"" --silent --disable-interactivity --accept-package-agreements --accept-source-agreements"
    End Function

    ''' <summary>Runs install/upgrade for one package with live progress. Returns (exitCode, output, error).</summary>
    Friend Function RunPackageAsync(pkg As WinGetPackage, install As Boolean, onProgress As Action(Of Integer), onPhase As Action(Of String)) As Task(Of (Integer, String, String))
        ' Passes no log callback, so this path reports only percent and phase.
        Return RunStreamingAsync(PackageArgs(pkg, install), onProgress, onPhase, Nothing)
    End Function

    ''' <summary>
    ''' Returns an empty list on null or empty output, and never returns the same Id twice, compared
    ''' case-insensitively. The first row seen for an Id is the one kept.
    ''' </summary>
    Friend Function ParseUpgrade(output As String) As List(Of WinGetPackage)
        Dim result As New List(Of WinGetPackage)
        If String.IsNullOrEmpty(output) Then Return result

        Dim lines = NormalizeLines(output)
        Dim seenIds As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        ' Walk the lines locating one or more header blocks. Some apps (winget
        ' list/upgrade) mix BOTH versioned upgrades and "unknown" rows into the same
        ' table (a header between them too). So the update list often has more than one
        ' header. Parsing must not stop at a second header, otherwise `upgrade --all
        ' --include-unknown` never sees the auto-update apps below the first block.
        Dim lineIndex As Integer = 0
        While lineIndex < lines.Length
            If Not IsHeader(lines(lineIndex)) Then
                lineIndex += 1
                Continue While
            End If

            ' Column start positions come from THIS header, so a block whose header
            ' layout differs (different column widths / alignment) still slices correctly.
            Dim header = lines(lineIndex)
            ' Header words are matched case-sensitively, so only English column titles are
            ' recognised. IsHeader guarantees Id, Version and Available are present, so those
            ' three offsets are never -1 here.
            Dim idIdx As Integer = header.IndexOf("Id", StringComparison.Ordinal)
            Dim versionIdx As Integer = header.IndexOf("Version", StringComparison.Ordinal)
            Dim availableIdx As Integer = header.IndexOf("Available", StringComparison.Ordinal)
            Dim sourceIdx As Integer = header.IndexOf("Source", StringComparison.Ordinal)
            ' Int32.MaxValue marks "no Source column". Subtracting a non-negative offset from it
            ' cannot overflow, and SafeSub clips the Available slice at the end of the line.
            If sourceIdx < 0 Then sourceIdx = Int32.MaxValue

            Dim rowIndex As Integer = lineIndex + 1
            Dim sawRows = False
            While rowIndex < lines.Length
                Dim raw = lines(rowIndex)
                Dim trimmed = raw.Trim()

                If trimmed.Length = 0 Then
                    If sawRows Then Exit While ' blank line after rows = end of this block
                    rowIndex += 1 : Continue While ' blank under the header = skip, stay in block
                End If

                ' separator line made of dashes/box-drawing chars
                If trimmed.Replace("-"c, " ").Replace(ChrW(&H2500), " ").Trim().Length = 0 Then
                    rowIndex += 1 : Continue While
                End If

                ' lines not part of this table belong to whatever follows below (a blank-line
                ' gap between the scanning block and a later one is harmless)
                If trimmed.StartsWith("The following", StringComparison.OrdinalIgnoreCase) Then Exit While
                If IsStop(trimmed) Then Exit While

                ' A later table's header (layout can change between blocks) - stop here so
                ' its header line isn't misread as a data row; the outer loop re-locates it.
                If IsHeader(raw) Then Exit While

                ' column-position slicing (rows are column-padded, so fixed offsets
                ' extract names reliably even when names overflow their column)
                Dim name = SafeSub(raw, 0, idIdx).Trim()
                ' Each field runs from its column start to the next column start. Example: with
                ' idIdx 7 and versionIdx 20, the Id is chars 7 to 19 of the row.
                Dim id = SafeSub(raw, idIdx, versionIdx - idIdx).Trim()
                Dim version = SafeSub(raw, versionIdx, availableIdx - versionIdx).Trim()
                Dim available = SafeSub(raw, availableIdx, sourceIdx - availableIdx).Trim()
                Dim source As String =
                    If(sourceIdx = Int32.MaxValue, "", SafeSub(raw, sourceIdx, raw.Length - sourceIdx).Trim())

                ' fallback: runs of 2+ spaces delimit columns
                If id.Length = 0 Then
                    Dim parts = Regex.Split(trimmed, "\s{2,}")
                    If parts.Length >= 5 AndAlso sourceIdx <> Int32.MaxValue Then
                        source = parts(parts.Length - 1)
                        available = parts(parts.Length - 2)
                        version = parts(parts.Length - 3)
                        id = parts(parts.Length - 4)
                        name = String.Join(" ", parts.Take(parts.Length - 4))
                    ElseIf parts.Length >= 4 Then
                        available = parts(parts.Length - 1)
                        version = parts(parts.Length - 2)
                        id = parts(parts.Length - 3)
                        name = String.Join(" ", parts.Take(parts.Length - 3))
                    End If
                End If

                ' Rows without an Id are ignored and do not count as rows. Until a real row is
                ' seen, blank lines do not end the block.
                If id.Length > 0 Then
                    sawRows = True
                    If seenIds.Add(id) Then
                        result.Add(New WinGetPackage With {
                            .Name = name,
                            .Id = id,
                            .Version = version,
                            .Available = available,
                            .Source = source
                        })
                    End If
                End If

                rowIndex += 1
            End While

            ' Resumes at the line that ended the block. If that line is a new header, the outer
            ' loop reprocesses it. Each pass advances at least one line, so the loop always
            ' terminates.
            lineIndex = rowIndex
        End While

        Return result
    End Function

    ''' <summary>
    ''' Parses "winget search" output (Name Id Version Match Source). Unlike
    ''' `winget upgrade`, the Version is a single column (no Available/upgrade pair)
    ''' and there is a trailing Match column we intentionally drop so the result fits
    ''' the existing package list. Rows are flagged IsSearchResult for the UI.
    ''' </summary>
    Friend Function ParseSearch(output As String) As List(Of WinGetPackage)
        Dim result As New List(Of WinGetPackage)
        If String.IsNullOrEmpty(output) Then Return result

        Dim lines = NormalizeLines(output)
        Dim seenIds As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        Dim lineIndex As Integer = 0
        While lineIndex < lines.Length
            If Not IsSearchHeader(lines(lineIndex)) Then
                lineIndex += 1
                Continue While
            End If

            ' Column offsets come from this header so searches with multi-word match
            ' categories ("Tag: Application") still slice correctly.
            Dim header = lines(lineIndex)
            Dim idIdx As Integer = header.IndexOf("Id", StringComparison.Ordinal)
            Dim versionIdx As Integer = header.IndexOf("Version", StringComparison.Ordinal)
            Dim matchIdx As Integer = header.IndexOf("Match", StringComparison.Ordinal)
            Dim sourceIdx As Integer = header.IndexOf("Source", StringComparison.Ordinal)
            ' Boundary for the Version column: the first trailing column that follows it
            ' (Match or Source, whichever comes first).
            Dim versionEnd As Integer = Int32.MaxValue
            ' versionEnd is computed before a missing Source (-1) is turned into Int32.MaxValue.
            ' That order stops -1 from being taken as the Version boundary.
            If matchIdx > versionIdx Then versionEnd = Math.Min(versionEnd, matchIdx)
            If sourceIdx > versionIdx Then versionEnd = Math.Min(versionEnd, sourceIdx)
            ' From here on, Int32.MaxValue means "no Source column". The Source field is then left
            ' empty.
            If sourceIdx < 0 Then sourceIdx = Int32.MaxValue

            Dim rowIndex As Integer = lineIndex + 1
            Dim sawRows = False
            While rowIndex < lines.Length
                Dim raw = lines(rowIndex)
                Dim trimmed = raw.Trim()

                If trimmed.Length = 0 Then
                    If sawRows Then Exit While
                    rowIndex += 1 : Continue While
                End If

                If trimmed.Replace("-"c, " ").Replace(ChrW(&H2500), " ").Trim().Length = 0 Then
                    rowIndex += 1 : Continue While
                End If

                If IsStop(trimmed) Then Exit While
                ' Another search's header (multi-term searches) - stop; outer loop picks it up.
                If IsSearchHeader(raw) Then Exit While

                Dim name = SafeSub(raw, 0, idIdx).Trim()
                Dim id = SafeSub(raw, idIdx, versionIdx - idIdx).Trim()
                ' The Version slice stops at Match or Source, so Match text is dropped. If neither
                ' column follows, it runs to the end of the line.
                Dim version As String =
                    If(versionEnd = Int32.MaxValue,
                       SafeSub(raw, versionIdx, raw.Length - versionIdx).Trim(),
                       SafeSub(raw, versionIdx, versionEnd - versionIdx).Trim())
                Dim source As String =
                    If(sourceIdx = Int32.MaxValue, "", SafeSub(raw, sourceIdx, raw.Length - sourceIdx).Trim())

                If id.Length > 0 Then
                    sawRows = True
                    If seenIds.Add(id) Then
                        result.Add(New WinGetPackage With {
                            .Name = name,
                            .Id = id,
                            .Version = "",
                            .Available = version,
                            .Source = source,
                            .IsSearchResult = True
                        })
                    End If
                End If

                rowIndex += 1
            End While

            lineIndex = rowIndex
        End While

        Return result
    End Function

#Region "Parser helpers"

    ''' <summary>
    ''' Splits captured winget output into plain lines, discarding terminal control
    ''' sequences. winget redraws progress and spinners using ESC sequences and
    ''' carriage returns; the final screen state is the last \r-terminated segment of
    ''' each physical line. CSI sequences (ESC [ ...) are removed, then OSC sequences
    ''' (ESC ] ... BEL).
    ''' </summary>
    Private Function NormalizeLines(output As String) As String()
        Dim esc As String = ChrW(27) ' ESC
        ' CRLF must become LF before the split. Otherwise each line would end in CR, and the
        ' redraw handling below would keep only the empty text after it.
        Dim normalized As String = output.Replace(vbCrLf, vbLf)
        Dim lines = normalized.Split(ChrW(10))
        Dim cleaned(lines.Length - 1) As String
        For i = 0 To lines.Length - 1
            Dim l = lines(i)
            Dim cr = l.LastIndexOf(ChrW(13))
            ' Only the text after the last CR survives, which is the final redraw of the line.
            ' Example: "Downloading 10%" CR "Downloading 100%" becomes "Downloading 100%".
            If cr >= 0 Then l = l.Substring(cr + 1)
            l = Regex.Replace(l, esc & "\[[0-9;?]*[A-Za-z]", "") ' CSI (ESC[...)
            l = Regex.Replace(l, esc & "\][^" & ChrW(7) & "]*" & ChrW(7), "") ' OSC (ESC]...BEL)
            cleaned(i) = l
        Next
        Return cleaned
    End Function

    ''' <summary>
    ''' Requiring that "Available" be absent keeps an upgrade header from being taken as a search
    ''' header. IsHeader requires it, so the two tests are exclusive.
    ''' </summary>
    Private Function IsSearchHeader(l As String) As Boolean
        Return l IsNot Nothing AndAlso
               l.Contains("Name") AndAlso l.Contains("Id") AndAlso l.Contains("Version") AndAlso
               l.Contains("Source") AndAlso Not l.Contains("Available")
    End Function

    Private Function IsHeader(l As String) As Boolean
        Return l IsNot Nothing AndAlso
               l.Contains("Name") AndAlso l.Contains("Id") AndAlso l.Contains("Version") AndAlso
               l.Contains("Available")
    End Function

    ''' <summary>
    ''' A blank line is never a stop line, so the row loops handle blanks themselves.
    ''' </summary>
    Private Function IsStop(trimmed As String) As Boolean
        If String.IsNullOrEmpty(trimmed) Then Return False
        Dim lower = trimmed.ToLowerInvariant()

        ' A footer that begins with a count, e.g. "5 upgrades available."
        ' - a table row almost never begins with a digit.
        If Char.IsDigit(trimmed(0)) AndAlso
           (lower.Contains("upgrade") OrElse lower.Contains("available") OrElse lower.Contains("package") OrElse lower.Contains("pin")) Then
            Return True
        End If

        ' Lines that read like notices/instructions, not table rows.
        If lower.StartsWith("no ") AndAlso lower.Contains("available") Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Never throws. It clamps a negative start or length, returns "" when start is at or past the
    ''' end, and trims a length that overruns. Example: SafeSub("abc", 1, 10) = "bc".
    ''' </summary>
    Private Function SafeSub(s As String, start As Integer, length As Integer) As String
        If s Is Nothing Then Return ""
        If start < 0 Then start = 0
        If start >= s.Length Then Return ""
        If length < 0 Then length = 0
        If start + length > s.Length Then length = s.Length - start
        Return s.Substring(start, length)
    End Function

#End Region

    ''' <summary>Runs and parses "winget upgrade --include-unknown --disable-interactivity".</summary>
    Friend Async Function GetUpgradesAsync() As Task(Of List(Of WinGetPackage))
        ' --include-unknown lists the auto-updating apps whose version winget can't
        ' determine (Discord, OneDrive, Teams, Spotify, ...).
        Dim result = Await RunAsync("upgrade --include-unknown --disable-interactivity")
        Return ParseUpgrade(result.Item2)
    End Function

    ''' <summary>Parses "winget search &lt;term&gt;".</summary>
    Friend Async Function SearchAsync(term As String) As Task(Of List(Of WinGetPackage))
        Dim result = Await RunAsync($"search ""{SafeArg(term)}"" --disable-interactivity")
        Return ParseSearch(result.Item2)
    End Function

    Friend Async Function IsInstalledAsync(id As String) As Task(Of Boolean)
        If String.IsNullOrWhiteSpace(id) Then Return False
        Dim probe = Await RunAsync($"list --id ""{SafeArg(id)}"" --exact --disable-interactivity --accept-source-agreements")
        If probe.Item1 <> 0 Then Return False
        If String.IsNullOrEmpty(probe.Item2) Then Return False
        ' A non-zero exit code or empty output means "not installed". Otherwise the test is a
        ' case-insensitive substring search for the Id anywhere in the output.
        Return probe.Item2.IndexOf(id, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    ''' <param name="arguments">winget verb + flags, e.g. "upgrade --include-unknown --disable-interactivity"</param>
    Friend Async Function RunAsync(arguments As String) As Task(Of (Integer, String, String))
        Dim psi As New ProcessStartInfo With {
            .FileName = "winget",
            .Arguments = arguments,
            .UseShellExecute = False,
            .RedirectStandardOutput = True,
            .RedirectStandardError = True,
            .CreateNoWindow = True,
            .StandardOutputEncoding = Encoding.UTF8,
            .StandardErrorEncoding = Encoding.UTF8
        }

        Try
            Using proc = Process.Start(psi)
            ' Both streams are read before waiting for exit. A full, undrained pipe would
            ' otherwise block winget and the wait would never end.
            Dim outTask = proc.StandardOutput.ReadToEndAsync()
            Dim errTask = proc.StandardError.ReadToEndAsync()
            Await proc.WaitForExitAsync()
            Dim outText = Await outTask
            Dim errText = Await errTask
            Return (proc.ExitCode, outText, errText)
            End Using
        Catch ex As Exception
            ' If winget cannot start, the result is -1 with empty output, so ParseUpgrade and
            ' ParseSearch return empty lists rather than failing.
            Return (-1, "", "Could not run winget: " & ex.Message & "  (Make sure App Installer / winget is installed and on PATH.)")
        End Try
    End Function

    ''' <summary>Runs winget while streaming stdout in real time, yielding a best-effort percent.</summary>
    Friend Async Function RunStreamingAsync(
        arguments As String,
        onProgress As Action(Of Integer),
        onPhase As Action(Of String),
        Optional onLog As Action(Of String) = Nothing
    ) As Task(Of (Integer, String, String))

        Dim psi As New ProcessStartInfo With {
            .FileName = "winget",
            .Arguments = arguments,
            .UseShellExecute = False,
            .RedirectStandardOutput = True,
            .RedirectStandardError = True,
            .CreateNoWindow = True,
            .StandardOutputEncoding = Encoding.UTF8,
            .StandardErrorEncoding = Encoding.UTF8
        }

        Try
            Using proc = Process.Start(psi)
            ' stderr is drained in the background while stdout is read chunk by chunk below, so
            ' neither pipe can fill up and stall winget.
            Dim errTask = proc.StandardError.ReadToEndAsync()
            Dim outAll As New StringBuilder()

            ' winget's non-interactive progress uses carriage-return "\r" to redraw a single
            ' line ("Downloading X.msix [ ... ]  45%") AND, when long packages take a turn,
            ' emits a visible line-feed refresh so the output isn't silent. We treat both
            ' the same way: a single refreshing log line that shows the most recent text.
            Dim seen As New StringBuilder()
            Dim linePrefix = ChrW(27)
            ' Percentages may appear only after the address/size and rate blocks.
            Dim partialPct = New Regex("(\d{1,3})\s*%")

            Dim reader = proc.StandardOutput
            Dim buf(8191) As Char

            ' Byte counts can move backwards while MSIX installs package sub-files:
            ' "3.9 MB / 119 MB" -> "3.9 MB / 112 MB" -> "4.0 MB / 4.0 MB".
            Dim partialSize = New Regex(
                "(\d[\d.,]*)\s*(?:B|KB|MB|GB|TB|KiB|MiB|GiB|bytes)?\s*/\s*(\d[\d.,]*)\s*(?:B|KB|MB|GB|TB|KiB|MiB|GiB|bytes)",
                RegexOptions.IgnoreCase)
            Dim lastPct As Integer = -1
            Dim lastLogged As String = ""
            Dim n As Integer

            Do
                n = Await reader.ReadAsync(buf, 0, buf.Length)
                If n <= 0 Then Exit Do

                For i = 0 To n - 1
                    Dim c = buf(i)
                    outAll.Append(c)

                    ' CR and LF both end a segment. A CRLF pair therefore also yields an empty
                    ' segment at the LF, which logs nothing and carries no percent.
                    If c = ChrW(13) OrElse c = ChrW(10) Then
                        ' line ended - emit full text and percent
                        Dim flushFromLFReset = (c = ChrW(10))
                        Dim line = seen.ToString()
                        seen.Clear()

                        ' Winget's progress bar uses ESC "\x1b"; remove any style sequences.
                        line = Regex.Replace(line, linePrefix & "\[[0-9;?]*[A-Za-z]", "")

                        ' Surface EVERY final progress line to the log. winget redraws the
                        ' same "Downloading X [ ... ]  45%" line in place with \r, and the final
                        ' "  100%" segment before \r is the completed download step. Dedup exact
                        ' repeats only so a fast package (Teams, ~1-2s) isn't swallowed whole.
                        ' lastLogged ensures later application/install status still appears.
                        If onLog IsNot Nothing Then
                            Dim trimmedLine As String = line.Trim()
                            ' Only consecutive identical lines are suppressed. A line that repeats
                            ' after a different one is logged again.
                            If trimmedLine.Length > 0 AndAlso trimmedLine <> lastLogged Then
                                lastLogged = trimmedLine
                                onLog(trimmedLine)
                            End If
                        End If

                        Dim lower = line.ToLowerInvariant()
                        ' The install test comes first, so a line containing both words reports
                        ' the "install" phase.
                        If lower.Contains("starting package install") OrElse lower.Contains("installing") Then
                            onPhase("install")
                        ElseIf lower.Contains("downloading") Then
                            onPhase("dl")
                        End If

                        Dim pct As Integer = -1
                        ' The last value in 0..100 on the line wins, and larger numbers are
                        ' ignored. Example: "[====]  45%" gives 45, while "150%" gives nothing.
                        For Each m As Match In partialPct.Matches(line)
                            ' Take the last percentage on the line that lies within 0..100.
                            Dim value As Integer
                            If Integer.TryParse(m.Groups(1).Value, value) AndAlso value >= 0 AndAlso value <= 100 Then
                                pct = value
                            End If
                        Next

                        ' winget installs MSIX packages by sub-sums: e.g. 1.8 MB of 11.4 MB, then
                        ' 3.9 MB of 119 MB, and finally 4.0 MB / 4.0 MB at 100%. Parse the byte
                        ' fractions too, so true 100% always displays regardless of intermediate
                        ' byte-count rollbacks between sub-packages.
                        If pct < 0 Then
                            Dim sm As Match = partialSize.Match(line)
                            If sm.Success Then
                                Dim inv = Globalization.CultureInfo.InvariantCulture
                                Dim st = Globalization.NumberStyles.Any
                                Dim cur As Double
                                Dim tot As Double
                                ' Strip thousands separators (",") only - keep "/" out.
                                If Double.TryParse(sm.Groups(1).Value.Replace(",", ""), st, inv, cur) AndAlso
                                   Double.TryParse(sm.Groups(2).Value.Replace(",", ""), st, inv, tot) AndAlso
                                   tot > 0 AndAlso cur >= 0 AndAlso cur <= tot * 1.02 Then
                                    pct = CInt(Math.Floor(cur / tot * 100)) ' round down, capped at 100
                                    If pct > 100 Then pct = 100
                                End If
                            End If
                        End If

                        ' Only changes are reported, including drops, so the value passed to
                        ' onProgress can move backwards between sub-packages.
                        If pct >= 0 AndAlso pct <> lastPct Then
                            lastPct = pct
                            onProgress(pct)
                        End If
                    Else
                        seen.Append(c)
                    End If
                Next
            Loop

            ' stdout has already reached end of stream here, so both awaits finish once winget
            ' closes its pipes.
            Dim errText = Await errTask
            Await proc.WaitForExitAsync()
            Return (proc.ExitCode, outAll.ToString(), errText)
            End Using
        Catch ex As Exception
            Return (-1, "", "Could not run winget: " & ex.Message)
        End Try
    End Function

#Region "Installer process wait"

    ''' <summary>Takes a snapshot (PID set) of the processes currently running - baseline for WaitForInstallersIdleAsync.</summary>
    Friend Function SnapshotInstallers() As HashSet(Of Integer)
        ' Take this before starting the install, so installer processes it launches count as new.
        ' Each Process object is disposed after its PID is read.
        Dim pids As New HashSet(Of Integer)
        Try
            For Each name In InstallerNames
                For Each p In Process.GetProcessesByName(name)
                    Try : pids.Add(p.Id) : Finally : p.Dispose() : End Try
                Next
            Next
        Catch
        End Try
        Return pids
    End Function

    ''' <summary>Waits until every OS installer process that was NOT running at snapshot time has exited.</summary>
    Friend Async Function WaitForInstallersIdleAsync(Optional baseline As HashSet(Of Integer) = Nothing) As Task
        Dim sw = Stopwatch.StartNew()
        ' short head start: the MSIX launcher sometimes spawns the OS installer a beat
        ' after winget reports success, and that window matters once we later swap the
        ' row to "Up to Date"
        Await Task.Delay(300)
        ' Stops after 5 minutes even if an installer is still running, and returns without
        ' signalling a timeout. With no baseline, any running installer counts as new.
        Do While NewInstallerRunning(baseline) AndAlso sw.Elapsed.TotalMinutes < 5
            ' cooperative wait: don't block the UI thread while an OS MSIX/Store installer
            ' runs, so the progress bar keeps animating
            Await Task.Delay(750)
        Loop
    End Function

    Private Function NewInstallerRunning(baseline As HashSet(Of Integer)) As Boolean
        Try
            For Each name In InstallerNames
                For Each p In Process.GetProcessesByName(name)
                    Dim isNew As Boolean
                    Try
                        isNew = (baseline Is Nothing OrElse Not baseline.Contains(p.Id))
                    Finally
                        p.Dispose()
                    End Try
                    If isNew Then Return True
                Next
            Next
        Catch
        End Try
        Return False
    End Function

#End Region

#Region "Normal console mode"

    ''' <summary>Opens an elevated cmd.exe window running winget upgrade --include-pinned --all --include-unknown.</summary>
    Friend Sub LaunchUpgradeAllConsole()
        Try
            ' UseShellExecute must be True for the "runas" verb to show the elevation prompt. /k
            ' keeps the window open after winget ends. Declining the prompt throws, and the
            ' exception is caught below.
            Dim psi As New ProcessStartInfo With {
                .FileName = "cmd.exe",
                .Arguments = "/k winget upgrade --include-pinned --all --accept-source-agreements --accept-package-agreements --include-unknown",
                .UseShellExecute = True,
                .Verb = "runas"
            }
            Process.Start(psi)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Elevation check"

    Friend Function IsElevated() As Boolean
        Try
            ' Under UAC, an administrator running without elevation gets False here. Any failure
            ' also returns False.
            Using identity As WindowsIdentity = WindowsIdentity.GetCurrent()
                Dim principal = New WindowsPrincipal(identity)
                Return principal.IsInRole(WindowsBuiltInRole.Administrator)
            End Using
        Catch
            Return False
        End Try
    End Function

#End Region

End Module
