' Persists uptime parts, boot and problem counts, the start date, a first-run flag, a clean-exit
' flag and a command slot in the MAIN section of a config INI file, and keeps numbered problem
' entries in a separate log file. Load rebuilds an UptimeState and reads missing, blank, "None" or
' unparsable entries as zero or absent. Save writes the whole state back in one batch. Another
' writer can put a Show, Close or Reset request in the command slot, and TakeCommand reads it once
' and clears it.
Imports System.Globalization
Friend Module UptimeStore

    Private Const Section As String = "MAIN"
    Private ReadOnly _config As New IniFile(AppPaths.ConfigFile)
    Private ReadOnly _log As New IniFile(AppPaths.LogFile)

    Friend Const KeyBootCount As String = "HOWMANTBOOT"
    Friend Const KeySeconds As String = "HOWMANTBOOTSEC"
    Friend Const KeyMinutes As String = "HOWMANTBOOTMIN"
    Friend Const KeyHours As String = "HOWMANTBOOTHR"
    Friend Const KeyDays As String = "HOWMANTBOOTDAY"
    Friend Const KeyProblems As String = "HOWMANYCRASH"
    Friend Const KeyCleanClose As String = "CLOSEWITHOUTCRASH"
    Friend Const KeyFirstRun As String = "PCSUPTIME1ST"
    Friend Const KeyStartDate As String = "PCSUPTIMEDATE"
    Friend Const KeyCommand As String = "PCSUPTIMESIZE"
    Friend Const KeyMark As String = "PCSUPTIMEMARK"

    ''' <summary>
    ''' Values match the digits stored under KeyCommand.
    ''' </summary>
    Friend Enum Command As Integer
        None = 0
        Show = 1
        Close = 2
        Reset = 3
    End Enum

    Friend NotInheritable Class UptimeState
        Friend Property Accumulated As TimeSpan
        Friend Property BootCount As Integer
        Friend Property ProblemCount As Integer
        Friend Property StartDate As Date?
        Friend Property Initialized As Boolean
        Friend Property LastExitWasClean As Boolean
    End Class

    Friend ReadOnly Property DarkMode As Boolean
        Get
            ' Any value other than ON, in any letter case, means dark mode is off; a missing key
            ' also reads as off.
            Return String.Equals(_config.ReadValue(Section, "DARKMODE", "OFF"), "ON", StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    Friend Function Load() As UptimeState
        Dim state As New UptimeState()
        Dim days = ReadCount(KeyDays)
        Dim hours = ReadCount(KeyHours)
        Dim minutes = ReadCount(KeyMinutes)
        Dim seconds = ReadCount(KeySeconds)
        ' The four stored parts are recombined; a total that does not fit a TimeSpan becomes zero.
        state.Accumulated = SafeSpan(days, hours, minutes, seconds)

        state.BootCount = ReadCount(KeyBootCount)
        state.ProblemCount = ReadCount(KeyProblems)

        state.StartDate = ParseDate(_config.ReadValue(Section, KeyStartDate, ""))
        state.Initialized = HasValue(_config.ReadValue(Section, KeyFirstRun, ""))
        Dim clean = _config.ReadValue(Section, KeyCleanClose, "").Trim()
        ' Only an exact 1 after trimming counts as a clean exit, so a missing value reads as not
        ' clean.
        state.LastExitWasClean = (clean = "1")

        Return state
    End Function

    Friend Sub Save(state As UptimeState, running As Boolean)
        Dim span = state.Accumulated
        ' A negative total is clamped so that no part is written as negative.
        If span < TimeSpan.Zero Then span = TimeSpan.Zero

        ' The span is split into its parts, e.g. 1 day 2 h 3 min 4 s is stored as 1, 2, 3 and 4,
        ' and Load joins them again. The clean-close flag is 0 for saves made while running and 1
        ' otherwise.
        Dim writes = New List(Of KeyValuePair(Of String, String)) From {
            Pair(KeyDays, span.Days),
            Pair(KeyHours, span.Hours),
            Pair(KeyMinutes, span.Minutes),
            Pair(KeySeconds, span.Seconds),
            Pair(KeyBootCount, state.BootCount),
            Pair(KeyProblems, state.ProblemCount),
            New KeyValuePair(Of String, String)(KeyCleanClose, If(running, "0", "1")),
            New KeyValuePair(Of String, String)(KeyMark, DateTime.Now.ToString("O", CultureInfo.InvariantCulture))
        }
        ' The start date and the first-run flag are written only when they are set.
        If state.StartDate IsNot Nothing Then
            writes.Add(New KeyValuePair(Of String, String)(KeyStartDate, state.StartDate.Value.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture)))
        End If
        If state.Initialized Then
            writes.Add(New KeyValuePair(Of String, String)(KeyFirstRun, "1"))
        End If
        ' A failed write is ignored, so Save never throws to its caller.
        Try
            _config.WriteValues(Section, writes)
        Catch ex As Exception
        End Try

    End Sub

    Friend Sub LogProblem(ordinal As Integer)
        Try
            ' The ordinal becomes the key suffix, so passing the new problem count adds the next
            ' numbered entry, stamped with local time in the current culture.
            _log.WriteValue(Section, "Problem" & ordinal.ToString(CultureInfo.InvariantCulture), DateTime.Now.ToString("hh:mm tt | dddd, MMMM dd yyyy", CultureInfo.CurrentCulture))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Empties the problem log, so that after a reset it lists only problems counted since.
    ''' </summary>
    Friend Sub ClearProblemLog()
        Try
            IO.File.Delete(AppPaths.LogFile)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads Problem1, Problem2 and so on, stopping at the first blank entry or at ordinal 5000,
    ''' and returns the entries newest first.
    ''' </summary>
    Friend Function ReadProblemLog() As List(Of String)
        Dim items As New List(Of String)
        Try
            Dim ordinal As Integer = 1
            Do
                Dim line = _log.ReadValue(Section, "Problem" & ordinal.ToString(CultureInfo.InvariantCulture), "")
                ' A gap ends the read, so entries after a missing number are not returned.
                If String.IsNullOrWhiteSpace(line) Then Exit Do
                items.Add(line.Trim())
                ordinal += 1
            Loop While ordinal < 5000
        Catch ex As Exception

        End Try
        ' Reversed so that the highest ordinal, the latest logged problem, comes first.
        items.Reverse()
        Return items
    End Function

    Friend Function TakeCommand() As Command
        Dim raw = _config.ReadValue(Section, KeyCommand, "").Trim()
        ' A blank value, "None" or 0 means no pending command, and the slot is left as it is.
        If Not HasValue(raw) OrElse raw = "0" Then Return Command.None
        ' The slot is cleared before the result is returned, so each command is handled once; e.g.
        ' "3" yields Reset and leaves the slot empty.
        ClearCommand()
        Select Case raw
            Case "2" : Return Command.Close
            Case "3" : Return Command.Reset
            ' Any other value, including 1, is treated as Show.
            Case Else : Return Command.Show
        End Select
    End Function

    Friend Sub RequestShow()
        Try
            _config.WriteValue(Section, KeyCommand, "1")
        Catch ex As Exception

        End Try
    End Sub

    Friend Sub ClearCommand()
        Try
            _config.WriteValue(Section, KeyCommand, "")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The constructor normalises overflowing parts such as 90 minutes into 1 h 30 min. Only a
    ''' total beyond TimeSpan's range throws, and that case or a negative result returns zero.
    ''' </summary>
    Private Function SafeSpan(days As Integer, hours As Integer, minutes As Integer, seconds As Integer) As TimeSpan
        Try
            Dim value As New TimeSpan(days, hours, minutes, seconds)
            If value < TimeSpan.Zero Then Return TimeSpan.Zero
            Return value
        Catch ex As ArgumentOutOfRangeException
            Return TimeSpan.Zero
        Catch ex As OverflowException
            Return TimeSpan.Zero
        End Try
    End Function

    Private Function Pair(key As String, value As Integer) As KeyValuePair(Of String, String)
        Return New KeyValuePair(Of String, String)(key, value.ToString(CultureInfo.InvariantCulture))
    End Function

    Private Function HasValue(raw As String) As Boolean
        If raw Is Nothing Then Return False
        raw = raw.Trim()
        ' A literal None, in any letter case, counts the same as an empty value.
        Return raw.Length > 0 AndAlso Not raw.Equals("None", StringComparison.OrdinalIgnoreCase)
    End Function

    Private Function ReadCount(key As String) As Integer
        Dim raw = _config.ReadValue(Section, key, "")
        If Not HasValue(raw) Then Return 0
        raw = raw.Trim()
        Dim value As Integer
        Dim style = NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite Or
                    NumberStyles.AllowLeadingSign Or NumberStyles.AllowThousands
        ' The current culture is tried first and then the invariant culture, so either culture's
        ' thousands separator is accepted; e.g. "1,234" parses to 1234 under invariant rules.
        If Integer.TryParse(raw, style, CultureInfo.CurrentCulture, value) OrElse
           Integer.TryParse(raw, style, CultureInfo.InvariantCulture, value) Then
            ' Negative stored counts are clamped to zero.
            Return Math.Max(0, value)
        End If
        Return 0
    End Function

    Private Function ParseDate(raw As String) As Date?
        If Not HasValue(raw) Then Return Nothing
        ' Surrounding quotes are stripped so that a quoted value still parses.
        raw = raw.Trim().Trim(""""c).Trim()
        Dim parsed As Date
        ' Exact formats are tried before a general parse, month-first formats first, so a value
        ' that fits both month-first and day-first patterns is read month first, matching what
        ' Save writes.
        Dim formats = New String() {"MM/dd/yyyy", "M/d/yyyy", "yyyy-MM-dd", "dd/MM/yyyy"}
        If (Date.TryParseExact(raw, formats, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, parsed) OrElse
            Date.TryParseExact(raw, formats, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, parsed) OrElse
            Date.TryParse(raw, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, parsed)) Then
            ' Any time part is dropped.
            Return parsed.Date
        End If
        Return Nothing
    End Function

End Module
