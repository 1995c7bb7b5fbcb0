Imports System.IO
Imports System.IO.Compression
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

''' <summary>
''' Opens the Windows tools and settings pages, runs the configured cleanup, defrag and
''' security tools, and holds the small system jobs (restore points, boot and lock-screen
''' policies, licence files, pending app updates, crash dumps, WinGet presets, driver export).
''' Every process starts through ProcessRunner; the upkeep launchers the tray already has are
''' the tray's own (JalraRen.SystemToolsService), so both programs start the same tools.
''' </summary>
Friend Module SystemToolsService

    Private ReadOnly System32 As String = Environment.GetFolderPath(Environment.SpecialFolder.System)
    Private ReadOnly Config As New IniFile(AppPaths.ConfigFile)
    Private ReadOnly Http As New Net.Http.HttpClient()

    Private Const RunKeyPath As String = "Software\Microsoft\Windows\CurrentVersion\Run"
    Private Const RunOnceKeyPath As String = "Software\Microsoft\Windows\CurrentVersion\RunOnce"
    ''' <summary>The Run and RunOnce value of this app. The older window's value was "BriroVel" under HKLM.</summary>
    Private Const AutorunName As String = "Calsarex Computers Support"
    Private Const PersonalizationKey As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Policies\Microsoft\Windows\Personalization"
    Private Const PointAndPrintKey As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Policies\Microsoft\Windows NT\Printers\PointAndPrint"
    Private ReadOnly Windows11Checks As String() = {"BypassTPMCheck", "BypassSecureBootCheck", "BypassCPUCheck"}

    Friend Enum CleanupToolKind
        WindowsDiskCleanup
        SystemStorage
        CCleanerV7
        CCleanerPortableV6
    End Enum

    Friend Enum RestorePointResult
        Created
        AlreadyCreatedToday
        Failed
    End Enum

    ''' <summary>How the boot menu is drawn: the graphical Windows menu or the legacy text one.</summary>
    Friend Enum BootMenuPolicy
        Unknown
        Standard
        Legacy
    End Enum

    ''' <summary>One crash dump file found on this computer.</summary>
    Friend NotInheritable Class DumpFile
        Friend Property FullPath As String
        Friend Property Bytes As Long
    End Class

    ''' <summary>What zipping the crash dumps with the log did.</summary>
    Friend NotInheritable Class DumpCopyResult
        Friend Property Copied As Integer
        Friend Property Failed As Integer
        Friend Property LogIncluded As Boolean
        Friend Property Archive As String = ""
        Friend Property ArchiveBytes As Long
        Friend Property SourceBytes As Long
    End Class

    ''' <summary>What clearing the icon cache did.</summary>
    Friend NotInheritable Class IconCacheResult
        Friend Property Deleted As Integer
        Friend Property Locked As Integer
        Friend Property ExplorerRestarted As Boolean
    End Class

    ''' <summary>The full system path of a Windows tool.</summary>
    Private Function Tool(fileName As String) As String
        Return Path.Combine(System32, fileName)
    End Function

    ''' <summary>Opens a Control Panel page through control.exe.</summary>
    Private Sub OpenControl(ParamArray arguments As String())
        ProcessRunner.LaunchTool(Tool("control.exe"), arguments)
    End Sub

    ''' <summary>A PowerShell single-quoted string.</summary>
    Private Function Quoted(text As String) As String
        Return "'" & text.Replace("'", "''") & "'"
    End Function

#Region "System Upkeep tools (the tray's own launchers)"

    Friend Sub CheckForWindowsUpdates()
        JalraRen.SystemToolsService.CheckForWindowsUpdates()
    End Sub

    Friend Sub OpenMicrosoftStore()
        JalraRen.SystemToolsService.OpenMicrosoftStore()
    End Sub

    Friend Function RunDiskCleanup() As Process
        Return JalraRen.SystemToolsService.RunDiskCleanup()
    End Function

    Friend Function RunConfiguredDiskCleanup() As Process
        Return JalraRen.SystemToolsService.RunConfiguredDiskCleanup()
    End Function

    Friend Function RunConfiguredDefrag() As Process
        Return JalraRen.SystemToolsService.RunConfiguredDefrag()
    End Function

    Friend Function RunConfiguredSecurity() As Process
        Return JalraRen.SystemToolsService.RunConfiguredSecurity()
    End Function

    Friend Function LaunchConfiguredTool(value As String) As Process
        Return JalraRen.SystemToolsService.LaunchConfiguredTool(value)
    End Function

    Friend Function ConfiguredCleanupKind() As CleanupToolKind
        Return CType(JalraRen.SystemToolsService.ConfiguredCleanupKind(), CleanupToolKind)
    End Function

    Friend Function ConfiguredCleanupProcessName() As String
        Return JalraRen.SystemToolsService.ConfiguredCleanupProcessName()
    End Function

    Friend Function ConfiguredDefragProcessName() As String
        Return JalraRen.SystemToolsService.ConfiguredDefragProcessName()
    End Function

    Friend Function ConfiguredSecurityProcessName() As String
        Return JalraRen.SystemToolsService.ConfiguredSecurityProcessName()
    End Function

    Friend Function ConfiguredCleanupIsClassicDiskCleanup() As Boolean
        Return ConfiguredCleanupProcessName().Equals("cleanmgr", StringComparison.OrdinalIgnoreCase)
    End Function

    Friend Function ConfiguredCleanupIsStorageSense() As Boolean
        Return ConfiguredCleanupKind() = CleanupToolKind.SystemStorage
    End Function

    ''' <summary>
    ''' The kind of a detected cleaner, by the tray's rules for the configured one: a settings URI
    ''' is Storage Sense; a CCleaner is the portable V6 when its name says portable, its file
    ''' version is 6, or (with no version 7 or later) its name says "ccleaner 6"; otherwise V7.
    ''' </summary>
    Friend Function CleanupKindFor(path As String) As CleanupToolKind
        Dim key As String = If(path, "").ToLowerInvariant()
        If key.StartsWith("ms-settings") OrElse key.StartsWith("ms-windows") OrElse key.Contains("storagesense") Then
            Return CleanupToolKind.SystemStorage
        End If
        If Not key.Contains("ccleaner") Then Return CleanupToolKind.WindowsDiskCleanup
        Dim version As Integer = 0
        Try
            version = FileVersionInfo.GetVersionInfo(path).FileMajorPart
        Catch ex As Exception
        End Try
        If key.Contains("portable") OrElse version = 6 OrElse
           (version < 7 AndAlso (key.Contains("ccleaner 6") OrElse key.Contains("ccleaner6"))) Then
            Return CleanupToolKind.CCleanerPortableV6
        End If
        Return CleanupToolKind.CCleanerV7
    End Function

    ''' <summary>The other cleaners the last scan found (DUL2ALT), without the configured one (DUL2).</summary>
    Friend Function AlternateCleanupTools() As List(Of String)
        Return AlternatesExcluding(Config.ReadValue("MAIN", "DUL2", ""), Config.ReadValue("MAIN", "DUL2ALT", "").Split("|"c).ToList())
    End Function

    Friend Function AlternatesExcluding(current As String, found As List(Of String)) As List(Of String)
        Dim chosen As String = If(current, "").Trim()
        Return found.Select(Function(entry) entry.Trim()).
            Where(Function(entry) entry.Length > 0 AndAlso Not entry.Equals(chosen, StringComparison.OrdinalIgnoreCase)).
            Distinct(StringComparer.OrdinalIgnoreCase).ToList()
    End Function

    Friend Sub OpenTemporaryFilesSettings()
        ProcessRunner.OpenShellItem("ms-settings:storagesense")
    End Sub

    Friend Sub OpenStorageSettings()
        ProcessRunner.OpenShellItem("ms-settings:storagesense")
    End Sub

    Friend Sub OpenWindowsUpdate()
        ProcessRunner.OpenShellItem("ms-settings:windowsupdate")
    End Sub

    ''' <summary>Resets the Store cache with WSReset; True when it finished without an error.</summary>
    Friend Async Function RepairMicrosoftStoreAsync() As Task(Of Boolean)
        Try
            Return (Await ProcessRunner.RunHiddenAsync(Tool("WSReset.exe"))).Succeeded
        Catch ex As Exception
            Return False
        End Try
    End Function

    Friend Sub RunDefragCommand(drive As Char, switches As String)
        ProcessRunner.RunInConsole($"defrag {drive}: {switches}", elevated:=True)
    End Sub

    Friend Sub RunCheckDisk()
        ProcessRunner.RunInConsole("chkdsk C: /f", elevated:=True)
    End Sub

    Friend Sub RunMalwareRemovalTool()
        ProcessRunner.LaunchToolElevated(Tool("MRT.exe"))
    End Sub

    Friend Sub RefreshWinsat()
        ProcessRunner.LaunchToolElevated(Tool("winsat.exe"), "formal")
    End Sub

    ''' <summary>
    ''' Asks Windows for a restore point. Windows makes at most one a day: a second request only
    ''' warns, and that warning is reported as AlreadyCreatedToday.
    ''' </summary>
    Friend Function CreateRestorePoint(name As String) As RestorePointResult
        Try
            Dim result = ProcessRunner.RunPowerShellAsync("Checkpoint-Computer -Description " & Quoted(name) &
                " -RestorePointType MODIFY_SETTINGS -ErrorAction Stop -WarningVariable late; if ($late) { 'ALREADY' }").Result
            If result.Succeeded Then Return If(result.StandardOutput.Contains("ALREADY"), RestorePointResult.AlreadyCreatedToday, RestorePointResult.Created)
        Catch ex As Exception
        End Try
        Return RestorePointResult.Failed
    End Function

    Friend Sub OpenSystemRestore()
        ProcessRunner.LaunchTool(Tool("SystemPropertiesProtection.exe"))
    End Sub

