Imports Microsoft.Win32

Imports System.Net
Imports System.Net.Http
Imports System.IO.Compression
Imports System.Text.Json
Imports System.Text.RegularExpressions
Imports System.Threading

''' <summary>
''' Joins a fixed catalog of tracked software with the server INI file and this machine's detection
''' results to build SoftwareItem rows. It also downloads, verifies and launches installers, and
''' closes running copies of an installed program.
''' </summary>
Friend Module SoftwareUpdaterService

    ' ----------------------------------------------- Data model -----------------------------------------------
    Friend Enum UpdateStatus
        ''' <summary>
        ''' Returned by DetermineStatus whenever the detected installed version is empty, even if
        ''' the published version is missing too.
        ''' </summary>
        NotInstalled
        UpToDate
        ''' <summary>
        ''' Set only when both versions parse and the installed one is strictly lower than the
        ''' published one.
        ''' </summary>
        UpdateAvailable
        ''' <summary>
        ''' Set when an installed version was found but it or the published version has no parsable
        ''' number run.
        ''' </summary>
        Unknown
    End Enum

    ''' <summary>
    ''' One row per catalog entry that has a download URL in the INI. ItemForKey also builds a
    ''' reduced row that fills only key, name, URL, file name and size.
    ''' </summary>
    Friend NotInheritable Class SoftwareItem
        Friend Property DisplayName As String
        Friend Property Key As String
        Friend Property Url As String
        Friend Property FileName As String
        ''' <summary>
        ''' Filled only for catalog entries with an UpdateKey whose INI URL looks like a URL.
        ''' Otherwise it is empty, and EffectiveUrl then falls back to Url.
        ''' </summary>
        Friend Property UpdateUrl As String
        Friend Property UpdateFileName As String
        ''' <summary>
        ''' Published version read from the INI; it can be empty, which makes Status Unknown when
        ''' something is installed.
        ''' </summary>
        Friend Property CurrentVersion As String
        ''' <summary>
        ''' Empty when detection found nothing or the entry was judged not installed;
        ''' DetermineStatus treats empty as NotInstalled.
        ''' </summary>
        Friend Property InstalledVersion As String
        Friend Property ExecutablePath As String = ""
        ''' <summary>
        ''' False only for catalog entries marked NoLaunch, which keeps CanRun false even when
        ''' ExecutablePath exists.
        ''' </summary>
        Friend Property Launchable As Boolean = True
        Friend Property DetectOnly As Boolean
        Friend Property UpdateOnly As Boolean

        Friend ReadOnly Property CanRun As Boolean
            Get
                ' The file check runs on every read, so an executable removed after the scan turns
                ' this false without a rescan.
                Return Launchable AndAlso Not String.IsNullOrEmpty(ExecutablePath) AndAlso System.IO.File.Exists(ExecutablePath)
            End Get
        End Property
        Friend Property InstalledVersions As New List(Of String)
        ''' <summary>
        ''' Stays an empty list when the entry is not installed or its probe is final, so
        ''' CanRemoveCopies is then false.
        ''' </summary>
        Friend Property Installs As New List(Of InstalledSoftware.Entry)

        Friend ReadOnly Property CanRemoveCopies As Boolean
            Get
                ' True as soon as any single recorded install passes
                ' UninstallService.CanUninstall; an empty list gives False.
                If Installs Is Nothing Then Return False
                For i As Integer = 0 To Installs.Count - 1
                    If UninstallService.CanUninstall(Installs(i)) Then Return True
                Next
                Return False
            End Get
        End Property

        ' Folders found for each install of this software on the machine
        Friend Property InstallFolders As New List(Of String)
        ' Home folders registered for this software in the registry
        Friend Property RegisteredFolders As New List(Of String)

        ' Leftover copies of this software, never touches a live installation
        Friend ReadOnly Property LeftoverFolders As List(Of String)
            Get
                ' Recomputed on every read: a detected folder counts as a leftover only if it
                ' matches no uninstall location and no registered home folder.
                Dim removable As New List(Of String)
                ' With no detected folders there is nothing to report.
                If InstallFolders Is Nothing OrElse InstallFolders.Count = 0 Then Return removable
                Dim live As New List(Of String)
                If Installs IsNot Nothing Then
                    For Each install In Installs
                        If String.IsNullOrWhiteSpace(install.InstallLocation) Then Continue For
                        ' Trailing separators are trimmed so that "C:\Base\v1\" and "C:\Base\v1"
                        ' compare equal below.
                        live.Add(install.InstallLocation.Trim().TrimEnd(IO.Path.DirectorySeparatorChar))
                    Next
                End If
                If RegisteredFolders IsNot Nothing Then live.AddRange(RegisteredFolders)
                ' With no known live location at all, nothing is reported, so every folder is kept
                ' rather than risk flagging the one in use.
                If live.Count = 0 Then Return removable
                For Each folder In InstallFolders
                    ' Example: with live "C:\Base\v2", the folders "C:\Base\v1\" and "C:\Base\V2"
                    ' yield only "C:\Base\v1\", because the second matches ignoring case.
                    Dim current = folder.TrimEnd(IO.Path.DirectorySeparatorChar)
                    Dim isLive = False
                    For Each alive In live
                        If String.Equals(current, alive, StringComparison.OrdinalIgnoreCase) Then
                            isLive = True
                            Exit For
                        End If
                    Next
                    ' The untrimmed original folder string is returned, and RemoveLeftovers passes
                    ' it to Directory.Delete as is.
                    If Not isLive Then removable.Add(folder)
                Next
                Return removable
            End Get
        End Property

        ''' <summary>
        ''' Rebuilds the whole LeftoverFolders list on each read.
        ''' </summary>
        Friend ReadOnly Property LeftoverCount As Integer
            Get
                Return LeftoverFolders.Count
            End Get
        End Property

        ''' <summary>
        ''' False whenever either version is empty or unparsable, so an unknown published version
        ''' never reads as ahead.
        ''' </summary>
        Friend ReadOnly Property IsAheadOfDatabase As Boolean
            Get
                Return SoftwareUpdaterService.AheadOfPublished(InstalledVersion, CurrentVersion)
            End Get
        End Property

        ''' <summary>
        ''' Takes the larger of the two list sizes, with a floor of 1. Example: 2 versions and 3
        ''' folders give 3; empty or Nothing lists give 1.
        ''' </summary>
        Friend ReadOnly Property CopyCount As Integer
            Get
                Dim versions = If(InstalledVersions Is Nothing, 0, InstalledVersions.Count)
                Dim folders = If(InstallFolders Is Nothing, 0, InstallFolders.Count)
                Return Math.Max(1, Math.Max(versions, folders))
            End Get
        End Property

        ''' <summary>
        ''' True if either list alone has more than one entry, even when the other list has one or
        ''' none.
        ''' </summary>
        Friend ReadOnly Property HasMultipleVersions As Boolean
            Get
                If InstalledVersions IsNot Nothing AndAlso InstalledVersions.Count > 1 Then Return True
                Return InstallFolders IsNot Nothing AndAlso InstallFolders.Count > 1
            End Get
        End Property

        Friend Property SizeText As String
        Friend Property Status As UpdateStatus

        ''' <summary>
        ''' Unknown and NotInstalled both give False, so only a confirmed older install asks for
        ''' action.
        ''' </summary>
        Friend ReadOnly Property NeedsAction As Boolean
            Get
                Return Status = UpdateStatus.UpdateAvailable
            End Get
        End Property

        Friend ReadOnly Property EffectiveUrl As String
            Get
                ' Example: an installed item behind the published version, with an update link,
                ' gets UpdateUrl; the same item not installed gets the full Url.
                If Status = UpdateStatus.UpdateAvailable AndAlso Not String.IsNullOrEmpty(UpdateUrl) Then Return UpdateUrl
                Return Url
            End Get
        End Property

        Friend ReadOnly Property EffectiveFileName As String
            Get
                ' Uses the same UpdateUrl test as EffectiveUrl, so the URL and file name always
                ' come from the same INI key set.
                If Status = UpdateStatus.UpdateAvailable AndAlso Not String.IsNullOrEmpty(UpdateUrl) Then Return UpdateFileName
                Return FileName
            End Get
        End Property

    End Class

    ' Internal catalog entry describing one tracked piece of software.
    Private NotInheritable Class SoftwareDef
        ''' <summary>
        ''' Names used for matching a SoftwareItem back to its entry in RemoveLeftovers.
        ''' </summary>
        Friend Property Name As String
        ''' <summary>
        ''' INI key prefix for the URL, FILENAME and SIZE values.
        ''' </summary>
        Friend Property Key As String
        ''' <summary>
        ''' INI prefix for the published version; Key is used instead when this is empty.
        ''' </summary>
        Friend Property VersionKey As String
        Friend Property FallbackVersionKey As String
        ''' <summary>
        ''' Tried for the URL, file name and size when the Key's URL is missing or does not look
        ''' like a URL.
        ''' </summary>
        Friend Property FallbackKey As String
        Friend Property DetectOnly As Boolean
        Friend Property UpdateOnly As Boolean
        ''' <summary>
        ''' At least one of these keys must exist, unless the role check has already decided.
        ''' </summary>
        Friend Property RequireRegistryKeys As String()
        ''' <summary>
        ''' If any of these keys has a live path, or ExcludeInstalledName is found, the entry is
        ''' marked not installed.
        ''' </summary>
        Friend Property ExcludeRegistryKeys As String()
        Friend Property RequireInstalledName As String
        Friend Property ExcludeInstalledName As String
        ''' <summary>
        ''' When the entry is not installed but this name is found, ignoring
        ''' SuppressWhenInstalledExcludes, the entry is dropped from the results.
        ''' </summary>
        Friend Property SuppressWhenInstalledName As String
        Friend Property SuppressWhenInstalledExcludes As String()
        ''' <summary>
        ''' Compared to InstalledSoftware.AcrobatInstallMode; a non-empty mode decides installed on
        ''' its own and skips the registry and name checks.
        ''' </summary>
        Friend Property AcrobatRole As String
        ''' <summary>
        ''' Read with HomeRegistryValue into RegisteredFolders, which LeftoverFolders treats as
        ''' live.
        ''' </summary>
        Friend Property HomeRegistryKeys As String()
        Friend Property HomeRegistryValue As String
        ''' <summary>
        ''' When True, only FileProbe gives the version, and no fallback probes, version list or
        ''' install list are gathered.
        ''' </summary>
        Friend Property ProbeIsFinal As Boolean
        Friend Property Tokens As String()
        Friend Property Excludes As String()
        ''' <summary>
        ''' Passed unchanged to FindVersion, FindVersions, FindInstalls and FindInstallsUnder; no
        ''' catalog entry sets it, so it is always 0.
        ''' </summary>
        Friend Property Arch As Integer
        Friend Property MustContain As String
        Friend Property UpdateKey As String
        ''' <summary>
        ''' Also passed to FileProbePath to fill ExecutablePath when the entry is installed.
        ''' </summary>
        Friend Property FileProbe As String()
        ''' <summary>
        ''' Base folders for scanning versions and install folders; RemoveLeftovers only deletes
        ''' folders sitting directly inside one of them.
        ''' </summary>
        Friend Property FileProbeBase As String()
        Friend Property FileProbeRelatives As String()
        ''' <summary>
        ''' Used only as the last fallback: if any of these folders exists, FolderVersion becomes
        ''' the installed version.
        ''' </summary>
        Friend Property FolderProbe As String()
        Friend Property FolderVersion As String
        Friend Property NoLaunch As Boolean
        ''' <summary>
        ''' Second detection source, tried after FileProbe when the probe is not final.
        ''' </summary>
        Friend Property RuntimeRegistryKeys As String()
    End Class

    ''' <summary>
    ''' Built once when the module initializes; its order is the order of the rows returned by
    ''' GetAvailableSoftware.
    ''' </summary>
    Private ReadOnly Catalog As IReadOnlyList(Of SoftwareDef) = BuildCatalog()

    ''' <summary>
    ''' Keys chosen with Environment.Is64BitOperatingSystem are fixed here for the life of the
    ''' process.
    ''' </summary>
    Private Function BuildCatalog() As IReadOnlyList(Of SoftwareDef)
        Dim list As New List(Of SoftwareDef)

        ' ----- Web browsers -----
        list.Add(New SoftwareDef With {.Name = "Microsoft® Edge Web Browser", .Key = "MSES", .VersionKey = "EDGESTABLE", .FileProbe = New String() {"C:\Program Files (x86)\Microsoft\Edge\Application\msedge.exe", "C:\Program Files\Microsoft\Edge\Application\msedge.exe"}})
        list.Add(New SoftwareDef With {.Name = "Google® Chrome Web Browser", .Key = "CHROME", .VersionKey = "CHROME", .FileProbe = New String() {"C:\Program Files\Google\Chrome\Application\chrome.exe", "C:\Program Files (x86)\Google\Chrome\Application\chrome.exe"}})
        list.Add(New SoftwareDef With {.Name = "Mozilla® Firefox™ Web Browser", .Key = "FIREFOX", .VersionKey = "FIREFOX", .FileProbe = New String() {"C:\Program Files\Mozilla Firefox\firefox.exe", "C:\Program Files (x86)\Mozilla Firefox\firefox.exe"}})
        list.Add(New SoftwareDef With {.Name = "Brave® Web Browser", .Key = "BRAVE", .VersionKey = "BRAVE", .FileProbe = New String() {"C:\Program Files\BraveSoftware\Brave-Browser\Application\brave.exe", "C:\Program Files (x86)\BraveSoftware\Brave-Browser\Application\brave.exe"}})

        ' ----- Documents -----
        list.Add(New SoftwareDef With {.Name = "Adobe® Acrobat™ Reader", .Key = If(Environment.Is64BitOperatingSystem, "adobe64full", "adobe32full"), .VersionKey = "ADOBEREADERDC",
            .UpdateKey = If(Environment.Is64BitOperatingSystem, "adobe64update", "adobe32update"),
            .FileProbe = New String() {
                "C:\Program Files\Adobe\Acrobat DC\Acrobat\Acrobat.exe",
                "C:\Program Files (x86)\Adobe\Acrobat DC\Acrobat\Acrobat.exe",
                "C:\Program Files\Adobe\Acrobat\Acrobat\Acrobat.exe",
                "C:\Program Files (x86)\Adobe\Acrobat\Acrobat\Acrobat.exe",
                "C:\Program Files\Adobe\Acrobat Reader DC\Reader\AcroRd32.exe",
                "C:\Program Files (x86)\Adobe\Acrobat Reader DC\Reader\AcroRd32.exe",
                "C:\Program Files\Adobe\Acrobat Reader\Reader\AcroRd32.exe",
                "C:\Program Files (x86)\Adobe\Acrobat Reader\Reader\AcroRd32.exe",
                "C:\Program Files (x86)\Adobe\Reader 11.0\Reader\AcroRd32.exe",
                "C:\Program Files (x86)\Adobe\Reader 10.0\Reader\AcroRd32.exe"},
            .RequireRegistryKeys = New String() {"SOFTWARE\Adobe\Acrobat Reader", "SOFTWARE\WOW6432Node\Adobe\Acrobat Reader"},
            .RequireInstalledName = "Adobe Acrobat Reader",
            .SuppressWhenInstalledName = "Adobe Acrobat",
            .SuppressWhenInstalledExcludes = New String() {"Reader", "Extension"},
            .ProbeIsFinal = True,
            .AcrobatRole = "reader",
            .Tokens = New String() {"Adobe Acrobat Reader"}, .Excludes = New String() {"Extension"}})

        ' Key and UpdateKey are the same, so when an update is available the update URL equals the
        ' full URL; FallbackVersionKey covers a missing version value.
        list.Add(New SoftwareDef With {.Name = "Adobe® Acrobat™", .Key = If(Environment.Is64BitOperatingSystem, "adobeacrobat64update", "adobeacrobat32update"), .UpdateKey = If(Environment.Is64BitOperatingSystem, "adobeacrobat64update", "adobeacrobat32update"), .VersionKey = "ADOBEACROBAT",
            .FallbackVersionKey = "ADOBEREADERDC", .UpdateOnly = True, .ProbeIsFinal = True,
            .FileProbe = New String() {"C:\Program Files\Adobe\Acrobat DC\Acrobat\Acrobat.exe", "C:\Program Files (x86)\Adobe\Acrobat DC\Acrobat\Acrobat.exe", "C:\Program Files\Adobe\Acrobat\Acrobat\Acrobat.exe", "C:\Program Files (x86)\Adobe\Acrobat\Acrobat\Acrobat.exe"},
            .RequireRegistryKeys = New String() {"SOFTWARE\Adobe\Adobe Acrobat", "SOFTWARE\WOW6432Node\Adobe\Adobe Acrobat"},
            .ExcludeRegistryKeys = New String() {"SOFTWARE\Adobe\Acrobat Reader", "SOFTWARE\WOW6432Node\Adobe\Acrobat Reader"},
            .ExcludeInstalledName = "Adobe Acrobat Reader",
            .AcrobatRole = "acrobat",
            .Tokens = New String() {"Adobe Acrobat"}, .Excludes = New String() {"Reader", "Extension"}})

        ' Has no FileProbe or RuntimeRegistryKeys, so detection falls to ScanForVersion under
        ' FileProbeBase, then to the name search.
        list.Add(New SoftwareDef With {.Name = "Oracle® Java™ x86", .Key = "JAVAX86", .VersionKey = "JAVAX86",
                                       .FileProbeBase = New String() {"C:\Program Files (x86)\Java"},
                                       .FileProbeRelatives = New String() {"bin\java.exe", "java.exe", "jre\bin\java.exe"},
                                       .HomeRegistryKeys = New String() {"SOFTWARE\JavaSoft\Java Runtime Environment", "SOFTWARE\JavaSoft\JRE", "SOFTWARE\JavaSoft\Java Development Kit", "SOFTWARE\JavaSoft\JDK", "SOFTWARE\WOW6432Node\JavaSoft\Java Runtime Environment", "SOFTWARE\WOW6432Node\JavaSoft\JRE"},
                                       .HomeRegistryValue = "JavaHome"})
        ' Shares its HomeRegistryKeys with the previous entry; only FileProbeBase separates the
        ' two for version and folder scanning.
        list.Add(New SoftwareDef With {.Name = "Oracle® Java™ x64", .Key = "JAVAX64", .VersionKey = "JAVAX64",
                                       .FileProbeBase = New String() {"C:\Program Files\Java"},
                                       .FileProbeRelatives = New String() {"bin\java.exe", "java.exe", "jre\bin\java.exe"},
                                       .HomeRegistryKeys = New String() {"SOFTWARE\JavaSoft\Java Runtime Environment", "SOFTWARE\JavaSoft\JRE", "SOFTWARE\JavaSoft\Java Development Kit", "SOFTWARE\JavaSoft\JDK", "SOFTWARE\WOW6432Node\JavaSoft\Java Runtime Environment", "SOFTWARE\WOW6432Node\JavaSoft\JRE"},
                                       .HomeRegistryValue = "JavaHome"})

        ' ----- Apps -----
        list.Add(New SoftwareDef With {.Name = "CCleaner®", .Key = "CCLEANER2", .FallbackKey = "CCLEANER", .VersionKey = "CCLEANER7", .FallbackVersionKey = "CCLEANER",
            .FileProbe = New String() {"C:\Program Files\CCleaner\CCleaner64.exe", "C:\Program Files\CCleaner\CCleaner.exe", "C:\Program Files (x86)\CCleaner\CCleaner.exe", "C:\Program Files\Piriform\CCleaner 7\CCleaner.exe"}})
        ' Swaps VersionKey and FallbackVersionKey compared with the entry above, so each one reads
        ' the other's published version only as a fallback.
        list.Add(New SoftwareDef With {.Name = "CCleaner® Portable", .Key = "CCLEANERPORTABLE", .FallbackKey = "CCLEANER", .VersionKey = "CCLEANER", .FallbackVersionKey = "CCLEANER7",
            .FileProbe = New String() {"C:\Program Files\CCleaner-Portable\CCleaner64.exe", "C:\Program Files\CCleaner-Portable\CCleaner.exe", "C:\Program Files (x86)\CCleaner-Portable\CCleaner64.exe", "C:\Program Files (x86)\CCleaner-Portable\CCleaner.exe"}})
        list.Add(New SoftwareDef With {.Name = "Apple® iTunes™", .Key = "APPLEITUNES", .VersionKey = "APPLEITUNES",
            .FileProbe = New String() {"C:\Program Files\iTunes\iTunes.exe", "C:\Program Files (x86)\iTunes\iTunes.exe"}})


        ' ----- LIBRARY -----
        list.Add(New SoftwareDef With {.Name = "VLC® Media Player", .Key = "VLC", .VersionKey = "VLC",
            .FileProbe = New String() {"C:\Program Files\VideoLAN\VLC\vlc.exe", "C:\Program Files (x86)\VideoLAN\VLC\vlc.exe"}})
        list.Add(New SoftwareDef With {.Name = "LibreOffice", .Key = "LIBREOFFICE", .VersionKey = "LIBREOFFICE",
            .FileProbe = New String() {"C:\Program Files\LibreOffice\program\swriter.exe", "C:\Program Files (x86)\LibreOffice\program\swriter.exe"}})
        list.Add(New SoftwareDef With {.Name = "OpenOffice", .Key = "OPENOFFICE", .VersionKey = "OPENOFFICE",
            .FileProbe = New String() {"C:\Program Files\OpenOffice 4\program\swriter.exe", "C:\Program Files (x86)\OpenOffice 4\program\swriter.exe", "C:\Program Files\OpenOffice\program\swriter.exe", "C:\Program Files (x86)\OpenOffice\program\swriter.exe"}})

        ' ----- Utilities -----
        list.Add(New SoftwareDef With {.Name = "Microsoft® PowerToys", .Key = "MSPT", .VersionKey = "WIN10POWERTOYS",
            .FileProbe = New String() {"C:\Program Files\PowerToys\PowerToys.exe", "%LOCALAPPDATA%\PowerToys\PowerToys.exe"}})
        list.Add(New SoftwareDef With {.Name = "Paint.NET®", .Key = "PAINT", .VersionKey = "PAINTNET",
            .FileProbe = New String() {"C:\Program Files\paint.net\PaintDotNet.exe"}})

        ' ----- Others -----
        list.Add(New SoftwareDef With {.Name = "Windows® 7 Games", .Key = "WIN7G", .VersionKey = "WINDOWS7GAMES",
            .FileProbe = New String() {"C:\Program Files\Windows® 7 Games\ixrorio_v.exe"}, .FolderProbe = New String() {"C:\Program Files\Windows® 7 Games"}, .FolderVersion = "1.2.0.0", .NoLaunch = True})

        ' ----- Framework -----
        list.Add(New SoftwareDef With {.Name = "Microsoft® Visual C++ 2017-2026 Redistributable x64", .Key = "MSCX64", .VersionKey = "MSRUNX64C",
            .RuntimeRegistryKeys = New String() {"SOFTWARE\Microsoft\VisualStudio\14.0\VC\Runtimes\X64"}})
        ' Has no FileProbe, so the installed version comes from RuntimeRegistryVersion over these
        ' keys, listed here in this order.
        list.Add(New SoftwareDef With {.Name = "Microsoft® Visual C++ 2017-2026 Redistributable x86", .Key = "MSCX86", .VersionKey = "MSRUNX86C",
            .RuntimeRegistryKeys = New String() {"SOFTWARE\WOW6432Node\Microsoft\VisualStudio\14.0\VC\Runtimes\X86", "SOFTWARE\Microsoft\VisualStudio\14.0\VC\Runtimes\X86"}})


        Return list
    End Function

    ' One shared HttpClient for the application.
    Private ReadOnly Http As HttpClient = BuildHttpClient()

    ''' <summary>
    ''' How long CloseRunningAppAsync waits for windows to close before it kills the processes.
    ''' </summary>
    Private ReadOnly CloseGrace As TimeSpan = TimeSpan.FromSeconds(8)

    ''' <summary>
    ''' Any exception from setting the handler options is swallowed, and the client is still built
    ''' with a 30-minute timeout.
    ''' </summary>
    Private Function BuildHttpClient() As HttpClient
        Dim handler As New HttpClientHandler()
        Try
            handler.AllowAutoRedirect = True
            handler.AutomaticDecompression = System.Net.DecompressionMethods.GZip Or System.Net.DecompressionMethods.Deflate
        Catch
        End Try
        Return New HttpClient(handler) With {.Timeout = TimeSpan.FromMinutes(30)}
    End Function

    Friend ReadOnly Property DownloadFolder As String
        Get
            ' Evaluated on each read; DownloadAsync reads it several times and gets the same path
            ' each time.
            Return AppPaths.DownloadRoot("Contoso Downloads")
        End Get
    End Property


    ''' <summary>
    ''' Returns -1 when the INI is missing, no row has a URL, or anything throws, keeping it apart
    ''' from 0, which means rows exist but none is behind.
    ''' </summary>
    Friend Function CountAvailableUpdates() As Integer
        Try
            Dim software As List(Of SoftwareItem) = GetAvailableSoftware()
            If software.Count = 0 Then Return -1
            Dim available = 0
            For Each item In software
                If item.Status = UpdateStatus.UpdateAvailable Then available += 1
            Next
            Return available
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty list without touching detection when the INI file is absent.
    ''' </summary>
    Friend Function GetAvailableSoftware() As List(Of SoftwareItem)
        Dim list As New List(Of SoftwareItem)
        Dim ini As New IniFile(AppPaths.ServerDataFile)
        If Not ini.Exists() Then Return list

        ' Called once before the loop, which queries InstalledSoftware many times per catalog
        ' entry.
        InstalledSoftware.Refresh()

        For Each def In Catalog
            Dim entryKey = def.Key
            Dim link = ini.ReadValue("MAIN", entryKey & ".URL", "").Trim()
            ' Example: if the Key's URL is missing or "None", the FallbackKey's URL is read, and
            ' entryKey then also supplies FILENAME and SIZE.
            If Not LooksLikeUrl(link) AndAlso Not String.IsNullOrEmpty(def.FallbackKey) Then
                entryKey = def.FallbackKey
                link = ini.ReadValue("MAIN", entryKey & ".URL", "").Trim()
            End If
            ' Entries without a usable URL under either key are left out entirely, whatever is
            ' installed.
            If Not LooksLikeUrl(link) Then Continue For

            Dim file = ini.ReadValue("MAIN", entryKey & ".FILENAME", "").Trim()
            ' An empty or "None" file name becomes the last segment of the URL path.
            If file = "" OrElse file.Equals("None", StringComparison.OrdinalIgnoreCase) Then file = DeriveFileName(link)

            Dim current = ReadPublishedVersion(ini, If(String.IsNullOrEmpty(def.VersionKey), def.Key, def.VersionKey))
            ' An empty FallbackVersionKey makes ReadPublishedVersion return "", so current stays
            ' empty.
            If current = "" Then current = ReadPublishedVersion(ini, def.FallbackVersionKey)

            ' only supplied for entries that opt in to the separate Extra update
            Dim updateLink = ""
            Dim updateFile = ""
            ' The update file name is derived the same way as the main one, but from the update
            ' link.
            If Not String.IsNullOrEmpty(def.UpdateKey) Then
                Dim extraLink = ini.ReadValue("MAIN", def.UpdateKey & ".URL", "").Trim()
                If LooksLikeUrl(extraLink) Then
                    updateLink = extraLink
                    updateFile = ini.ReadValue("MAIN", def.UpdateKey & ".FILENAME", "").Trim()
                    If updateFile = "" OrElse updateFile.Equals("None", StringComparison.OrdinalIgnoreCase) Then updateFile = DeriveFileName(updateLink)
                End If
            End If

            ' Does the actual detection differ by Adobe Reader vs Adobe Acrobat?
            ' is this actually installed ?
            Dim eitherAcrobat As Boolean = Not String.IsNullOrEmpty(def.AcrobatRole)
            Dim installed As Boolean = True
            Dim roleDecided As Boolean = False
            ' Example: mode "reader" marks the entry whose role is "reader" as installed and the
            ' "acrobat" one as not; an empty mode falls through to the checks below.
            If eitherAcrobat Then
                Dim mode = InstalledSoftware.AcrobatInstallMode()
                If mode <> "" Then
                    installed = String.Equals(mode, def.AcrobatRole, StringComparison.OrdinalIgnoreCase)
                    roleDecided = True
                End If
            End If

            ' This check runs without regard to the current value of installed, so it can only
            ' clear it.
            If Not roleDecided AndAlso def.RequireRegistryKeys IsNot Nothing _
               AndAlso Not InstalledSoftware.AnyRegistryKeyExists(def.RequireRegistryKeys) Then installed = False
            If Not roleDecided Then
                ' The name lookup runs only while still installed, which saves registry searches
                ' for entries already ruled out.
                If installed AndAlso Not String.IsNullOrEmpty(def.RequireInstalledName) _
               AndAlso Not NamedInUninstallRegistry(def.RequireInstalledName) Then installed = False
            End If
            If Not roleDecided Then
                ' Either a live excluded key or the excluded display name marks the entry as not
                ' installed.
                If installed AndAlso def.ExcludeRegistryKeys IsNot Nothing _
               AndAlso (InstalledSoftware.AnyRegistryKeyHasLivePath(def.ExcludeRegistryKeys) OrElse NamedInUninstallRegistry(def.ExcludeInstalledName)) Then installed = False
            End If

            ' The actual installed version; Programs File check then runtime regs, then scan
            Dim installedVer As String = If(installed, InstalledSoftware.FileProbeVersion(def.FileProbe), "")
            ' Fallback order: file probe, runtime registry, base folder scan, uninstall entry
            ' search, then the fixed FolderVersion if a folder exists.
            If installed AndAlso Not def.ProbeIsFinal Then
                If installedVer = "" Then installedVer = InstalledSoftware.RuntimeRegistryVersion(def.RuntimeRegistryKeys)
                If installedVer = "" Then installedVer = InstalledSoftware.ScanForVersion(def.FileProbeBase, def.FileProbeRelatives)
                If installedVer = "" Then installedVer = InstalledSoftware.FindVersion(def.Tokens, def.Excludes, def.Arch, def.MustContain)
                ' If(…, "") keeps installedVer non-Nothing when FolderVersion is unset.
                If installedVer = "" AndAlso InstalledSoftware.AnyFolderExists(def.FolderProbe) Then installedVer = If(def.FolderVersion, "")
            End If
            ' Non-final installed entries merge versions from the uninstall entries, folder scans
            ' and file probes; otherwise the list is built from installedVer alone.
            Dim installedList = If(installed AndAlso Not def.ProbeIsFinal,
                          InstalledSoftware.MergeVersions({InstalledSoftware.FindVersions(def.Tokens, def.Excludes, def.Arch, def.MustContain),
                                                  InstalledSoftware.ScanForVersions(def.FileProbeBase, def.FileProbeRelatives),
                                                  InstalledSoftware.FileProbeVersions(def.FileProbe)}),
                          InstalledSoftware.MergeVersions({New List(Of String) From {installedVer}}))
            ' Install entries come from the uninstall search and from folders under FileProbeBase,
            ' and only for installed, non-final entries.
            Dim installsList = If(installed AndAlso Not def.ProbeIsFinal,
                          InstalledSoftware.MergeInstalls({InstalledSoftware.FindInstalls(def.Tokens, def.Excludes, def.Arch, def.MustContain),
                                                  InstalledSoftware.FindInstallsUnder(def.FileProbeBase)}),
                          New List(Of InstalledSoftware.Entry)())

            ' The newer version could be installed, not quite in both Adobe Reader and Adobe Acrobat, because the newer version of Adobe Reader is technically
            ' Adobe Acrobat's Reader-only client. Attempted to fix this, with this spiel
            If Not String.IsNullOrEmpty(def.SuppressWhenInstalledName) Then
                ' Skips the row only when this entry is not installed yet the other product's name
                ' is present, so the machine shows one row instead of a not-installed one.
                If Not installed AndAlso NamedInUninstallRegistry(def.SuppressWhenInstalledName, def.SuppressWhenInstalledExcludes) Then
                    Continue For
                End If
            End If

            ' SizeText uses entryKey, the key that supplied the URL, while CurrentVersion comes
            ' from VersionKey; InstallFolders needs installed, but RegisteredFolders does not.
            list.Add(New SoftwareItem With {
                .DisplayName = def.Name,
                .Key = def.Key,
                .Url = link,
                .FileName = file,
                .UpdateUrl = updateLink,
                .UpdateFileName = updateFile,
                .CurrentVersion = current,
                .InstalledVersion = installedVer,
                .ExecutablePath = If(installed, InstalledSoftware.FileProbePath(def.FileProbe), ""),
                .Launchable = Not def.NoLaunch,
                .DetectOnly = def.DetectOnly,
                .UpdateOnly = def.UpdateOnly,
                .InstalledVersions = installedList,
                .InstallFolders = If(installed, InstalledSoftware.ScanForInstallFolders(def.FileProbeBase, def.FileProbeRelatives), New List(Of String)),
                .RegisteredFolders = InstalledSoftware.RegisteredHomeFolders(def.HomeRegistryKeys, def.HomeRegistryValue),
                .Installs = installsList,
                .SizeText = CleanValue(ini.ReadValue("MAIN", entryKey & ".SIZE", "")),
                .Status = DetermineStatus(installedVer, current)})
        Next

        Return list
    End Function

    ''' <summary>
    ''' The INI value is shown raw; the day count is added only when DateTime.TryParse accepts it
    ''' under the current culture.
    ''' </summary>
    Friend Function GetDatabaseUpdatedText() As String
        Dim ini As New IniFile(AppPaths.ServerDataFile)
        Dim updated = If(ini.Exists(), CleanValue(ini.ReadValue("MAIN", "SERVERUPDATE.TXT", "")), "")
        If updated = "" Then Return "Update Database Last Updated: unknown"
        Dim text = "Update Database Last Updated: " & updated
        Dim parsed As DateTime
        If DateTime.TryParse(updated, parsed) Then
            ' Both sides are whole dates, so TotalDays is an integer; a future date clamps to 0.
            ' Example: yesterday gives " (1 Day)", three days ago " (3 Days)".
            Dim daysAgo = Math.Max(0, CInt((DateTime.Today - parsed.Date).TotalDays))
            If daysAgo = 0 Then
                text &= " (Today)"
            ElseIf daysAgo = 1 Then
                text &= " (1 Day)"
            Else
                text &=
                    " (" & daysAgo.ToString() & " Days)"
            End If
        End If
        Return text
    End Function

    ' Compares installed vs published version
    Private Function DetermineStatus(installed As String, current As String) As UpdateStatus
        ' An empty installed version wins before any parsing, so a missing published version does
        ' not matter here.
        If installed = "" Then Return UpdateStatus.NotInstalled
        Dim inst = ParseVersion(installed)
        Dim cur = ParseVersion(current)
        If inst Is Nothing OrElse cur Is Nothing Then Return UpdateStatus.Unknown
        Return If(inst < cur, UpdateStatus.UpdateAvailable, UpdateStatus.UpToDate)
    End Function

    ' True when the machine shows newer than database version
    Friend Function AheadOfPublished(installed As String, current As String) As Boolean
        ' Returns False on any missing or unparsable side, so only a proven higher installed
        ' version counts.
        If installed = "" OrElse current = "" Then Return False
        Dim inst = ParseVersion(installed)
        Dim cur = ParseVersion(current)
        If inst Is Nothing OrElse cur Is Nothing Then Return False
        Return inst > cur
    End Function

    Private Function ParseVersion(text As String) As Version
        If String.IsNullOrWhiteSpace(text) Then Return Nothing
        Dim match = Regex.Match(text, "\d+(\.\d+){0,3}")
        If Not match.Success Then Return Nothing
        Dim parts = match.Value.Split("."c)
        Dim padded(3) As String
        For index = 0 To 3
            padded(index) = If(index < parts.Length, parts(index), "0")
        Next
        Dim result As Version = Nothing
        If Version.TryParse(String.Join("."c, padded), result) Then Return result
        Return Nothing
    End Function


    ''' <summary>
    ''' ".TXT" is tried first and ".CURRENTVERSION" only when it is empty or "None".
    ''' </summary>
    Private Function ReadPublishedVersion(ini As IniFile, versionKey As String) As String
        If String.IsNullOrEmpty(versionKey) Then Return ""
        Dim published = CleanValue(ini.ReadValue("MAIN", versionKey & ".TXT", ""))
        If published <> "" Then Return published
        Return CleanValue(ini.ReadValue("MAIN", versionKey & ".CURRENTVERSION", ""))
    End Function

    ''' <summary>
    ''' Only entries with FileProbeBase can have folders removed; a folder that fails the check or
    ''' the delete is left out of the returned list.
    ''' </summary>
    Friend Function RemoveLeftovers(item As SoftwareItem) As List(Of String)
        Dim removed As New List(Of String)
        If item Is Nothing Then Return removed

        ' Re-resolve the catalog entry to get its base folders for validation
        Dim def = Catalog.FirstOrDefault(Function(candidate) candidate.Name = item.DisplayName)
        If def Is Nothing OrElse def.FileProbeBase Is Nothing Then Return removed

        For Each folder In item.LeftoverFolders
            If Not IsRemovableLeftover(folder, def.FileProbeBase) Then Continue For
            Try
                ' The delete is recursive, which is why IsRemovableLeftover checks the folder
                ' again right before it.
                System.IO.Directory.Delete(folder, True)
                removed.Add(folder)
            Catch ex As Exception
            End Try
        Next

        Return removed
    End Function

    ''' <summary>
    ''' Example: with base "C:\Base", the folder "C:\Base\v1" passes, while "C:\Base\v1\sub" and
    ''' "C:\Other\v1" do not, because only the direct parent is compared.
    ''' </summary>
    Private Function IsRemovableLeftover(folder As String, bases As String()) As Boolean
        If String.IsNullOrWhiteSpace(folder) Then Return False
        Try
            Dim info As New System.IO.DirectoryInfo(folder)
            If Not info.Exists Then Return False

            ' The folder must sit directly within one of the base folders, and must not be a link
            If info.Parent Is Nothing Then Return False
            ' Junctions and symbolic links are refused, so the recursive delete never follows one
            ' into another tree.
            If (info.Attributes And System.IO.FileAttributes.ReparsePoint) = System.IO.FileAttributes.ReparsePoint Then Return False

            Dim parent = info.Parent.FullName.TrimEnd(System.IO.Path.DirectorySeparatorChar)
            For Each base In bases
                ' Base folders may hold environment variables, which are expanded before the
                ' comparison.
                Dim root = Environment.ExpandEnvironmentVariables(base).TrimEnd(System.IO.Path.DirectorySeparatorChar)
                If String.Equals(parent, root, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
        Catch ex As Exception
            Return False
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Builds a row straight from the INI with no detection; Status keeps its default NotInstalled,
    ''' so EffectiveUrl returns Url.
    ''' </summary>
    Friend Function ItemForKey(downloadKey As String, displayName As String) As SoftwareItem
        If String.IsNullOrWhiteSpace(downloadKey) Then Return Nothing
        Dim ini As New IniFile(AppPaths.ServerDataFile)
        If Not ini.Exists() Then Return Nothing
        Dim link = CleanValue(ini.ReadValue("MAIN", downloadKey & ".URL", ""))
        ' Only emptiness is checked here, not the "http" prefix that GetAvailableSoftware
        ' requires.
        If link.Length = 0 Then Return Nothing
        Dim file = CleanValue(ini.ReadValue("MAIN", downloadKey & ".FILENAME", ""))
        If file = "" Then file = DeriveFileName(link)
        Return New SoftwareItem With {
            .Key = downloadKey,
            .DisplayName = displayName,
            .Url = link,
            .FileName = file,
            .SizeText = CleanValue(ini.ReadValue("MAIN", downloadKey & ".SIZE", ""))}
    End Function


    Private Function IsExecutable(filePath As String) As Boolean
        ' Portable Executable files start with the "MZ" signature.
        Try
            Using stream As New IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read)
                If stream.Length < 2 Then Return False
                Dim signature(1) As Byte
                stream.Read(signature, 0, 2)
                ' The two bytes are compared with &H4D and &H5A; a file shorter than two bytes or
                ' one that cannot be opened gives False.
                Return signature(0) = &H4D AndAlso signature(1) = &H5A
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    Friend Sub LaunchInstaller(installerPath As String)
        ProcessRunner.LaunchTool(installerPath)
    End Sub

    ''' <summary>
    ''' Matches by process name first and then by full main module path; the caller owns and must
    ''' dispose the returned processes.
    ''' </summary>
    Private Function FindProcessesFor(exePath As String) As List(Of System.Diagnostics.Process)
        Dim matched As New List(Of System.Diagnostics.Process)
        Dim processName As String
        Try
            processName = System.IO.Path.GetFileNameWithoutExtension(exePath)
        Catch ex As Exception
            Return matched
        End Try
        If processName.Length = 0 Then Return matched

        For Each proc In System.Diagnostics.Process.GetProcessesByName(processName)
            Dim isTarget = False
            Try
                isTarget = String.Equals(proc.MainModule?.FileName, exePath, StringComparison.OrdinalIgnoreCase)
            Catch ex As Exception
                ' A process whose module path cannot be read, for example under another account,
                ' is treated as not a match and disposed.
                isTarget = False
            End Try
            If isTarget Then
                matched.Add(proc)
            Else
                proc.Dispose()
            End If
        Next
        Return matched
    End Function

    ''' <summary>
    ''' A query that throws counts as exited, so the wait loop and the kill pass do not stall on
    ''' inaccessible processes.
    ''' </summary>
    Private Function HasExited(proc As System.Diagnostics.Process) As Boolean
        Try
            Return proc.HasExited
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Starts the program by passing its path to explorer.exe through ProcessRunner.LaunchTool;
    ''' False means the item cannot run or the launch threw.
    ''' </summary>
    Friend Function LaunchInstalledApp(item As SoftwareItem) As Boolean
        If item Is Nothing OrElse Not item.CanRun Then Return False
        Try
            Dim explorer As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Windows), "explorer.exe")
            ProcessRunner.LaunchTool(explorer, item.ExecutablePath)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Streams the response to DownloadFolder, reports whole percents, then runs DownloadVerifier;
    ''' it returns the saved path or throws.
    ''' </summary>
    Friend Async Function DownloadAsync(item As SoftwareItem, progress As IProgress(Of Integer), Optional token As CancellationToken = Nothing) As Task(Of String)
        System.IO.Directory.CreateDirectory(DownloadFolder)
        Dim target = System.IO.Path.Combine(DownloadFolder, item.EffectiveFileName)
        ' Rejects file names from the INI that resolve outside the folder, such as ones containing
        ' "..".
        If Not IsInsideFolder(target, DownloadFolder) Then Throw New InvalidOperationException("download file name points outside the download folder")
        Dim expectedLength As Long = -1
        Try
            ' ResponseHeadersRead lets the body stream straight to disk instead of being buffered
            ' in memory first.
            Using response = Await Http.GetAsync(JalraRen.AppPaths.ServerUrl(ForceDirectDownload(item.EffectiveUrl)), HttpCompletionOption.ResponseHeadersRead, token)
                If Not response.IsSuccessStatusCode Then Throw New InvalidOperationException(String.Format("server returned {0} ({1})", CInt(response.StatusCode), response.StatusCode))
                ' With no Content-Length, total is -1, no progress is reported, and the verifier
                ' gets -1 as the expected length.
                Dim total = response.Content.Headers.ContentLength.GetValueOrDefault(-1)
                expectedLength = total
                Using source = Await response.Content.ReadAsStreamAsync()
                    Using destination As New IO.FileStream(target, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None, 81920, True)
                        Dim buffer(81919) As Byte
                        Dim received As Long = 0
                        Dim lastPercent = -1
                        Do
                            Dim read = Await source.ReadAsync(buffer, 0, buffer.Length, token)
                            If read <= 0 Then Exit Do
                            Await destination.WriteAsync(buffer, 0, read, token)
                            received += read
                            If total > 0 AndAlso progress IsNot Nothing Then
                                ' Example: 40960 of 81920 bytes gives 50; each percent is reported
                                ' once, and Math.Min caps it at 100 if more bytes arrive than
                                ' announced.
                                Dim percent = CInt(Math.Min(100L, received * 100L \ total))
                                If percent <> lastPercent Then
                                    lastPercent = percent
                                    progress.Report(percent)
                                End If
                            End If
                        Loop
                    End Using
                End Using
            End Using
        Catch ex As OperationCanceledException
            Try
                ' A cancelled download deletes its partial file before the exception is rethrown.
                If System.IO.File.Exists(target) Then System.IO.File.Delete(target)
            Catch
            End Try
            Throw
        End Try

        Dim verdict = DownloadVerifier.Verify(target, expectedLength)
        If verdict <> DownloadVerifier.VerifyResult.Ok Then
            ' The file is described before it is deleted, because DescribeFile has to read it.
            Dim details = DescribeFile(target)
            Try
                System.IO.File.Delete(target)
            Catch
            End Try
            Throw New InvalidOperationException(DownloadVerifier.Describe(verdict) & " [" & details & "]")
        End If
        Return target
    End Function

    ''' <summary>
    ''' Returns how many matching processes were found, whether they closed politely or were killed.
    ''' </summary>
    Friend Async Function CloseRunningAppAsync(item As SoftwareItem) As Task(Of Integer)
        If item Is Nothing OrElse Not item.CanRun Then Return 0
        Dim running = FindProcessesFor(item.ExecutablePath)
        If running.Count = 0 Then Return 0
        Dim closed = running.Count
        For Each proc In running
            Try
                proc.CloseMainWindow()
            Catch
            End Try
        Next
        Dim deadline = DateTime.UtcNow + CloseGrace
        ' Polls every 250 ms until all processes have exited or CloseGrace runs out.
        Do While DateTime.UtcNow < deadline
            If running.All(Function(candidate) HasExited(candidate)) Then Exit Do
            Await Task.Delay(250).ConfigureAwait(True)
        Loop
        ' Kill and the blocking WaitForExit run on the thread pool; every process is disposed in
        ' Finally, even when Kill throws.
        Await Task.Run(Sub()
                           For Each proc In running
                               Try
                                   If Not HasExited(proc) Then
                                       proc.Kill()
                                       proc.WaitForExit(3000)
                                   End If
                               Catch
                               Finally
                                   proc.Dispose()
                               End Try
                           Next
                       End Sub).ConfigureAwait(True)
        Return closed
    End Function

    Friend Async Function RunInstallerAndWaitAsync(installerPath As String) As Task
        Dim startInfo As New System.Diagnostics.ProcessStartInfo(installerPath) With {.UseShellExecute = True}
        ' Process.Start with UseShellExecute can return Nothing when no new process is started, in
        ' which case there is nothing to wait for.
        Using proc = System.Diagnostics.Process.Start(startInfo)
            If proc IsNot Nothing Then Await proc.WaitForExitAsync()
        End Using
    End Function

    ''' <summary>
    ''' Does not wait for the installer to finish and passes no cancellation token, so the download
    ''' cannot be cancelled through this path.
    ''' </summary>
    Friend Async Function DownloadAndInstallAsync(item As SoftwareItem, progress As IProgress(Of Integer)) As Task(Of String)
        Dim installerPath = Await DownloadAsync(item, progress)
        LaunchInstaller(installerPath)
        Return installerPath
    End Function

    Private Function ForceDirectDownload(url As String) As String
        ' Dropbox serves a web page for ?dl=0 (the default in a shared/media link) even with AllowAutoRedirect ON, 0 is a preview/viewer page
        ' Setting the dl param to 1 or raw serves the actual file directly (Fixes Adobe media link)
        Try
            Dim uri As New Uri(url)
            ' A substring match on the host, so any subdomain of that service is rewritten too.
            If uri.Host.IndexOf("dropbox.com", StringComparison.OrdinalIgnoreCase) >= 0 Then
                Dim params As New List(Of String)
                Dim query = uri.Query.TrimStart("?"c)
                If query <> "" Then
                    For Each pair In query.Split("&"c)
                        Dim name = pair.Split("="c)(0)
                        ' Existing dl and raw pairs are dropped, so exactly one dl=1 ends the
                        ' query.
                        If name.Equals("dl", StringComparison.OrdinalIgnoreCase) _
                           OrElse name.Equals("raw", StringComparison.OrdinalIgnoreCase) Then Continue For
                        If pair <> "" Then params.Add(pair)
                    Next
                End If
                params.Add("dl=1")
                Return New UriBuilder(uri) With {.Query = String.Join("&", params)}.Uri.ToString()
            End If
        Catch
        End Try
        Return url
    End Function

    Private Function IsInsideFolder(candidate As String, folder As String) As Boolean
        Dim root = System.IO.Path.GetFullPath(folder)
        ' The trailing separator stops a sibling folder from passing. Example: root "C:\DL" would
        ' wrongly accept "C:\DL2\x.exe", but "C:\DL\" does not.
        If Not root.EndsWith(System.IO.Path.DirectorySeparatorChar) Then root &= System.IO.Path.DirectorySeparatorChar
        Dim full = System.IO.Path.GetFullPath(candidate)
        Return full.StartsWith(root, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Up to 48 leading bytes are decoded as ASCII, with line breaks turned into spaces, so a text
    ''' or HTML reply saved as an installer is readable in the error message.
    ''' </summary>
    Private Function DescribeFile(filePath As String) As String
        ' Size + leading bytes for diagnostics.
        Try
            Dim size As Long
            Dim preview = ""
            Using stream As New IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read)
                size = stream.Length
                Dim count = CInt(Math.Min(48, size))
                If count > 0 Then
                    Dim buffer(count - 1) As Byte
                    stream.Read(buffer, 0, count)
                    preview = System.Text.Encoding.ASCII.GetString(buffer).Replace(vbCr, " ").Replace(vbLf, " ").Trim()
                End If
            End Using
            Return size.ToString() & " bytes, starts: " & preview
        Catch ex As Exception
            Return "unreadable file"
        End Try
    End Function

    ''' <summary>
    ''' Counts as found if either the version lookup or the install lookup matches, using Arch 0 and
    ''' no MustContain.
    ''' </summary>
    Private Function NamedInUninstallRegistry(displayName As String, Optional excludes As String() = Nothing) As Boolean
        If String.IsNullOrWhiteSpace(displayName) Then Return False
        Return InstalledSoftware.FindVersion(New String() {displayName}, excludes, 0, Nothing).Length > 0 _
            OrElse InstalledSoftware.FindInstalls(New String() {displayName}, excludes, 0, Nothing).Count > 0
    End Function


    ''' <summary>
    ''' Only the "http" prefix is checked, so both http and https pass, and "None" counts as
    ''' missing.
    ''' </summary>
    Private Function LooksLikeUrl(value As String) As Boolean
        Return value <> "" AndAlso Not value.Equals("None", StringComparison.OrdinalIgnoreCase) _
            AndAlso value.StartsWith("http", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Nothing becomes "", and "None" in any case is read as missing.
    ''' </summary>
    Private Function CleanValue(value As String) As String
        Dim trimmed = (If(value, "")).Trim()
        If trimmed.Equals("None", StringComparison.OrdinalIgnoreCase) Then Return ""
        Return trimmed
    End Function

    ''' <summary>
    ''' Uses the last segment of the URL path; a URL ending in "/" or one that fails to parse gets a
    ''' fixed default installer name.
    ''' </summary>
    Private Function DeriveFileName(url As String) As String
        Try
            Dim name = IO.Path.GetFileName(New Uri(url).AbsolutePath)
            If name <> "" Then Return name
        Catch
        End Try
        Return "ContosoInstaller.exe"
    End Function

End Module
