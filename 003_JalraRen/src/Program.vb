Imports System.Threading

Module Program

    Friend Const InstanceMutexName As String = "JalraRen_SingleInstance_4f2b9c31"
    Friend Const SilentArgument As String = "/tray"

    Private _instanceMutex As Mutex

    <STAThread>
    Friend Sub Main()
        ' A launch with /tray starts hidden in the tray.
        Dim silent As Boolean = StartedSilently()

        Dim createdNew As Boolean
        Try
            _instanceMutex = New Mutex(True, InstanceMutexName, createdNew)
        Catch ex As UnauthorizedAccessException
            ' The mutex exists but belongs to a process running under another account.
            ' The single shared instance exists; if this launch was the visible one,
            ' hand it to that instance instead of failing to start.
            If Not silent Then UptimeStore.RequestShow()
            Return
        End Try

        If Not createdNew Then
            ' Another instance already owns the app. Never run a second copy - just
            ' release this handle. A visible launch reveals the running instance; a
            ' silent launch leaves it hidden in the tray.
            If Not silent Then UptimeStore.RequestShow()
            ' No ReleaseMutex here. When createdNew is False this thread does not own the mutex,
            ' so releasing it would throw; disposing only closes this handle.
            _instanceMutex.Dispose()
            Return
        End If

        Try
            ' These settings must run before any window or control is created.
            ' SetCompatibleTextRenderingDefault throws once a control exists.
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            ThemeManager.Initialize()
            Autostart.MigrateFormerEntry()
            Application.Run(New TrayContext(silent))
        Finally
            Try
                ' Main's thread took ownership, and it is the thread that reaches this point after
                ' Application.Run returns. Releasing before Dispose lets the next launch acquire
                ' the mutex cleanly instead of finding it abandoned.
                _instanceMutex.ReleaseMutex()
            Catch ex As ApplicationException
                ' Mutex was not acquired on this thread; nothing to release.
            End Try
            _instanceMutex.Dispose()
        End Try
    End Sub

    ' True when the app was launched with the silent argument.
    Private Function StartedSilently() As Boolean
        ' Skip(1) drops the executable path. Matching trims spaces and ignores case, so " /TRAY"
        ' also counts.
        For Each startArg As String In Environment.GetCommandLineArgs().Skip(1)
            If String.Equals(startArg.Trim(), SilentArgument, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next
        Return False
    End Function

End Module

#Region "Remote SOS"

''' <summary>
''' Operations behind the remote-support application and its desktop shortcut.
''' </summary>
Module ObteRiaService

    Friend Const Tech1Exe As String = "ObteRia SOS.exe"
    Friend Const Tech2Exe As String = "ObteRia SOS_T.exe"

    ''' <summary>
    ''' Processes of the remote-control stack. They are all ended together when the
    ''' session closes.
    ''' </summary>
    Private ReadOnly SessionProcessNames() As String = {
        "SRServerSOS", "SRServer", "SRService", "SRFeatureSOS", "SRFeature", "MRManager",
        "SRManagerSOS", "SRAppSOS", "SRAgent", "SRAppPB", "SRAppPBSOS", "QuickAssist",
        "ObteRia SOS", "ObteRia SOS_T", "IXRORIO_Remote"
    }

    ''' <summary>
    ''' The processes whose presence means a remote-control session is in progress.
    ''' </summary>
    Private ReadOnly ActiveSessionProcessNames() As String = {
        "SRServerSOS", "SRFeatureSOS", "SRManagerSOS", "SRAppSOS", "SRAppPBSOS",
        "ObteRia SOS", "ObteRia SOS_T", "IXRORIO_Remote", "QuickAssist"
    }

    ''' <summary>
    ''' One shared client serves every probe. A request that exceeds 4 seconds is cancelled, and
    ''' IsOnlineAsync then reports offline.
    ''' </summary>
    Private ReadOnly Probe As New Net.Http.HttpClient() With {
        .Timeout = TimeSpan.FromSeconds(4)
    }

    Private ReadOnly Property ShortcutPath As String
        Get
            Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "ObteRia.lnk")
        End Get
    End Property

    ''' <summary>
    ''' Reports the path of a named client executable in the search folders or their
    ''' remote-support subfolder, or null when absent.
    ''' </summary>
    Friend Function FindClientExe(fileName As String) As String
        For Each folder As String In IxrorioLauncher.SearchFolders()
            Try
                ' Each folder is checked directly and then its "ObteRia" subfolder. The first
                ' existing file wins, so the order of the search folders decides.
                For Each candidate As String In {folder, IO.Path.Combine(folder, "ObteRia")}
                    Dim path As String = IO.Path.Combine(candidate, fileName)
                    If IO.File.Exists(path) Then Return path
                Next
            Catch ex As Exception
                ' An unreadable folder is simply skipped.
            End Try
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Names the technician 2 remote tool as configured, or the generic label when the
    ''' server data file names none.
    ''' </summary>
    Friend Function GetTech2Name() As String
        Try
            Dim tech2 As String = New IniFile(AppPaths.ServerDataFile).
                ReadValue("MAIN", "TECH2", "").Trim()
            ' An empty value or "None" in any letter case counts as not configured.
            If tech2.Length = 0 OrElse tech2.Equals("None", StringComparison.OrdinalIgnoreCase) Then Return "Tech 2"
            Return tech2
        Catch ex As Exception
            Return "Tech 2"
        End Try
    End Function

    ''' <summary>Whether either technician's SOS client is still running.</summary>
    Friend Function IsSosClientRunning() As Boolean
        Return {Tech1Exe, Tech2Exe}.Any(Function(exe) Diagnostics.Process.GetProcessesByName(IO.Path.GetFileNameWithoutExtension(exe)).Length > 0)
    End Function

    ''' <summary>
    ''' Whether any process of an active remote-control session is currently running.
    ''' </summary>
    Friend Function IsSessionActive() As Boolean
        For Each name As String In ActiveSessionProcessNames
            ' Names are passed without ".exe". Every returned Process is disposed, even on the
            ' early return.
            Dim procs() As Diagnostics.Process = Diagnostics.Process.GetProcessesByName(name)
            Try
                If procs.Length > 0 Then Return True
            Finally
                For Each p As Diagnostics.Process In procs
                    p.Dispose()
                Next
            End Try
        Next
        Return False
    End Function

    ''' <summary>
    ''' Ends every session process, then removes the desktop shortcut of the tool.
    ''' Returns the number of processes ended.
    ''' </summary>
    Friend Function EndSession() As Integer
        Dim killed As Integer = 0
        For Each name As String In SessionProcessNames
            For Each proc As Diagnostics.Process In Diagnostics.Process.GetProcessesByName(name)
                Try
                    proc.Kill()
                    ' The count covers only Kill calls that did not throw. Kill can return before
                    ' the process has fully exited.
                    killed += 1
                Catch ex As Exception
                    ' Already closed, or not permitted; nothing more to do.
                Finally
                    proc.Dispose()
                End Try
            Next
        Next
        ' The shortcut is removed even when no session process was found.
        RemoveDesktopShortcut()
        Return killed
    End Function

    ''' <summary>
    ''' The session processes that are still running, as their bare names without
    ''' extension.
    ''' </summary>
    Friend Function RunningSessionProcesses() As List(Of String)
        Dim running As New List(Of String)
        For Each name As String In SessionProcessNames
            Dim procs() As Diagnostics.Process = Diagnostics.Process.GetProcessesByName(name)
            Try
                ' Only names with at least one running process are listed, each once regardless of
                ' how many instances run.
                If procs.Length > 0 Then running.Add(name)
            Finally
                For Each p As Diagnostics.Process In procs
                    p.Dispose()
                Next
            End Try
        Next
        Return running
    End Function

    ''' <summary>
    ''' Ends the session with one elevated run of the operating system's taskkill
    ''' utility, covering every running process together. Returns true when no session
    ''' process remained to end or the termination was carried out; false when elevation
    ''' was declined.
    ''' </summary>
    Friend Function EndSessionElevated() As Boolean
        Dim running As List(Of String) = RunningSessionProcesses()
        If running.Count = 0 Then Return True
        ' One elevated taskkill covers every running name, so there is a single prompt. For
        ' example, {"SRServer", "QuickAssist"} gives "/F /IM SRServer.exe /IM QuickAssist.exe".
        Dim taskkillArgs As New List(Of String) From {"/F"}
        For Each proc As String In running
            taskkillArgs.Add("/IM")
            taskkillArgs.Add(proc & ".exe")
        Next
        Dim p As Diagnostics.Process = ProcessRunner.RunElevatedHidden(
            IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "taskkill.exe"),
            taskkillArgs.ToArray())
        ' A Nothing process is reported as declined elevation, and the desktop shortcut is left in
        ' place.
        If p Is Nothing Then Return False
        Try
            ' This waits at most 4 seconds. The function returns True whether or not taskkill
            ' finished, so True means the termination was started, not that every process is gone.
            p.WaitForExit(4000)
        Catch ex As Exception
            ' Unable to wait; termination proceeds regardless.
        Finally
            p.Dispose()
        End Try
        RemoveDesktopShortcut()
        Return True
    End Function

    Friend Sub RemoveDesktopShortcut()
        Try
            If IO.File.Exists(ShortcutPath) Then IO.File.Delete(ShortcutPath)
        Catch ex As Exception
            ' The shortcut could not be removed; nothing more to do.
        End Try
    End Sub

    ''' <summary>
    ''' Opens Quick Assist through its shell application identifier.
    ''' </summary>
    Friend Sub LaunchQuickAssist()
        ProcessRunner.LaunchTool(
            IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Windows), "explorer.exe"),
            "shell:AppsFolder\MicrosoftCorporationII.QuickAssist_8wekyb3d8bbwe!App")
    End Sub

    ''' <summary>
    ''' Whether the vendor's website is reachable at this moment.
    ''' </summary>
    Friend Async Function IsOnlineAsync() As Task(Of Boolean)
        Try
            Using response As Net.Http.HttpResponseMessage = Await Probe.GetAsync(
                AppPaths.ServerUrl("https://www.servicedesk.example"), Net.Http.HttpCompletionOption.ResponseHeadersRead)
                ' ResponseHeadersRead completes as soon as headers arrive, without reading the
                ' body. Any status below 400 counts as online; an HTTP error, DNS failure or
                ' timeout counts as offline.
                Return CInt(response.StatusCode) < 400
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module