#End Region

#Region "Windows tools and settings pages"

    Friend Sub OpenComponentServices()
        ProcessRunner.OpenShellItem("comexp.msc")
    End Sub

    Friend Sub OpenEventViewer()
        ProcessRunner.OpenShellItem("eventvwr.msc")
    End Sub

    Friend Sub OpenDeviceManager()
        ProcessRunner.OpenShellItem("devmgmt.msc")
    End Sub

    Friend Sub OpenDiskManagement()
        ProcessRunner.OpenShellItem("diskmgmt.msc")
    End Sub

    Friend Sub OpenSystemConfiguration()
        ProcessRunner.LaunchTool(Tool("msconfig.exe"))
    End Sub

    Friend Sub OpenSystemInformation()
        ProcessRunner.LaunchTool(Tool("msinfo32.exe"))
    End Sub

    Friend Sub OpenReliabilityMonitor()
        ProcessRunner.LaunchTool(Tool("perfmon.exe"), "/rel")
    End Sub

    Friend Sub OpenMemoryDiagnostic()
        ProcessRunner.LaunchTool(Tool("mdsched.exe"))
    End Sub

    Friend Sub OpenOptionalFeatures()
        ProcessRunner.LaunchTool(Tool("optionalfeatures.exe"))
    End Sub

    Friend Sub OpenAdminCommandPrompt()
        ProcessRunner.LaunchToolElevated(ProcessRunner.CmdPath)
    End Sub

    Friend Sub OpenWindowsSettings()
        ProcessRunner.OpenShellItem("ms-settings:")
    End Sub

    Friend Sub OpenAboutSettings()
        ProcessRunner.OpenShellItem("ms-settings:about")
    End Sub

    Friend Sub OpenActivationUi()
        ProcessRunner.OpenShellItem("ms-settings:activation")
    End Sub

    Friend Sub OpenDefaultAppsSettings()
        ProcessRunner.OpenShellItem("ms-settings:defaultapps")
    End Sub

    Friend Sub OpenPrintersSettings()
        ProcessRunner.OpenShellItem("ms-settings:printers")
    End Sub

    Friend Sub OpenResetThisPc()
        ProcessRunner.OpenShellItem("ms-settings:recovery")
    End Sub

    Friend Sub OpenEncryptionSettings()
        ProcessRunner.OpenShellItem("ms-settings:deviceencryption")
    End Sub

    Friend Sub OpenWifiSettings()
        ProcessRunner.OpenShellItem("ms-settings:network-wifi")
    End Sub

    Friend Sub OpenAvailableNetworks()
        ProcessRunner.OpenShellItem("ms-availablenetworks:")
    End Sub

    Friend Sub OpenControlPanel()
        OpenControl()
    End Sub

    Friend Sub OpenNetworkAndSharingCenter()
        OpenControl("/name", "Microsoft.NetworkAndSharingCenter")
    End Sub

    Friend Sub OpenAdvancedSharingSettings()
        OpenControl("/name", "Microsoft.NetworkAndSharingCenter", "/page", "Advanced")
    End Sub

    Friend Sub OpenStoredCredentials()
        OpenControl("/name", "Microsoft.CredentialManager")
    End Sub

    Friend Sub OpenBitLockerControlPanel()
        OpenControl("/name", "Microsoft.BitLockerDriveEncryption")
    End Sub

    Friend Sub OpenPowerOptions()
        OpenControl("/name", "Microsoft.PowerOptions")
    End Sub

    Friend Sub OpenDevicesAndPrinters()
        OpenControl("printers")
    End Sub

    Friend Sub OpenPrintServerProperties()
        ProcessRunner.LaunchTool(Tool("printui.exe"), "/s", "/t2")
    End Sub

    Friend Sub OpenFirewallControlPanel()
        ProcessRunner.OpenShellItem("firewall.cpl")
    End Sub

    Friend Sub OpenFirewallAllowedApps()
        OpenControl("/name", "Microsoft.WindowsFirewall", "/page", "pageConfigureApps")
    End Sub

    Friend Sub OpenFirewallAdvancedSecurity()
        ProcessRunner.OpenShellItem("wf.msc")
    End Sub

    Friend Sub OpenFirewallNetworkProtection()
        ProcessRunner.OpenShellItem("windowsdefender://network")
    End Sub

    Friend Sub OpenWindowsSecurity()
        ProcessRunner.OpenShellItem("windowsdefender:")
    End Sub

