Imports System.Text

''' <summary>
''' The one place BriroVel creates external processes. A running elevated app passes
''' its full token to every child, so every exe is resolved by its full system path here and never
''' by name.
''' </summary>
Friend Module ProcessRunner

    ''' <summary>
    ''' Appended to a scan log file as the last line (the "scan finished" signal).
    ''' </summary>
    Friend Const LogDoneMarker As String = "[IXRORIO_DONE]"

    ''' <summary>
    ''' Resolved once when the module loads. Every tool path below is built from it, so no tool is
    ''' ever found through a PATH search.
    ''' </summary>
    Private ReadOnly System32 As String = Environment.GetFolderPath(Environment.SpecialFolder.System)

    ''' <summary>The built-in Windows shell (cmd.exe).</summary>
    Friend ReadOnly Property CmdPath As String
        Get
            Return IO.Path.Combine(System32, "cmd.exe")
        End Get
    End Property

    ''' <summary>Windows PowerShell 5.1 (powershell.exe).</summary>
    Friend ReadOnly Property PowerShellPath As String
        Get
            ' Without a System folder (Mono) the bare name is found on the PATH, as the other tools are.
            Return If(System32.Length = 0, "powershell.exe", IO.Path.Combine(System32, "WindowsPowerShell", "v1.0", "powershell.exe"))
        End Get
    End Property

    ''' <summary>The Windows task scheduler command-line tool (schtasks.exe).</summary>
    Friend ReadOnly Property SchtasksPath As String
        Get
            Return IO.Path.Combine(System32, "schtasks.exe")
        End Get
    End Property

    ''' <summary>The Windows event log command-line tool (wevtutil.exe).</summary>
    Friend ReadOnly Property WevtutilPath As String
        Get
            Return IO.Path.Combine(System32, "wevtutil.exe")
        End Get
    End Property

    ''' <summary>
    ''' Opens a visible console window running the given literal command line (exact cmd.exe text,
    ''' passed verbatim, account for quoting).
    ''' </summary>
    ''' <param name="elevated">True to show the console under its own on-demand UAC prompt, for a
    ''' tool that must run as administrator but cannot relaunch the whole app elevated.</param>
    Friend Sub RunInConsole(literalCommand As String, Optional elevated As Boolean = False)
        CrashLog.Breadcrumb("Console: " & literalCommand)
        ' UseShellExecute must be True for the "runas" verb to raise a UAC prompt.
        Dim info As New ProcessStartInfo(CmdPath) With {.UseShellExecute = True}
        ' /k keeps the console open after the command ends, so the user can read its output.
        info.Arguments = "/k " & literalCommand
        If elevated Then info.Verb = "runas"
        StartIgnoringUserCancel(info)
    End Sub

    ''' <summary>
    ''' Runs a command elevated under its own on-demand UAC prompt, capturing its output to the
    ''' given log file and ending the log with the IXRORIO_DONE marker.
    ''' </summary>
    ''' <param name="literalCommand">Literal command line for cmd.exe, appended to
    ''' cmd.exe /c (passed verbatim, any quoting is the caller's responsibility).</param>
    ''' <returns>The running elevated cmd.exe shell, or Nothing if the user cancelled the prompt.</returns>
    Friend Function StartElevatedToLogFile(literalCommand As String, logFile As String) As Process
        CrashLog.Breadcrumb("Elevated: " & literalCommand)
        ' The runas verb needs shell execution, which rules out redirected streams. Output is
        ' captured by cmd's own redirection instead, and WindowStyle Hidden keeps the console out
        ' of sight.
        Dim info = New ProcessStartInfo(CmdPath) With {.UseShellExecute = True, .Verb = "runas",
            .WindowStyle = ProcessWindowStyle.Hidden, .CreateNoWindow = True}
        ' Example: command "sfc /scannow" with log C:\t\a.log gives /c sfc /scannow > "C:\t\a.log"
        ' 2>&1 & echo [IXRORIO_DONE] >> "C:\t\a.log". The single > empties the log first, and & runs
        ' the echo whatever the exit code, so the marker appears only after the command has ended.
        info.Arguments = $"/c {literalCommand} > ""{logFile}"" 2>&1 & echo {LogDoneMarker} >> ""{logFile}"""
        ' Nothing means the prompt was cancelled and no log will be written, so callers must not
        ' wait for the marker.
        Return StartIgnoringUserCancel(info)
    End Function

#Region "Capturing (tool-to-tool) processes"

    ''' <summary>The result of a tool-to-tool process run.</summary>
    Friend NotInheritable Class ProcessResult
        Friend Property ExitCode As Integer
        Friend Property StandardOutput As String = ""
        Friend Property StandardError As String = ""
        ''' <summary>
        ''' ExitCode defaults to 0, so a result built without setting it reports success.
        ''' </summary>
        Friend ReadOnly Property Succeeded As Boolean
            Get
                Return ExitCode = 0
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Runs a program whose output must be captured, silently (no console window), without
    ''' elevation. The exe is run directly without the shell and its arguments are passed as
    ''' discrete tokens.
    ''' </summary>
    Friend Async Function RunHiddenAsync(fileName As String, ParamArray arguments As String()) As Task(Of ProcessResult)
        CrashLog.Breadcrumb("Run: " & fileName & " " & String.Join(" ", arguments))
        Dim info As New ProcessStartInfo(fileName) With {
            .UseShellExecute = False, .CreateNoWindow = True, .RedirectStandardOutput = True, .RedirectStandardError = True,
            .StandardOutputEncoding = Encoding.UTF8, .StandardErrorEncoding = Encoding.UTF8}
        ' JoinArguments quotes each token on its own and no shell is involved. Spaces or quotes
        ' inside an argument cannot split it or start another command.
        info.Arguments = JoinArguments(arguments)
        Using p As New Process With {.StartInfo = info}
            ' Start the asynchronous readers before waiting so a full pipe buffer cannot block the exit
            p.Start()
            Dim outputTask = p.StandardOutput.ReadToEndAsync()
            Dim errorTask = p.StandardError.ReadToEndAsync()
            ' ConfigureAwait(False) lets the rest of this method run off the caller's
            ' synchronization context. The caller's own Await still resumes on its context.
            Await p.WaitForExitAsync().ConfigureAwait(False)
            Return New ProcessResult With {
                .ExitCode = p.ExitCode,
                .StandardOutput = Await outputTask.ConfigureAwait(False),
                .StandardError = Await errorTask.ConfigureAwait(False)}
        End Using
    End Function

    ''' <summary>Runs a program silently and captures its output, blocking until it exits.</summary>
    Friend Function RunHidden(fileName As String, ParamArray arguments As String()) As ProcessResult
        CrashLog.Breadcrumb("Run: " & fileName & " " & String.Join(" ", arguments))
        Dim info As New ProcessStartInfo(fileName) With {
            .UseShellExecute = False, .CreateNoWindow = True, .RedirectStandardOutput = True, .RedirectStandardError = True}
        info.Arguments = JoinArguments(arguments)
        Using p As New Process With {.StartInfo = info}
            p.Start()
            Dim errorTask = p.StandardError.ReadToEndAsync()
            Dim output As String = p.StandardOutput.ReadToEnd()
            Dim errors As String = errorTask.GetAwaiter().GetResult()
            p.WaitForExit()
            Return New ProcessResult With {.ExitCode = p.ExitCode, .StandardOutput = output, .StandardError = errors}
        End Using
    End Function

    ''' <summary>Runs a PowerShell command without a window and captures the output.</summary>
    Friend Function RunPowerShellAsync(command As String) As Task(Of ProcessResult)
        CrashLog.Breadcrumb("PowerShell: " & command)
        ' -NoProfile skips profile scripts. -NonInteractive makes any prompt fail instead of
        ' waiting on an input that has no window. Bypass affects only this process. The command
        ' stays one token that PowerShell itself parses.
        Return RunHiddenAsync(PowerShellPath, "-NoProfile", "-NonInteractive", "-ExecutionPolicy", "Bypass",
            "-Command", command)
    End Function

#End Region

#Region "User-facing tools and shell targets"

    ''' <summary>
    ''' Starts a user-facing tool through the shell, unelevated, the way the user would run it.
    ''' </summary>
    Friend Function LaunchTool(fileName As String, ParamArray arguments As String()) As Process
        CrashLog.Breadcrumb("Launch: " & fileName)
        Dim info As New ProcessStartInfo(fileName) With {.UseShellExecute = True}
        info.Arguments = JoinArguments(arguments)
        Return StartIgnoringUserCancel(info)
    End Function

    ''' <summary>Starts a user-facing tool that requires elevation, with its own UAC prompt.</summary>
    Friend Sub LaunchToolElevated(fileName As String, ParamArray arguments As String())
        CrashLog.Breadcrumb("Launch elevated: " & fileName)
        ' The started process is discarded. Callers cannot wait on or inspect it.
        Dim info As New ProcessStartInfo(fileName) With {.UseShellExecute = True, .Verb = "runas"}
        info.Arguments = JoinArguments(arguments)
        StartIgnoringUserCancel(info)
    End Sub

    ''' <summary>
    ''' Opens a settings page, snap-in or control panel applet via the shell. Targets are
    ''' restricted to a known-safe allowlist.
    ''' </summary>
    Friend Function OpenShellItem(target As String) As Process
        CrashLog.Breadcrumb("Shell: " & target)
        ' The breadcrumb is written before the check, so blocked targets are logged too.
        If Not IsAllowedShellTarget(target) Then Throw New ArgumentException($"Blocked shell target: {target}", NameOf(target))
        Dim info As New ProcessStartInfo(target) With {.UseShellExecute = True}
        Return StartIgnoringUserCancel(info)
    End Function

    ''' <summary>The shell targets this module is allowed to open - nothing else.</summary>
    Private Function IsAllowedShellTarget(target As String) As Boolean
        If String.IsNullOrWhiteSpace(target) Then Return False
        ' URI schemes are matched by prefix and case-insensitively. Anything after the colon is
        ' allowed.
        If target.StartsWith("ms-settings:", StringComparison.OrdinalIgnoreCase) Then Return True
        If target.StartsWith("ms-windows-store:", StringComparison.OrdinalIgnoreCase) Then Return True
        If target.StartsWith("ms-availablenetworks:", StringComparison.OrdinalIgnoreCase) Then Return True
        If target.StartsWith("ms-contact-support:", StringComparison.OrdinalIgnoreCase) Then Return True
        If target.StartsWith("windowsdefender:", StringComparison.OrdinalIgnoreCase) Then Return True
        ' For snap-ins and applets only the extension is checked; the folder part is not examined.
        If target.EndsWith(".msc", StringComparison.OrdinalIgnoreCase) Then Return True
        If target.EndsWith(".cpl", StringComparison.OrdinalIgnoreCase) Then Return True
        Return False
    End Function

#End Region

#Region "User data: text, web, and restart"
    ''' <summary>Opens a file in the system32 notepad.exe.</summary>
    ''' <param name="filePath">The full path to the item to be opened.</param>
    Friend Function OpenTextFile(filePath As String) As Process
        CrashLog.Breadcrumb("Open file: " & filePath)
        ' The path is passed as a single token, so spaces in it survive.
        Return LaunchTool(IO.Path.Combine(System32, "notepad.exe"), filePath)
    End Function

    ''' <summary>
    ''' Opens an HTTPS URL in the default browser. Blocks anything but a well formed HTTPS link.
    ''' </summary>
    ''' <param name="url">A well formed link to a website.</param>
    Friend Sub OpenUrl(url As String)
        CrashLog.Breadcrumb("Open url: " & url)
        Dim parsed As Uri = Nothing
        If Not Uri.TryCreate(url, UriKind.Absolute, parsed) OrElse parsed.Scheme <> Uri.UriSchemeHttps Then Throw New ArgumentException($"Blocked URL: {url}", NameOf(url))
        ' The parsed AbsoluteUri is handed to the shell, not the raw input string.
        Dim info As New ProcessStartInfo(parsed.AbsoluteUri) With {.UseShellExecute = True}
        StartIgnoringUserCancel(info)
    End Sub

    ''' <summary>
    ''' Restarts the computer after an optional delay. Always through system32\shutdown.exe, never by
    ''' name.
    ''' </summary>
    ''' <param name="delaySeconds">How many seconds until computer restarts.</param>
    Friend Sub RestartComputer(Optional delaySeconds As Integer = 0)
        CrashLog.Breadcrumb("Restart computer")
        ' Example: RestartComputer(30) runs shutdown.exe -r -t 30. The default 0 restarts
        ' immediately.
        LaunchTool(IO.Path.Combine(System32, "shutdown.exe"), "-r", "-t", delaySeconds.ToString())
    End Sub

    ''' <summary>Asks an elevated shutdown.exe to restart directly into UEFI firmware, behind a UAC prompt.</summary>
    Friend Sub RestartToFirmware()
        CrashLog.Breadcrumb("Restart to firmware")
        ' /fw requires administrator rights, hence the elevated launch.
        LaunchToolElevated(IO.Path.Combine(System32, "shutdown.exe"), "-r", "/fw", "-t", "0")
    End Sub

    ''' <summary>Asks shutdown.exe to restart into the advanced startup options.</summary>
    Friend Sub RestartToRecovery()
        CrashLog.Breadcrumb("Restart to recovery")
        ' /o together with -r restarts into the advanced startup options menu.
        LaunchTool(IO.Path.Combine(System32, "shutdown.exe"), "-r", "/o", "-t", "0")
    End Sub

#End Region

    ''' <summary>
    ''' Starts a process, treating the user cancelling its UAC prompt (a Win32Exception
    ''' with ERROR_CANCELLED) as a silent no-op. Returns Nothing when nothing was started.
    ''' </summary>
    Private Function StartIgnoringUserCancel(info As ProcessStartInfo) As Process
        Try
            ' With shell execution, Process.Start can also return Nothing when no new process was
            ' started. Nothing therefore does not always mean a cancel.
            Return Process.Start(info)
        Catch ex As ComponentModel.Win32Exception When ex.NativeErrorCode = 1223 ' ERROR_CANCELLED
            Return Nothing
        Catch ex As ComponentModel.Win32Exception When info.FileName.Contains(":"c) AndAlso Not IO.File.Exists(info.FileName)
            ' A URI or shell item with no handler of its own opens through explorer, as on Windows.
            Return Process.Start("explorer.exe", """" & info.FileName & """")
        End Try
    End Function

    ''' <summary>
    ''' One command line from discrete tokens, each split back out whole by the program: a token
    ''' holding a space, tab or quote is quoted, its quotes escaped and the backslashes before a
    ''' quote doubled.
    ''' </summary>
    Friend Function JoinArguments(arguments As IEnumerable(Of String)) As String
        Return String.Join(" ", arguments.Select(Function(a) If(a.Length > 0 AndAlso a.IndexOfAny({" "c, ControlChars.Tab, """"c}) < 0, a,
            """" & RegularExpressions.Regex.Replace(RegularExpressions.Regex.Replace(a, "(\\*)""", "$1$1\"""), "(\\+)$", "$1$1") & """")))
    End Function

End Module
