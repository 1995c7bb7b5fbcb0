Imports System.IO
Imports System.Net.Http
Imports System.Text.Json
Imports Microsoft.Win32

Module VendorToolsService

    ' ---- A vendor tool the user can launch ------------------------------------------------------------------------------
    ' Either a desktop app (its executable) or a Store app (its AppsFolder id), like Lenovo Vantage.
    '
    '    Launch: either a protocol URI (e.g. hpsupportassistant:) or an AppsFolder id (aumid) used as
    '      explorer shell:AppsFolder\<aumid>, or else the executable.
    Friend NotInheritable Class VendorTool
        Friend Property Name As String = ""
        Friend Property Aumid As String = ""
        Friend Property ExecutablePath As String = ""

        ''' <summary>
        ''' When set, this is used to launch in preference to the AppsFolder id or the executable.
        ''' </summary>
        Friend Property Protocol As String = ""

    End Class

    ' Store apps we treat as a vendor's tool, matched on the package name
    Private NotInheritable Class StoreApp
        Friend Property Match As String = ""
        Friend Property Name As String = ""
        Friend Property Protocol As String = ""
    End Class

    Private ReadOnly StoreApps As StoreApp() = {
        New StoreApp With {.Match = "e046963f.lenovocompanion", .Name = "Lenovo Vantage"},
        New StoreApp With {.Match = "e046963f.lenovosettingsforenterprise", .Name = "Lenovo Vantage"},
        New StoreApp With {.Match = "hpsupportassistant", .Name = "HP Support Assistant", .Protocol = "hpsupportassistant://Main/?LaunchPoint=2"},
        New StoreApp With {.Match = "dell.supportassist", .Name = "Dell SupportAssist"},
        New StoreApp With {.Match = "asuspcassistant", .Name = "MyASUS"},
        New StoreApp With {.Match = "b9eced6f.myasus", .Name = "MyASUS"},
        New StoreApp With {.Match = "acercarecenter", .Name = "Acer Care Center"},
        New StoreApp With {.Match = "acercontrolcenter", .Name = "Acer Control Center"},
        New StoreApp With {.Match = "msicenter", .Name = "MSI Center"},
        New StoreApp With {.Match = "gigabytecontrolcenter", .Name = "Gigabyte Control Center"},
        New StoreApp With {.Match = "dynabookservicestation", .Name = "Dynabook Service Station"}
    }

    ' Desktop apps we treat as a vendor's tool if it's installed. Matched case-insensitively on the start of the registry
    ' DisplayName, and real exes only. Both spellings of the Gigabyte app display as "Gigabyte Control Center".
    Private ReadOnly DesktopApps As (Match As String, Name As String)() = {
        ("Dell Update", "Dell Update"),
        ("Dell Command | Update", "Dell Command | Update"),
        ("Dell SupportAssist", "Dell SupportAssist"),
        ("Acer Care Center", "Acer Care Center"),
        ("HP Support Assistant", "HP Support Assistant"),
        ("MSI Center", "MSI Center"),
        ("Gigabyte Control Center", "Gigabyte Control Center"),
        ("GIGABYTE Control Center", "Gigabyte Control Center"),
        ("Service Station", "Dynabook Service Station")
    }

    ' Words that mark a supporting piece of software rather than a vendor's tool. Matched case-insensitively against the
    ' registry DisplayName.
    Private ReadOnly NotTheApp As String() = {
        "service", "remediation", "os recovery", "plugin", "add-in", "addin", "agent", "driver",
        "runtime", "redistributable", "sdk", "helper", "uninstall"
    }

    ' Makers we try to help the technician with - the branded laptop manufacturers, matched on the start of the system
    ' manufacturer name. Several spellings of one maker map to the same display name and app.

    Friend NotInheritable Class Maker
        Friend Property Prefix As String = ""
        Friend Property DisplayName As String = ""
        Friend Property AppName As String = ""
        Friend Property AppDownloadUrl As String = ""
        Friend Property SupportSiteUrl As String = ""
        Friend Property AlsoCounts As String() = {}
        Friend Property WinGetId As String = ""  ' the exact winget package id we install silently
        ''' <summary>
        ''' Store-listed apps override this with "msstore", and their ids are Store product ids.
        ''' </summary>
        Friend Property WinGetSource As String = "winget"
        Friend Property InstallerUrl As String = ""  ' vendor-direct installer we can fetch & install ourselves
        Friend ReadOnly Property CanInstallApp As Boolean
            Get
                ' Installing needs an app name plus either a winget id or a vendor installer URL.
                Return AppName.Length > 0 AndAlso (WinGetId.Length > 0 OrElse InstallerUrl.Length > 0)
            End Get
        End Property

        Friend ReadOnly Property CanOfferApp As Boolean
            Get
                ' Offering a download needs both an app name and a download page.
                Return AppName.Length > 0 AndAlso AppDownloadUrl.Length > 0
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Each spelling of a maker's name needs its own entry. Entries for one company carry the same
    ''' display name and app.
    ''' </summary>
    Private ReadOnly Makers As Maker() = {
        New Maker With {.Prefix = "LENOVO", .DisplayName = "Lenovo", .AppName = "Lenovo Vantage", .AppDownloadUrl = "https://apps.microsoft.com/detail/9wzdncrfj4mv?hl=en-US&gl=US", .SupportSiteUrl = "https://pcsupport.lenovo.com/us/en", .WinGetId = "9WZDNCRFJ4MV", .WinGetSource = "msstore"},
        New Maker With {.Prefix = "Dell", .DisplayName = "Dell", .AppName = "Dell SupportAssist", .AppDownloadUrl = "https://apps.microsoft.com/detail/XPDCCXDN26VNBT?hl=en-US&gl=US", .SupportSiteUrl = "https://www.dell.com/support/home/en-us", .WinGetId = "XPDCCXDN26VNBT", .WinGetSource = "msstore", .InstallerUrl = "https://downloads.dell.com/serviceability/catalog/SupportAssistinstaller.exe"},
        New Maker With {.Prefix = "HP", .DisplayName = "HP", .AppName = "HP Support Assistant", .AppDownloadUrl = "https://support.hp.com/us-en/help/hp-support-assistant", .SupportSiteUrl = "https://support.hp.com/us-en", .WinGetId = "HPInc.HPSupportAssistant"},
        New Maker With {.Prefix = "Hewlett", .DisplayName = "HP", .AppName = "HP Support Assistant", .AppDownloadUrl = "https://support.hp.com/us-en/help/hp-support-assistant", .SupportSiteUrl = "https://support.hp.com/us-en", .WinGetId = "HPInc.HPSupportAssistant"},
        New Maker With {.Prefix = "Acer", .DisplayName = "Acer", .AppName = "Acer Control Center", .AppDownloadUrl = "https://apps.microsoft.com/detail/9MZPX5WCBMWT?hl=en-US&gl=US", .SupportSiteUrl = "https://www.acer.com/us-en/support", .WinGetId = "9MZPX5WCBMWT", .WinGetSource = "msstore", .AlsoCounts = {"Acer Care Center"}},
        New Maker With {.Prefix = "ASUS", .DisplayName = "ASUS", .AppName = "MyASUS", .AppDownloadUrl = "https://apps.microsoft.com/detail/9n7r5s6b0zzh?hl=en-US&gl=US", .SupportSiteUrl = "https://www.asus.com/us/support/", .WinGetId = "9N7R5S6B0ZZH", .WinGetSource = "msstore"},
        New Maker With {.Prefix = "Micro-Star", .DisplayName = "MSI", .AppName = "MSI Center", .SupportSiteUrl = "https://www.msi.com/support"},
        New Maker With {.Prefix = "MSI", .DisplayName = "MSI", .AppName = "MSI Center", .SupportSiteUrl = "https://www.msi.com/support"},
        New Maker With {.Prefix = "Gigabyte", .DisplayName = "Gigabyte", .AppName = "Gigabyte Control Center", .SupportSiteUrl = "https://www.gigabyte.com/Support"},
        New Maker With {.Prefix = "GIGA-BYTE", .DisplayName = "Gigabyte", .AppName = "Gigabyte Control Center", .SupportSiteUrl = "https://www.gigabyte.com/Support"},
        New Maker With {.Prefix = "Dynabook", .DisplayName = "Dynabook", .AppName = "Dynabook Service Station", .SupportSiteUrl = "https://support.dynabook.com/drivers"},
        New Maker With {.Prefix = "TOSHIBA", .DisplayName = "Dynabook", .AppName = "Dynabook Service Station", .SupportSiteUrl = "https://support.dynabook.com/drivers"}
    }

    ' The maker of this machine: the first maker whose prefix starts the system manufacturer name (case-insensitively),
    ' so the different spellings of one company all look like one company.
    Friend Function ThisMachineMaker() As Maker
        Dim manufacturer As String
        Try
            ' A failing or blank manufacturer lookup means no maker, never an exception.
            manufacturer = DeviceInfoService.GetSystemManufacturer().Trim()
        Catch ex As Exception
            Return Nothing
        End Try
        If manufacturer.Length = 0 Then Return Nothing
        For Each m As Maker In Makers
            ' The first matching prefix wins, so the order of Makers matters whenever one prefix
            ' starts another.
            If manufacturer.StartsWith(m.Prefix, StringComparison.OrdinalIgnoreCase) Then Return m
        Next
        Return Nothing
    End Function

    Friend Sub OpenSupportSite(owner As Maker)
        If owner Is Nothing OrElse owner.SupportSiteUrl.Length = 0 Then Return
        Try
            ProcessRunner.OpenUrl(owner.SupportSiteUrl)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Delete(path As String)
        Try
            If File.Exists(path) Then File.Delete(path)
        Catch ex As Exception
        End Try
    End Sub

    Friend Sub OpenAppDownload(owner As Maker)
        If owner Is Nothing OrElse owner.AppDownloadUrl.Length = 0 Then Return
        Try
            ProcessRunner.OpenUrl(owner.AppDownloadUrl)
        Catch ex As Exception
        End Try
    End Sub

    Friend Sub Launch(tool As VendorTool)
        If tool Is Nothing Then Return
        Try
            ' A protocol wins over the AppsFolder id, and the AppsFolder id wins over the
            ' executable. With none of the three set, nothing is started.
            If tool.Protocol.Length > 0 Then
                ProcessRunner.LaunchTool(tool.Protocol)
            ElseIf tool.Aumid.Length > 0 Then
                ProcessRunner.LaunchTool("explorer.exe", "shell:appsFolder\" & tool.Aumid)
            ElseIf tool.ExecutablePath.Length > 0 Then
                ProcessRunner.LaunchTool(tool.ExecutablePath)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub AddDesktopApps(tools As List(Of VendorTool))
        ' the uninstall registries: machine-wide (64 and 32 bit), then per-user
        Dim roots = {
            (Registry.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"),
            (Registry.LocalMachine, "SOFTWARE\WOW6432Node\Microsoft\Windows\CurrentVersion\Uninstall"),
            (Registry.CurrentUser, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall")
        }
        For Each root In roots
            Try
                Using parent = root.Item1.OpenSubKey(root.Item2)
                    If parent Is Nothing Then Continue For
                    For Each subName In parent.GetSubKeyNames()
                        Using entry = parent.OpenSubKey(subName)
                            If entry Is Nothing Then Continue For
                            Dim displayName = TryCast(entry.GetValue("DisplayName"), String)
                            If String.IsNullOrWhiteSpace(displayName) Then Continue For
                            ' The supporting-piece check runs before name matching, so e.g. "Dell
                            ' SupportAssist OS Recovery Plugin" is dropped even though it starts
                            ' with "Dell SupportAssist".
                            If IsSupportingPiece(displayName) Then Continue For
                            For Each known In DesktopApps
                                If Not displayName.Trim().StartsWith(known.Item1, StringComparison.OrdinalIgnoreCase) Then Continue For
                                ' The first uninstall entry found for a name wins, in the order
                                ' 64-bit machine, 32-bit machine, per-user. Exit For stops trying
                                ' the other known names for this entry.
                                If tools.Any(Function(t) t.Name = known.Item2) Then Exit For
                                Dim executable = ExecutableFrom(entry)
                                ' An entry with no usable exe is not recorded, so a later entry of
                                ' the same app can still supply one.
                                If executable.Length = 0 Then Exit For
                                tools.Add(New VendorTool With {.Name = known.Item2, .ExecutablePath = executable})
                                Exit For
                            Next
                        End Using
                    Next
                End Using
            Catch ex As Exception
            End Try
        Next
    End Sub

    Private Function IsSupportingPiece(displayName As String) As Boolean
        Return NotTheApp.Any(Function(word) displayName.Contains(word, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Function ExecutableFrom(entry As RegistryKey) As String
        Try
            ' the icon path points at the real app binary when the installer declares one
            Dim icon As String = TryCast(entry.GetValue("DisplayIcon"), String)
            If Not String.IsNullOrWhiteSpace(icon) Then
                ' DisplayIcon is often "path,index" and may be quoted, e.g. "\"C:\App\app.exe\",0"
                ' gives C:\App\app.exe.
                Dim iconPath = icon.Split(","c)(0).Trim(""""c, " "c)
                If iconPath.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) AndAlso File.Exists(iconPath) Then Return iconPath
            End If
            ' failing that, first non uninstaller exe in the install directory
            Dim folder As String = TryCast(entry.GetValue("InstallLocation"), String)
            If Not String.IsNullOrWhiteSpace(folder) AndAlso Directory.Exists(folder) Then
                ' Only the top folder is searched. The first exe returned whose file name lacks
                ' "uninst" is taken.
                Dim candidate = Directory.GetFiles(folder, "*.exe", SearchOption.TopDirectoryOnly) _
                    .FirstOrDefault(Function(exeFile) Not Path.GetFileName(exeFile).Contains("uninst", StringComparison.OrdinalIgnoreCase))
                If Not String.IsNullOrEmpty(candidate) Then Return candidate
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function


    ''' <summary>
    ''' Returns "" for a non-object, a missing property or a JSON null. Any other value is returned
    ''' as its text, trimmed.
    ''' </summary>
    Private Function Text(element As JsonElement, name As String) As String
        If element.ValueKind <> JsonValueKind.Object Then Return ""
        Dim [property] As JsonElement
        If Not element.TryGetProperty(name, [property]) Then Return ""
        If [property].ValueKind = JsonValueKind.Null Then Return ""
        Return [property].ToString().Trim()
    End Function

    ' Install the vendor's branded app for the machine's maker: the exact WinGet package where the maker has one, and a
    ' vendor-direct installer where the maker has one (Dell) - used when there is no WinGet package or the WinGet install failed.
    ' Returns the outcome: .Installed, .Cancelled, .WinGetMissing, or .Failed.
    Friend Enum InstallOutcome
        Installed
        Cancelled
        WinGetMissing
        Failed
    End Enum

    ' The install uses the same silent command on every maker - `--accept-package-agreements --accept-source-agreements`
    ' so no agreement prompt can wait hidden, and the technician sees nothing until the install finishes or fails.
    Friend Async Function InstallAppAsync(owner As Maker, onProgress As Action(Of Integer), onPhase As Action(Of String)) As Task(Of InstallOutcome)
        ' CanInstallApp guarantees an app name and at least one of a winget id or an installer
        ' URL.
        If owner Is Nothing OrElse Not owner.CanInstallApp Then Return InstallOutcome.Failed
        ' A vendor-direct installer is fetched and run ourselves - there is no winget package for it.
        If owner.WinGetId.Length = 0 Then Return Await InstallFromUrlAsync(owner, onProgress, onPhase).ConfigureAwait(False)
        ' --exact and --id match the package id only, so a similarly named package is never
        ' picked.
        Dim command = $"install --id {owner.WinGetId} --source {owner.WinGetSource} --exact --silent --accept-package-agreements --accept-source-agreements"
        Dim outcome As InstallOutcome = InstallOutcome.Failed

        Try

            Dim result = Await WinGetService.RunStreamingAsync(command, onProgress, onPhase, Nothing).ConfigureAwait(False)

            ' Only the -1 code together with that exact text means winget could not be started.
            ' Any other non-zero code is a cancel or a failure.
            If result.Item1 = -1 AndAlso result.Item3.IndexOf("Could not run winget", StringComparison.OrdinalIgnoreCase) >= 0 Then
                outcome = InstallOutcome.WinGetMissing
            ElseIf result.Item1 = 0 Then
                ' Dropping the cache makes the next lookup rescan and see the newly installed app.
                _found = Nothing
                outcome = InstallOutcome.Installed
            Else
                Dim detail = $"{result.Item2} {result.Item3}".ToLowerInvariant()
                ' The text check looks at the second and third items together in lower case, so
                ' "Cancelled" or "ABORTED" anywhere counts as the technician cancelling.
                If detail.Contains("cancel") OrElse detail.Contains("abort") Then
                    outcome = InstallOutcome.Cancelled
                Else
                    outcome = InstallOutcome.Failed
                End If
            End If

        Catch ex As Exception
            outcome = InstallOutcome.Failed
        End Try

        ' Only a plain failure falls back to the vendor installer. Cancelled and WinGetMissing are
        ' returned as they are.
        If outcome = InstallOutcome.Failed AndAlso owner.InstallerUrl.Length > 0 Then
            Return Await InstallFromUrlAsync(owner, onProgress, onPhase).ConfigureAwait(False)
        End If

        Return outcome
    End Function

    ' Install the vendor's branded app from the vendor's own installer by URL. Downloads into the temp directory with
    ' progress, refuses a download that doesn't verify, runs the installer and waits for it, then re-scans the installed
    ' apps so the very next step check sees it. The downloaded installer is always deleted afterwards.
    Private Async Function InstallFromUrlAsync(owner As Maker, onProgress As Action(Of Integer), onPhase As Action(Of String)) As Task(Of InstallOutcome)
        ' The installer lands in the temp folder under its own file name with a "IXRORIO_" prefix,
        ' e.g. ".../SupportAssistinstaller.exe" becomes "%TEMP%\IXRORIO_SupportAssistinstaller.exe".
        Dim installerPath = Path.Combine(Path.GetTempPath(), "IXRORIO_" & Path.GetFileName(New Uri(owner.InstallerUrl).LocalPath))
        Try
            If onPhase IsNot Nothing Then onPhase("Downloading " & owner.AppName & "…")
            Dim installerSize As Long = -1
            Using http As New HttpClient With {.Timeout = TimeSpan.FromMinutes(10)}
                ' ResponseHeadersRead returns as soon as the headers arrive, so the body is read
                ' piece by piece below rather than buffered whole.
                Using response = Await http.GetAsync(JalraRen.AppPaths.ServerUrl(owner.InstallerUrl), HttpCompletionOption.ResponseHeadersRead).ConfigureAwait(False)
                    If Not response.IsSuccessStatusCode Then Return InstallOutcome.Failed
                    ' A missing Content-Length becomes -1. No percent is then reported while
                    ' downloading, and the verifier receives -1 as the expected size.
                    installerSize = response.Content.Headers.ContentLength.GetValueOrDefault(-1)
                    ' Stream by hand so the dialog can show the percent done (bytes done × 100 ÷ total).
                    Using stream = Await response.Content.ReadAsStreamAsync().ConfigureAwait(False), fileStream As New FileStream(installerPath, FileMode.Create, FileAccess.Write, FileShare.None, 81920, useAsync:=True)
                        Dim buffer As Byte() = New Byte(81919) {}
                        Dim done As Long = 0
                        Dim read As Integer
                        Do
                            read = Await stream.ReadAsync(buffer, 0, buffer.Length).ConfigureAwait(False)
                            If read <= 0 Then Exit Do
                            Await fileStream.WriteAsync(buffer, 0, read).ConfigureAwait(False)
                            done += read
                            ' The percent is reported only when the server sent a length. It uses
                            ' integer division capped at 100, e.g. 40,960 of 163,840 bytes gives
                            ' 40,960 × 100 \ 163,840 = 25.
                            If installerSize > 0 AndAlso onProgress IsNot Nothing Then onProgress(CInt(Math.Min(100L, done * 100 \ installerSize)))
                        Loop
                    End Using
                End Using
            End Using

            ' Verify before running: a download that doesn't verify is deleted and never run.
            Dim integrity = DownloadVerifier.Verify(installerPath, installerSize)
            ' Any result other than Ok stops the install before the file is ever started.
            Select Case integrity
                Case DownloadVerifier.VerifyResult.Ok
                Case Else
                    Delete(installerPath)
                    Return InstallOutcome.Failed
            End Select

            If onPhase IsNot Nothing Then onPhase("Installing " & owner.AppName & "…")
            If onProgress IsNot Nothing Then onProgress(100)

            ' Shell execute starts the installer the way Explorer would, so Windows can show an
            ' elevation prompt if the installer asks for one.
            Using installer = Process.Start(New ProcessStartInfo(installerPath) With {.UseShellExecute = True})
                ' With shell execute, Process.Start can return Nothing when no new process was
                ' started.
                If installer Is Nothing Then Return InstallOutcome.Failed
                Await installer.WaitForExitAsync().ConfigureAwait(False)
            End Using

            _found = Nothing
            Dim added = Await FindMakerAppAsync(owner).ConfigureAwait(False)
            ' The installer's exit code is not read. The outcome rests only on whether the app now
            ' shows up in a fresh scan, and an installer that exits without adding it counts as
            ' Cancelled.
            Return If(added IsNot Nothing, InstallOutcome.Installed, InstallOutcome.Cancelled)
        Catch ex As Exception
            Return InstallOutcome.Failed
        Finally
            ' This runs on every path, including the early returns inside the Try, so the download
            ' never stays in temp.
            Delete(installerPath)
        End Try
    End Function

    ' The tools the user can launch - the desktop apps and the store apps found on the machine. The scan takes a few
    ' seconds, so the result is cached and reused until an install (or a refresh) asks for a fresh look.
    Private _found As List(Of VendorTool)

    Friend Async Function InstalledAsync(Optional refresh As Boolean = False) As Task(Of List(Of VendorTool))
        ' refresh forces a full rescan. Otherwise the cached list is returned as is, even if it is
        ' empty.
        If refresh Then _found = Nothing
        If _found IsNot Nothing Then Return _found
        Dim tools As New List(Of VendorTool)
        ' Desktop apps are scanned before Store apps, and both skip a name already listed. So when
        ' an app exists both ways, the desktop entry is the one kept.
        AddDesktopApps(tools)
        Await AddStoreAppsAsync(tools).ConfigureAwait(False)
        _found = tools
        Return _found
    End Function

    Private Async Function AddStoreAppsAsync(tools As List(Of VendorTool)) As Task
        Try
            ' When only one package exists, ConvertTo-Json writes a single object rather than an
            ' array, which is why both shapes are accepted below. Errors are silenced so they do
            ' not end up in the output being parsed.
            Dim command = "$ErrorActionPreference='SilentlyContinue'; Get-AppxPackage | Select-Object Name, PackageFamilyName | ConvertTo-Json -Compress"
            Dim result = Await ProcessRunner.RunPowerShellAsync(command).ConfigureAwait(False)
            Dim json = result.StandardOutput.Trim()
            ' Empty output adds no Store apps and leaves the desktop results as they are.
            If json.Length = 0 Then Return
            Using document As JsonDocument = JsonDocument.Parse(json)
                Dim packages As New List(Of JsonElement)

                Select Case document.RootElement.ValueKind
                    Case JsonValueKind.Array
                        packages.AddRange(document.RootElement.EnumerateArray())
                    Case JsonValueKind.Object
                        packages.Add(document.RootElement)
                End Select

                For Each package In packages
                    Dim name = Text(package, "Name")
                    Dim family = Text(package, "PackageFamilyName")
                    If name.Length = 0 OrElse family.Length = 0 Then Continue For
                    For Each known In StoreApps
                        ' A package matches when its name contains the fragment anywhere. Only the
                        ' first matching StoreApp entry applies.
                        If Not name.Contains(known.Match, StringComparison.OrdinalIgnoreCase) Then Continue For
                        If tools.Any(Function(t) t.Name = known.Name) Then Exit For
                        ' The app id inside the package is taken to be "App".
                        Dim aumid = $"{family}!App"
                        tools.Add(New VendorTool With {.Name = known.Name, .Aumid = aumid, .Protocol = known.Protocol})
                        Exit For
                    Next
                Next
            End Using
        Catch ex As Exception
        End Try
    End Function

    ' Find the vendor's main app for the given machine maker among the installed tools - by its name or by a name the
    ' maker also counts.
    Friend Async Function FindMakerAppAsync(owner As Maker) As Task(Of VendorTool)
        If owner Is Nothing OrElse owner.AppName.Length = 0 Then Return Nothing
        ' This uses the cached list, so callers that need to see a fresh install clear _found
        ' first.
        Dim tools = Await InstalledAsync().ConfigureAwait(False)
        For Each tool In tools
            ' Tools are checked in list order, and the first tool matching either the app name or
            ' an AlsoCounts name is returned.
            If String.Equals(tool.Name, owner.AppName, StringComparison.OrdinalIgnoreCase) Then Return tool
            For Each also In owner.AlsoCounts
                If String.Equals(tool.Name, also, StringComparison.OrdinalIgnoreCase) Then Return tool
            Next
        Next
        Return Nothing
    End Function

    ' Open the maker's branded app after an install. The app may take a moment to show up, so rescan up to six times,
    ' 1.5 seconds apart; when it is seen, launch it for the technician and return True.
    Friend Async Function LaunchAfterInstallAsync(owner As Maker) As Task(Of Boolean)
        If owner Is Nothing Then Return False
        For i = 1 To 6
            ' Each attempt drops the cache, so all six tries rescan both the registry and the
            ' Store packages.
            _found = Nothing
            Dim tool = Await FindMakerAppAsync(owner).ConfigureAwait(False)
            If tool IsNot Nothing Then
                Launch(tool)
                Return True
            End If
            Await Task.Delay(1500).ConfigureAwait(False)
        Next
        Return False
    End Function

End Module