#End Region

#Region "Power, boot and restart"

    Friend Sub EnableUltimatePerformancePlan()
        ProcessRunner.LaunchToolElevated(Tool("powercfg.exe"), "-duplicatescheme", "e9a42b02-d5df-448d-aa00-03f14749eb61")
    End Sub

    Friend Sub RestoreDefaultPowerPlans()
        ProcessRunner.LaunchToolElevated(Tool("powercfg.exe"), "-restoredefaultschemes")
    End Sub

    ''' <summary>The bootmenupolicy of the running Windows, as bcdedit reports it; Unknown when it won't say.</summary>
    Friend Function GetBootMenuPolicy() As BootMenuPolicy
        Try
            Dim found = Regex.Match(ProcessRunner.RunHidden(Tool("bcdedit.exe"), "/enum", "{current}").StandardOutput,
                                    "bootmenupolicy\s+(Standard|Legacy)", RegexOptions.IgnoreCase)
            If found.Success Then Return CType([Enum].Parse(GetType(BootMenuPolicy), found.Groups(1).Value, True), BootMenuPolicy)
        Catch ex As Exception
        End Try
        Return BootMenuPolicy.Unknown
    End Function

    Friend Function SetBootMenuPolicy(policy As BootMenuPolicy) As ProcessRunner.ProcessResult
        Return ProcessRunner.RunHidden(Tool("bcdedit.exe"), "/set", "{current}", "bootmenupolicy", policy.ToString())
    End Function

    Friend Sub SetBootShutdownDisabled(disabled As Boolean)
        ProcessRunner.LaunchToolElevated(Tool("bcdedit.exe"), "/set", "{current}", "bootshutdowndisabled", If(disabled, "Yes", "No"))
    End Sub

    Friend Sub ShowBootConfiguration()
        ProcessRunner.RunInConsole("bcdedit /enum", elevated:=True)
    End Sub

    Friend Sub RebootToFirmware()
        ProcessRunner.RestartToFirmware()
    End Sub

    Friend Sub RebootToRecovery()
        ProcessRunner.RestartToRecovery()
    End Sub

    ''' <summary>Has Windows start this app once at the next sign-in (RunOnce), so a repair tool reopens after a restart.</summary>
    Friend Sub ArmResumeAfterRestart()
        SetStartValue(RunOnceKeyPath, True)
    End Sub

    Friend Sub ClearResumeAfterRestart()
        SetStartValue(RunOnceKeyPath, False)
    End Sub

    Friend Function IsResumeAfterRestartArmed() As Boolean
        Return Registry.GetValue("HKEY_CURRENT_USER\" & RunOnceKeyPath, AutorunName, Nothing) IsNot Nothing
    End Function

    Friend Function IsAutorunEnabled() As Boolean
        Return Registry.GetValue("HKEY_CURRENT_USER\" & RunKeyPath, AutorunName, Nothing) IsNot Nothing
    End Function

    Friend Sub SetAutorunEnabled(enable As Boolean)
        SetStartValue(RunKeyPath, enable)
    End Sub

    ''' <summary>Removes the older window's all-users Run value, which started the app a second time.</summary>
    Friend Sub RemoveLegacyAutorunValue()
        Using key = Registry.LocalMachine.OpenSubKey(RunKeyPath, True)
            key?.DeleteValue("BriroVel", False)
        End Using
    End Sub

    ''' <summary>Writes (quoted exe path) or deletes this app's value under a per-user start key.</summary>
    Private Sub SetStartValue(keyPath As String, enable As Boolean)
        Using key = Registry.CurrentUser.CreateSubKey(keyPath)
            If enable Then
                key.SetValue(AutorunName, """" & Application.ExecutablePath & """")
            Else
                key.DeleteValue(AutorunName, False)
            End If
        End Using
    End Sub

#End Region

#Region "Policies"

    ''' <summary>Sets a policy DWORD through an elevated reg.exe, behind its own UAC prompt.</summary>
    Private Sub SetPolicy(key As String, name As String, value As Boolean)
        ProcessRunner.LaunchToolElevated(Tool("reg.exe"), "add", key, "/v", name, "/t", "REG_DWORD", "/d", If(value, "1", "0"), "/f")
    End Sub

    Friend Function IsLockScreenDisabled() As Boolean
        Return Equals(Registry.GetValue(PersonalizationKey, "NoLockScreen", Nothing), 1)
    End Function

    Friend Sub SetLockScreenDisabled(disable As Boolean)
        SetPolicy(PersonalizationKey, "NoLockScreen", disable)
    End Sub

    Friend Sub SetPrinterDriverInstallRestricted(restricted As Boolean)
        SetPolicy(PointAndPrintKey, "RestrictDriverInstallationToAdministrators", restricted)
    End Sub

    Friend Sub SetInsecureGuestLogons(enable As Boolean)
        ProcessRunner.LaunchToolElevated(ProcessRunner.PowerShellPath, "-NoProfile", "-WindowStyle", "Hidden", "-Command",
            "Set-SmbClientConfiguration -EnableInsecureGuestLogons $" & If(enable, "true", "false") & " -Force")
    End Sub

    ''' <summary>The SMB server and client settings from PowerShell, and the printer driver policy.</summary>
    Friend Async Function GetSmbStatusAsync() As Task(Of String)
        Dim result = Await ProcessRunner.RunPowerShellAsync(
            "Get-SmbServerConfiguration | Format-List EnableSMB1Protocol, EnableSMB2Protocol, RequireSecuritySignature, EncryptData; " &
            "Get-SmbClientConfiguration | Format-List EnableInsecureGuestLogons, RequireSecuritySignature")
        Dim restricted = Registry.GetValue(PointAndPrintKey, "RestrictDriverInstallationToAdministrators", Nothing)
        Return (result.StandardOutput & result.StandardError).Trim() & vbCrLf & vbCrLf &
            "RestrictDriverInstallationToAdministrators : " & If(restricted, "(not set: administrators only)").ToString()
    End Function

    ''' <summary>True when Setup is told to skip the TPM, Secure Boot and processor checks.</summary>
    Friend Function IsWindows11BypassEnabled() As Boolean
        Return Equals(Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\Setup\MoSetup", "AllowUpgradesWithUnsupportedTPMOrCPU", Nothing), 1)
    End Function

    ''' <summary>Sets or removes the values for an upgrade (MoSetup) and a clean install (LabConfig).</summary>
    Friend Sub SetWindows11Bypass(enable As Boolean)
        Using upgrade = Registry.LocalMachine.CreateSubKey("SYSTEM\Setup\MoSetup"),
              install = Registry.LocalMachine.CreateSubKey("SYSTEM\Setup\LabConfig")
            If enable Then
                upgrade.SetValue("AllowUpgradesWithUnsupportedTPMOrCPU", 1, RegistryValueKind.DWord)
            Else
                upgrade.DeleteValue("AllowUpgradesWithUnsupportedTPMOrCPU", False)
            End If
            For Each check In Windows11Checks
                If enable Then install.SetValue(check, 1, RegistryValueKind.DWord) Else install.DeleteValue(check, False)
            Next
        End Using
    End Sub

#End Region

#Region "Windows licence"

    Friend Sub OpenChangeProductKey()
        ProcessRunner.LaunchTool(Tool("changepk.exe"))
    End Sub

    Friend Sub ReinstallSystemLicenseFiles()
        ProcessRunner.LaunchToolElevated(ProcessRunner.CmdPath, "/c", "slmgr", "-rilc")
    End Sub

    Friend Sub UninstallWindowsLicense()
        ProcessRunner.LaunchToolElevated(ProcessRunner.CmdPath, "/c", "slmgr", "-upk")
    End Sub

    Friend Sub ClearProductKeyFromRegistry()
        ProcessRunner.LaunchToolElevated(ProcessRunner.CmdPath, "/c", "slmgr", "-cpky")
    End Sub

#End Region

#Region "Downloads and app updates"

    Friend ReadOnly Property BetaDownloadFolder As String
        Get
            Return Path.Combine(AppPaths.DesktopDirectory, "BriroVel Beta")
        End Get
    End Property

    Friend ReadOnly Property ReleaseDownloadFolder As String
        Get
            Return Path.Combine(AppPaths.DesktopDirectory, "BriroVel Release")
        End Get
    End Property

    Friend Sub RemoveBetaDownloadFolder()
        RemoveFolder(BetaDownloadFolder)
    End Sub

    Friend Sub RemoveReleaseDownloadFolder()
        RemoveFolder(ReleaseDownloadFolder)
    End Sub

    Private Sub RemoveFolder(folder As String)
        Try
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Catch ex As Exception
            ' A file still in use keeps the folder until a later start.
        End Try
    End Sub

    ''' <summary>
    ''' Downloads a file to the given path, reporting whole percents when the size is known. A
    ''' cancelled token ends it with an OperationCanceledException.
    ''' </summary>
    Friend Async Function DownloadToPathAsync(url As String, path As String, progress As IProgress(Of Integer), token As Threading.CancellationToken) As Task
        Using response = Await Http.GetAsync(JalraRen.AppPaths.ServerUrl(url), Net.Http.HttpCompletionOption.ResponseHeadersRead, token)
            response.EnsureSuccessStatusCode()
            Dim total As Long = response.Content.Headers.ContentLength.GetValueOrDefault(-1)
            Using source = Await response.Content.ReadAsStreamAsync(), target As New FileStream(path, FileMode.Create)
                Dim buffer(81919) As Byte
                Dim received As Long = 0
                Do
                    Dim read = Await source.ReadAsync(buffer, 0, buffer.Length, token)
                    If read = 0 Then Exit Do
                    Await target.WriteAsync(buffer, 0, read, token)
                    received += read
                    If total > 0 Then progress?.Report(CInt(Math.Min(100L, received * 100 \ total)))
                Loop
            End Using
        End Using
    End Function

    ''' <summary>Downloads a third-party tool into the Calsarex Downloads folder and returns its path.</summary>
    Friend Async Function DownloadToolAsync(url As String, fileName As String) As Task(Of String)
        Dim folder = AppPaths.DownloadRoot("Calsarex Downloads")
        Directory.CreateDirectory(folder)
        Dim target = Path.Combine(folder, fileName)
        Await DownloadToPathAsync(url, target, Nothing, Threading.CancellationToken.None)
        Return target
    End Function

    ''' <summary>Parks a downloaded installer to run at the next start (PENDINGUPDATE in the config).</summary>
    Friend Function SetPendingUpdate(installerPath As String) As Boolean
        Try
            Config.WriteValue("MAIN", "PENDINGUPDATE", installerPath)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Friend Function UpdateIsPending() As Boolean
        Dim installer = Config.ReadValue("MAIN", "PENDINGUPDATE", "")
        Return installer.Length > 0 AndAlso File.Exists(installer)
    End Function

    ''' <summary>
    ''' Starts a parked installer, once: the setting is cleared first. True when it started, and
    ''' the app then closes so the installer can replace it.
    ''' </summary>
    Friend Function RunPendingUpdate() As Boolean
        If Not UpdateIsPending() Then Return False
        Dim installer = Config.ReadValue("MAIN", "PENDINGUPDATE", "")
        Config.WriteValue("MAIN", "PENDINGUPDATE", "")
        Try
            Return ProcessRunner.LaunchTool(installer, "/silent", "/LAUNCH=1") IsNot Nothing
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#Region "WinGet"

    ''' <summary>The WinGet window's presets: caption, then the command it runs.</summary>
    Friend ReadOnly Property WinGetPresets As IList(Of KeyValuePair(Of String, String)) = {
        New KeyValuePair(Of String, String)("List apps with updates", "winget upgrade --include-unknown --accept-source-agreements"),
        New KeyValuePair(Of String, String)("Update all apps", "winget upgrade --include-pinned --all --accept-source-agreements --accept-package-agreements --include-unknown"),
        New KeyValuePair(Of String, String)("Reset the WinGet sources", "winget source reset --force")}

    ''' <summary>Runs a preset in an elevated console window, which shows its progress.</summary>
    Friend Sub RunWinGetPreset(command As String)
        ProcessRunner.RunInConsole(command, elevated:=True)
    End Sub

#End Region

#Region "Logs, dumps, icon cache and drivers"

    ''' <summary>Exports an event log: a .csv through Get-WinEvent | Export-Csv, anything else as .evtx through wevtutil.</summary>
    Friend Function ExportEventLog(logName As String, destination As String) As ProcessRunner.ProcessResult
        If destination.EndsWith(".csv", StringComparison.OrdinalIgnoreCase) Then
            Return ProcessRunner.RunPowerShellAsync("Get-WinEvent -LogName " & Quoted(logName) &
                " | Select-Object TimeCreated, Id, LevelDisplayName, ProviderName, Message | Export-Csv -LiteralPath " &
                Quoted(destination) & " -NoTypeInformation -Encoding UTF8").Result
        End If
        Return ProcessRunner.RunHidden(ProcessRunner.WevtutilPath, "epl", logName, destination, "/ow:true")
    End Function

    ''' <summary>The crash dumps Windows keeps: %SystemRoot%\MEMORY.DMP and %SystemRoot%\Minidump\*.dmp.</summary>
    Friend Function FindDumpFiles() As List(Of DumpFile)
        Dim found As New List(Of String) From {Environment.ExpandEnvironmentVariables("%SystemRoot%\MEMORY.DMP")}
        Dim minidump = Environment.ExpandEnvironmentVariables("%SystemRoot%\Minidump")
        If Directory.Exists(minidump) Then found.AddRange(Directory.GetFiles(minidump, "*.dmp"))
        Return found.Where(AddressOf File.Exists).
            Select(Function(dump) New DumpFile With {.FullPath = dump, .Bytes = New FileInfo(dump).Length}).ToList()
    End Function

    Friend Function TotalBytes(dumps As List(Of DumpFile)) As Long
        Return dumps.Sum(Function(dump) dump.Bytes)
    End Function

    ''' <summary>
    ''' Zips the dumps, then the log beside them, into a new archive, reporting each file's name as
    ''' it goes in. A dump that can't be read is counted as failed and the rest carry on.
    ''' </summary>
    Friend Function ZipDumpFiles(dumps As List(Of DumpFile), archive As String, alongside As String, progress As IProgress(Of String)) As DumpCopyResult
        Dim result As New DumpCopyResult With {.Archive = archive}
        File.Delete(archive)
        Using zip = ZipFile.Open(archive, ZipArchiveMode.Create)
            For Each dump In dumps
                progress?.Report(Path.GetFileName(dump.FullPath))
                Try
                    zip.CreateEntryFromFile(dump.FullPath, Path.GetFileName(dump.FullPath))
                    result.Copied += 1
                    result.SourceBytes += dump.Bytes
                Catch ex As Exception
                    result.Failed += 1
                End Try
            Next
            progress?.Report(Path.GetFileName(alongside))
            Try
                zip.CreateEntryFromFile(alongside, Path.GetFileName(alongside))
                result.LogIncluded = True
            Catch ex As Exception
            End Try
        End Using
        result.ArchiveBytes = New FileInfo(archive).Length
        Return result
    End Function

    ''' <summary>
    ''' Ends Windows Explorer, deletes the per-user icon cache files and starts Explorer again
    ''' (unless Windows already has).
    ''' </summary>
    Friend Function RebuildIconCache() As IconCacheResult
        Dim result As New IconCacheResult()
        ProcessRunner.RunHidden(Tool("taskkill.exe"), "/f", "/im", "explorer.exe")
        Dim local = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        Dim caches As New List(Of String) From {Path.Combine(local, "IconCache.db")}
        Dim explorerCaches = Path.Combine(local, "Microsoft", "Windows", "Explorer")
        If Directory.Exists(explorerCaches) Then caches.AddRange(Directory.GetFiles(explorerCaches, "iconcache*.db"))
        For Each cache In caches.Where(AddressOf File.Exists)
            Try
                File.Delete(cache)
                result.Deleted += 1
            Catch ex As Exception
                result.Locked += 1
            End Try
        Next
        result.ExplorerRestarted = Process.GetProcessesByName("explorer").Length > 0 OrElse
            ProcessRunner.LaunchTool(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Windows), "explorer.exe")) IsNot Nothing
        Return result
    End Function

    Friend ReadOnly Property DefaultDriverBackupFolder As String
        Get
            Return Path.Combine(AppPaths.DesktopDirectory, "Driver_Backup")
        End Get
    End Property

    ''' <summary>Exports the third-party drivers with DISM, elevated, into a log the caller tails; Nothing when the prompt is cancelled.</summary>
    Friend Function StartDriverExport(destination As String, outputFile As String) As Process
        Return ProcessRunner.StartElevatedToLogFile($"Dism.exe /online /export-driver /destination:""{destination}""", outputFile)
    End Function

#End Region

End Module