#End Region

#Region "System Tools"

''' <summary>
''' Launching of the tools on the System tools page.
''' </summary>
Module SystemToolsService

    Friend Enum CleanupToolKind
        WindowsDiskCleanup
        SystemStorage
        CCleanerV7
        CCleanerPortableV6
    End Enum

    Private ReadOnly System32 As String = Environment.GetFolderPath(Environment.SpecialFolder.System)

    Friend Sub CheckForWindowsUpdates()
        ' Opens the Windows Update settings page, then asks the update client to start
        ' an interactive scan; when that fails the settings page remains open.
        ProcessRunner.OpenShellItem("ms-settings:windowsupdate")
        Try
            ProcessRunner.LaunchTool("UsoClient.exe", "StartInteractiveScan")
        Catch ex As Exception
            ' The settings page is already open; nothing more to do.
        End Try
    End Sub

    Friend Sub OpenMicrosoftStore()
        ProcessRunner.OpenShellItem("ms-windows-store:")
    End Sub

    Friend Function RunDiskCleanup() As Diagnostics.Process
        Return ProcessRunner.LaunchTool(IO.Path.Combine(System32, "cleanmgr.exe"))
    End Function

    ''' <summary>
    ''' Runs whichever disk cleanup program the configuration names, falling back to the
    ''' built-in disk cleanup when none is set or the named file is missing.
    ''' </summary>
    Friend Function RunConfiguredDiskCleanup() As Diagnostics.Process
        Dim configured As String = ReadMainConfig("DUL2")
        ' A bare name or URI without a backslash is accepted without an existence check. A path
        ' containing a backslash must exist, or the built-in cleanmgr runs instead.
        If configured.Length > 0 AndAlso (Not configured.Contains("\"c) OrElse IO.File.Exists(configured)) Then
            Return LaunchConfiguredTool(configured)
        End If
        Return RunDiskCleanup()
    End Function

    ''' <summary>
    ''' Runs whichever defragmentation program the configuration names.
    ''' </summary>
    Friend Function RunConfiguredDefrag() As Diagnostics.Process
        Dim configured As String = ReadMainConfig("DSL2")
        If configured.Length = 0 Then configured = "dfrgui.exe"
        Return LaunchConfiguredTool(configured)
    End Function

    ''' <summary>
    ''' Runs whichever antivirus program the configuration names.
    ''' </summary>
    Friend Function RunConfiguredSecurity() As Diagnostics.Process
        Dim configured As String = ReadMainConfig("AVL2")
        If configured.Length = 0 Then configured = "windowsdefender:"
        Return LaunchConfiguredTool(configured)
    End Function

    Friend Function ConfiguredCleanupKind() As CleanupToolKind
        Dim configured As String = ReadMainConfig("DUL2")
        ' This is the same acceptance rule as RunConfiguredDiskCleanup, so the reported kind
        ' matches the tool that actually launches.
        If configured.Length = 0 OrElse (configured.Contains("\"c) AndAlso Not IO.File.Exists(configured)) Then
            Return CleanupToolKind.WindowsDiskCleanup
        End If
        Dim key As String = configured.ToLowerInvariant()
        If key.StartsWith("ms-settings") OrElse key.StartsWith("ms-windows") OrElse key.Contains("storagesense") Then
            Return CleanupToolKind.SystemStorage
        End If
        If Not key.Contains("ccleaner") Then Return CleanupToolKind.WindowsDiskCleanup
        Dim version As Integer = 0
        ' The version stays 0 when it cannot be read, for example for a bare name. The precedence
        ' is: "portable" in the name, then a version of 7 or more, then version 6, then "ccleaner
        ' 6" or "ccleaner6" in the name, and otherwise V7.
        Try
            version = Diagnostics.FileVersionInfo.GetVersionInfo(configured).FileMajorPart
        Catch ex As Exception
        End Try
        If key.Contains("portable") Then Return CleanupToolKind.CCleanerPortableV6
        If version >= 7 Then Return CleanupToolKind.CCleanerV7
        If version = 6 Then Return CleanupToolKind.CCleanerPortableV6
        If key.Contains("ccleaner 6") OrElse key.Contains("ccleaner6") Then Return CleanupToolKind.CCleanerPortableV6
        Return CleanupToolKind.CCleanerV7
    End Function

    Private Function WatchNameFor(value As String) As String
        Dim configured As String = (If(value, "")).Trim()
        If configured.Length = 0 Then Return ""
        ' A colon with no slash marks a URI such as "windowsdefender:". A URI has no process of
        ' its own to watch, so this returns "". A drive path like "C:\x" contains a backslash and
        ' is still treated as a file.
        If configured.Contains(":"c) AndAlso Not configured.Contains("\"c) AndAlso Not configured.Contains("/"c) Then Return ""
        Return IO.Path.GetFileNameWithoutExtension(configured)
    End Function

    Friend Function ConfiguredCleanupProcessName() As String
        Dim configured As String = ReadMainConfig("DUL2")
        Dim key As String = configured.ToLowerInvariant()
        ' The URI check runs before the existence check, so settings URIs map to SystemSettings
        ' rather than to an empty watch name.
        If key.StartsWith("ms-settings") OrElse key.StartsWith("ms-windows") OrElse key.Contains("storagesense") Then
            Return "SystemSettings"
        End If
        If configured.Length > 0 AndAlso (Not configured.Contains("\"c) OrElse IO.File.Exists(configured)) Then
            Return WatchNameFor(configured)
        End If
        Return "cleanmgr"
    End Function

    Friend Function ConfiguredDefragProcessName() As String
        Dim configured As String = ReadMainConfig("DSL2")
        If configured.Length = 0 Then configured = "dfrgui.exe"
        Return WatchNameFor(configured)
    End Function

    Friend Function ConfiguredSecurityProcessName() As String
        Dim configured As String = ReadMainConfig("AVL2")
        If configured.Length = 0 Then configured = "windowsdefender:"
        ' This must come before WatchNameFor, which would return "" for this URI.
        If configured.StartsWith("windowsdefender", StringComparison.OrdinalIgnoreCase) Then Return "SecHealthUI"
        Return WatchNameFor(configured)
    End Function

    Friend Function LaunchConfiguredTool(value As String) As Diagnostics.Process
        Dim configured As String = (If(value, "")).Trim()
        If configured.Length = 0 Then Return Nothing
        ' A value with a colon and no slash or backslash opens through the shell. Values with a
        ' colon plus a slash or backslash launch as given.
        If configured.Contains(":"c) AndAlso Not configured.Contains("\"c) AndAlso Not configured.Contains("/"c) Then
            Return ProcessRunner.OpenShellItem(configured)
        End If
        Dim target As String = configured
        ' A bare name is resolved in System32, so "dfrgui.exe" becomes System32\dfrgui.exe.
        If Not configured.Contains("\"c) AndAlso Not configured.Contains(":"c) Then target = IO.Path.Combine(System32, configured)
        Return ProcessRunner.LaunchTool(target)
    End Function

    Private Function ReadMainConfig(key As String) As String
        Try
            ' Any read failure yields "", and every caller then falls back to its default tool.
            Return New IniFile(AppPaths.ConfigFile).ReadValue("MAIN", key, "").Trim()
        Catch ex As Exception
            Return ""
        End Try
    End Function

End Module

#End Region
