Imports System.Globalization
Imports Microsoft.Win32

''' <summary>
'''     Reads, controls, and boots the uptime tracker.
''' </summary>
''' <remarks>
'''     The tracker records how long the computer has been up in the [MAIN]
'''     section of the configuration file:
'''       HOWMANTBOOTDAY / HOWMANTBOOTHR / HOWMANTBOOTMIN / HOWMANTBOOTSEC,
'''       PCSUPTIMEDATE - the date the time record began,
'''       PCSUPTIMEMARK - when the tracker last wrote its total (live uptime),
'''       PCSUPTIMESIZE - a command key the tracker reads.
'''     This service reads that record, manages the tracker's start with Windows,
'''     and starts, shows or stops the tracker.
''' </remarks>
Friend Module UptimeService
    ''' <summary>
    ''' Every key below is read from this section, in both the config file and the problem log.
    ''' </summary>
    Private Const Section As String = "MAIN"

    ' The tracker's own cumulative uptime record.
    Private Const KeyDays As String = "HOWMANTBOOTDAY"
    Private Const KeyHours As String = "HOWMANTBOOTHR"
    Private Const KeyMinutes As String = "HOWMANTBOOTMIN"
    Private Const KeySeconds As String = "HOWMANTBOOTSEC"

    ' Further keys of the uptime record.
    Private Const KeyBootCount As String = "HOWMANTBOOT"
    Private Const KeyProblems As String = "HOWMANYCRASH"
    Private Const KeyStartDate As String = "PCSUPTIMEDATE"
    Private Const KeyMark As String = "PCSUPTIMEMARK"
    Private Const KeyCleanClose As String = "CLOSEWITHOUTCRASH"

    ' The tracker's command key, written straight into the shared INI file.
    Private Const KeyCommand As String = "PCSUPTIMESIZE"

    Private Const TrackerExe As String = "ValdeTia Active.exe"
    Private Const RunKeyPath As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
    ''' <summary>
    ''' This name is both the Run value and the process name to look for. Process names carry no
    ''' ".exe", so this must stay equal to TrackerExe minus its extension.
    ''' </summary>
    Private Const RunValueName As String = "ValdeTia Active"
    Private Const SilentArgument As String = "/tray"

    ' PCSUPTIMEMARK is rewritten by a live tracker. One that has gone quiet for
    ' this long is treated as no longer running.
    Private ReadOnly LiveWindow As TimeSpan = TimeSpan.FromMinutes(3)

    '''<summary>Non-Nothing snapshot of the recorded uptime state.</summary>
    Friend NotInheritable Class UptimeReading
        '''<summary>The cumulative recorded uptime.</summary>
        Friend Property Total As TimeSpan
        '''<summary>When the time record began, when recorded.</summary>
        Friend Property StartDate As Date?
        ''' <summary>Recorded boot count; -1 when unrecorded.</summary>
        Friend Property BootCount As Integer = -1
        ''' <summary>Recorded crash count; -1 when unrecorded.</summary>
        Friend Property ProblemCount As Integer = -1
        ''' <summary>False when the ini file holds no uptime yet.</summary>
        Friend Property Recorded As Boolean

        Friend ReadOnly Property Summary As String
            Get
                If Not Recorded Then Return ""
                Dim parts As New List(Of String)
                If StartDate.HasValue Then
                    parts.Add("Start Date: " & StartDate.Value.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture))
                End If
                parts.Add("Days: " & Total.Days.ToString("#,##0", CultureInfo.CurrentCulture))
                parts.Add(Total.Hours.ToString("00", CultureInfo.InvariantCulture) & ":" &
                          Total.Minutes.ToString("00", CultureInfo.InvariantCulture) & ":" &
                          Total.Seconds.ToString("00", CultureInfo.InvariantCulture))
                Return String.Join(" | ", parts)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Whether the tracker is set to start with Windows for the current user
    ''' or for all users.
    ''' </summary>
    Friend Function IsAutorunEnabled() As Boolean
        ' A hive that cannot be opened or read counts as having no entry.
        Return HasRunEntry(Registry.CurrentUser) OrElse HasRunEntry(Registry.LocalMachine)
    End Function

    Private Function HasRunEntry(ByVal hive As RegistryKey) As Boolean
        Try
            Using runKey As RegistryKey = hive.OpenSubKey(RunKeyPath, writable:=False)
                Return runKey IsNot Nothing AndAlso runKey.GetValue(RunValueName) IsNot Nothing
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    '''<summary>
    ''' Registers the tracker to start with Windows, or removes that registration,
    ''' for the current user. Returns True on success (including when there was
    ''' nothing to remove).
    ''' </summary>
    Friend Function SetAutorunEnabled(ByVal enabled As Boolean) As Boolean
        Dim written As Boolean = WriteRunEntry(Registry.CurrentUser, enabled)
        ' Disabling also tries the all-users entry, but that result is ignored because writing
        ' there needs administrator rights. The return value reflects only the current user.
        If Not enabled Then WriteRunEntry(Registry.LocalMachine, False)
        Return written
    End Function

    '''<summary>
    ''' Registers the tracker to start with Windows for every user of this
    ''' machine, or, when disabling, removes the all-users registration.
    ''' Writing the Run key for HKEY_LOCAL_MACHINE requires administrator rights.
    ''' </summary>
    Friend Function SetAutorunForAllUsers(ByVal enabled As Boolean) As Boolean
        Return WriteRunEntry(Registry.LocalMachine, enabled)
    End Function

    Private Function WriteRunEntry(ByVal hive As RegistryKey, ByVal enabled As Boolean) As Boolean
        Try
            Using runKey As RegistryKey = hive.CreateSubKey(RunKeyPath, writable:=True)
                If runKey Is Nothing Then Return False
                If enabled Then
                    Dim exePath As String = FindTrackerExe()
                    If exePath Is Nothing Then Return False

                    ' The path is quoted because the executable name itself contains a space. The
                    ' value is the quoted full path, a space, then /tray.
                    runKey.SetValue(RunValueName, """" & exePath & """ " & SilentArgument)
                Else
                    ' Removing a value that is not there is not an error, so disabling twice still
                    ' returns True.
                    runKey.DeleteValue(RunValueName, throwOnMissingValue:=False)
                End If
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '''<summary>
    ''' Starts the tracker in the tray. Returns False only when the tracker is
    ''' not installed. Has no effect while a tracker instance is already running.
    ''' </summary>
    Friend Function StartTracker() As Boolean
        ' Returns True when an instance is already running, so a second instance is never
        ' launched.
        If IsTrackerRunning() Then Return True
        Dim exePath As String = FindTrackerExe()
        If exePath Is Nothing Then Return False

        ProcessRunner.LaunchTool(exePath, SilentArgument)
        Return True
    End Function

    '''<summary>
    ''' Every recorded problem line from the problem log, most recent first.
    ''' Empty when nothing is recorded or the log cannot be read.
    ''' </summary>
    Friend Function ReadProblemLog() As List(Of String)
        Dim lines As New List(Of String)
        Try
            Dim logFile As New IniFile(AppPaths.LogFile)
            ' Keys are read as Problem1, Problem2, and so on. The first blank key ends the list,
            ' so entries after a gap are never read.
            For index As Integer = 1 To 4999
                Dim line As String = logFile.ReadValue(Section, "Problem" & index.ToString(CultureInfo.InvariantCulture), "")
                If String.IsNullOrWhiteSpace(line) Then Exit For
                lines.Add(line.Trim())
            Next
        Catch ex As Exception
        End Try

        ' Reversed so the highest-numbered entry comes first.
        lines.Reverse()
        Return lines
    End Function

    '''<summary>
    ''' The recorded uptime as currently known, including live time accrued
    ''' since the tracker last wrote its record.
    ''' </summary>
    Friend Function Read() As UptimeReading
        Dim reading As New UptimeReading
        Try
            Dim config As New IniFile(AppPaths.ConfigFile)
            ' A part that is missing, "None", unparsable or negative reads as 0.
            Dim days As Integer = ReadCount(config, KeyDays)
            Dim hours As Integer = ReadCount(config, KeyHours)
            Dim minutes As Integer = ReadCount(config, KeyMinutes)
            Dim seconds As Integer = ReadCount(config, KeySeconds)
            Dim started As Date? = ParseDate(Value(config, KeyStartDate))

            reading.StartDate = started
            ' When nothing is recorded, BootCount and ProblemCount stay -1 and Total stays zero.
            reading.Recorded = days > 0 OrElse hours > 0 OrElse minutes > 0 OrElse
                               seconds > 0 OrElse started.HasValue
            If Not reading.Recorded Then Return reading

            reading.BootCount = ReadCount(config, KeyBootCount)
            reading.ProblemCount = ReadCount(config, KeyProblems)
            ' TimeSpan carries overflowing parts over, so 1 day and 25 hours becomes 2 days 1
            ' hour. A total beyond TimeSpan's range throws; the catch then leaves Total at zero
            ' while Recorded stays True.
            Dim saved As New TimeSpan(days, hours, minutes, seconds)

            ' A mark fresher than LiveWindow means a live tracker whose saved
            ' totals lag the real count, so that elapsed time is added in.
            Dim recentMark As Date? = ParseMark(Value(config, KeyMark))
            ' Live time is added only while CLOSEWITHOUTCRASH is "0". For example, a mark 90
            ' seconds old adds 1:30. A mark 4 minutes old, or one in the future, adds nothing.
            If Value(config, KeyCleanClose).Trim() = "0" AndAlso recentMark.HasValue Then
                Dim liveFor As TimeSpan = Date.Now - recentMark.Value
                If liveFor > TimeSpan.Zero AndAlso liveFor < LiveWindow Then
                    saved += liveFor
                End If
            End If
            reading.Total = saved
        Catch ex As Exception
        End Try

        Return reading
    End Function

    '''<summary>
    ''' Asks the tracker to show its window through its command key; a stopped
    ''' tracker is launched normally. Returns False when the tracker is neither
    ''' running nor installed.
    ''' </summary>
    Friend Function ShowTrackerWindow() As Boolean
        Try
            Dim config As New IniFile(AppPaths.ConfigFile)
            ' The command key is written before the running check so a live tracker can pick it
            ' up. A failed write is ignored and a stopped tracker is still launched below.
            config.WriteValue(Section, KeyCommand, "1")
        Catch ex As Exception
        End Try

        If IsTrackerRunning() Then Return True

        Dim exePath As String = FindTrackerExe()
        If exePath Is Nothing Then Return False

        ' Launched without /tray so its window opens.
        ProcessRunner.LaunchTool(exePath)
        Return True
    End Function

    '''<summary>True while any instance of the tracker is running.</summary>
    Friend Function IsTrackerRunning() As Boolean
        Dim instances As Process() = Process.GetProcessesByName(RunValueName)
        Try
            Return instances.Length > 0
        Finally
            ' Each Process returned is disposed whether or not the count check succeeds.
            For Each instance In instances
                instance.Dispose()
            Next
        End Try
    End Function

    '''<summary>
    ''' Closes every running instance of the tracker. Returns True when no
    ''' instance remains afterwards.
    ''' </summary>
    Friend Function StopTracker() As Boolean
        Dim allStopped As Boolean = True
        For Each instance In Process.GetProcessesByName(RunValueName)
            Try
                Try
                    instance.Kill()
                    ' An instance slower than 3 seconds to exit does not clear allStopped, but the
                    ' recheck below still reports it.
                    instance.WaitForExit(3000)
                Catch ex As Exception
                    allStopped = False
                End Try
            Finally
                instance.Dispose()
            End Try
        Next

        ' Rechecked because an instance still exiting, or one started meanwhile, means the tracker
        ' did not stop.
        Return allStopped AndAlso Not IsTrackerRunning()
    End Function

    Private Function FindTrackerExe() As String
        Return AppPaths.FindSuiteExe(TrackerExe)
    End Function

    Private Function Value(ByVal config As IniFile, ByVal key As String) As String
        Dim text As String = config.ReadValue(Section, key, "")
        If text Is Nothing Then Return ""
        text = text.Trim()
        ' "None" in any case is treated the same as an empty value.
        If text.Equals("None", StringComparison.OrdinalIgnoreCase) Then Return ""
        Return text
    End Function

    Private Function ReadCount(ByVal config As IniFile, ByVal key As String) As Integer
        Dim raw As String = Value(config, key)
        If raw.Length = 0 Then Return 0

        Dim styles As NumberStyles = NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite _
            Or NumberStyles.AllowLeadingSign Or NumberStyles.AllowThousands
        Dim count As Integer
        ' The current culture is tried first, then the invariant one. AllowThousands lets "1,234"
        ' parse as 1234 under the invariant culture.
        If Integer.TryParse(raw, styles, CultureInfo.CurrentCulture, count) _
            OrElse Integer.TryParse(raw, styles, CultureInfo.InvariantCulture, count) Then
            Return Math.Max(0, count)
        End If

        Return 0
    End Function

    '''<summary>Parses a PCSUPTIMEDATE value as MM/dd/yyyy, then in the current or invariant culture.</summary>
    Private Function ParseDate(ByVal raw As String) As Date?
        If raw.Length = 0 Then Return Nothing

        Dim text As String = raw.Trim(""""c).Trim()
        Dim day As Date
        ' The exact invariant format comes first, so a month-first value is read month-first even
        ' under a day-first culture.
        If Date.TryParseExact(text, "MM/dd/yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, day) Then
            Return day
        End If
        If Date.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.None, day) _
            OrElse Date.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.None, day) Then
            Return day
        End If

        Return Nothing
    End Function

    '''<summary>Parses a PCSUPTIMEMARK value written in a round-trip format.</summary>
    Private Function ParseMark(ByVal raw As String) As Date?
        If raw.Length = 0 Then Return Nothing

        Dim moment As Date
        ' RoundtripKind keeps the kind or offset that was written with the mark.
        If Date.TryParse(raw, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, moment) Then Return moment

        Return Nothing
    End Function
End Module
