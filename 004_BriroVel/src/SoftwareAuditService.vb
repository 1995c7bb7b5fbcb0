' Checks which applications in a fixed catalog are installed and compares each installed version
' with the one published in the server data INI file, gathering one SoftwareStatus per application
' into an AuditResult. RunAuditAsync moves the work onto a thread pool task. RunAudit walks the
' descriptors from BuildCatalog through Inspect, then appends four entries from the Java and
' Visual C++ runtime inspections. Inspect takes a version from DetectFileVersion over the
' descriptor's paths, falls back to the registry, and compares the result with the four-part
' version that ReadPublishedVersion assembles. ParseVersion normalizes registry strings to four
' non-negative components so that comparisons with published versions line up.
Imports System.IO
Imports System.Security
Imports Microsoft.Win32

Partial Friend Module SoftwareAuditService

    ' Resolved once when the module is first used
    Private ReadOnly ProgramFiles As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
    Private ReadOnly ProgramFilesX86 As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86)

    ' ── Software state ─────────────────────────────────────────────────────

    Friend Enum SoftwareState
        ''' <summary>
        ''' The states are ordered by numeric value, but Inspect and Compare assign them directly
        ''' and do not rely on that order.
        ''' </summary>
        NotInstalled = 0
        UpToDate = 1
        UpdateAvailable = 2
        NewerThanPublished = 3
        Discontinued = 4
    End Enum

    ' ── Result types ───────────────────────────────────────────────────────

    Friend NotInheritable Class SoftwareStatus
        Friend Property Name As String = ""
        Friend Property InstalledVersion As String = ""   ' e.g. "124.0.3.0"
        Friend Property AvailableVersion As String = ""   ' from server data; empty if not found
        ''' <summary>
        ''' Left at its default NotInstalled unless Inspect assigns a state.
        ''' </summary>
        Friend Property State As SoftwareState
    End Class

    Friend NotInheritable Class AuditResult
        Friend Property Items As New List(Of SoftwareStatus)

        Friend ReadOnly Property UpdatesAvailable As Integer
            Get
                ' Discontinued items are counted as available updates, so an installed
                ' discontinued product keeps the count above zero and stops RunAudit from
                ' recording the audit date.
                Return Items.Where(Function(item) item.State = SoftwareState.UpdateAvailable OrElse
                                                   item.State = SoftwareState.Discontinued).Count()
            End Get
        End Property

        ' Suffix for INI progress messages, e.g. "(3 Available)"
        Friend ReadOnly Property SummaryText As String
            Get
                ' With three qualifying items this yields "(3 Available)". With none it yields
                ' "(None Available)" rather than "(0 Available)".
                Return If(UpdatesAvailable = 0, "(None Available)", $"({UpdatesAvailable} Available)")
            End Get
        End Property
    End Class

    ' ── Catalog descriptor ─────────────────────────────────────────────────

    Private NotInheritable Class AppDescriptor
        Friend Property Name As String = ""
        Friend Property ExePaths As String() = Array.Empty(Of String)()
        ''' <summary>
        ''' Combined with the suffixes A to D and ".TXT" to form the server data keys. Discontinued
        ''' entries leave it empty because Inspect returns before the published version is read.
        ''' </summary>
        Friend Property IniKeyPrefix As String = ""
        Friend Property Discontinued As Boolean
        ' Registry fallback used when no file version is found
        Friend Property RegistryPath As String = ""
        ''' <summary>
        ''' Used only when RegistryPath is non-empty. Most entries leave both registry properties
        ''' empty, so those entries depend entirely on file detection.
        ''' </summary>
        Friend Property RegistryValue As String = ""
    End Class

    ' ── Public entry point ─────────────────────────────────────────────────

    ''' <summary>Audits all known software, checks server data for available versions, and returns a full result.</summary>
    Friend Async Function RunAuditAsync() As Task(Of AuditResult)
        ' RunAudit touches the file system and the registry synchronously, so it is run on a pool
        ' thread. ConfigureAwait(False) means the continuation does not return to the caller's
        ' context.
        Return Await Task.Run(Function() RunAudit()).ConfigureAwait(False)
    End Function

    ' ── Private implementation ─────────────────────────────────────────────

    Private Function RunAudit() As AuditResult
        ' One IniFile instance is shared by every inspection. It is created even when the file is
        ' absent, because ReadPublishedVersion checks Exists itself.
        Dim serverData As New IniFile(AppPaths.ServerDataFile)
        Dim result As New AuditResult()

        ' Items keep catalog order, followed by the four runtime entries, and each catalog entry
        ' yields exactly one status, including NotInstalled ones.
        For Each descriptor In BuildCatalog()
            result.Items.Add(Inspect(descriptor, serverData))
        Next

        ' Java and Visual C++ Runtime are complex enough to warrant dedicated inspection
        result.Items.Add(InspectJava(serverData, True))
        ' Each runtime inspection is called once with True and once with False, adding two
        ' separate rows per runtime.
        result.Items.Add(InspectJava(serverData, False))
        result.Items.Add(InspectVcRuntime(serverData, True))
        result.Items.Add(InspectVcRuntime(serverData, False))

        ' The date is recorded only when nothing needs attention. A run that finds an update, or
        ' any installed discontinued product, leaves the previous date in place.
        If result.UpdatesAvailable = 0 Then
            AppSettings.LastSoftwareAuditDate = Date.Today
        End If

        Return result
    End Function

    ' ── Software catalog ───────────────────────────────────────────────────
    ' Path strategy: list separate x64/x86 variants so installs on either OS are detected.

    Private Function BuildCatalog() As List(Of AppDescriptor)
        ' A new list is built on every call. Paths are combined from the folder fields at that
        ' point, and the order of ExePaths is the order in which they are handed to
        ' DetectFileVersion.
        Return New List(Of AppDescriptor) From {
            New AppDescriptor With {
                .Name = "Adobe Flash Player (ActiveX)",
                .Discontinued = True,
                .ExePaths = {Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "Macromed\Flash\Flash.ocx")},
                .RegistryPath = "SOFTWARE\Macromedia\FlashPlayerActiveX",
                .RegistryValue = "Version"
            },
            New AppDescriptor With {
                .Name = "Adobe Flash Player (Plugin)",
                .Discontinued = True,
                .RegistryPath = "SOFTWARE\Macromedia\FlashPlayerPlugin",
                .RegistryValue = "Version"
            },
            New AppDescriptor With {
                .Name = "Adobe AIR",
                .Discontinued = True,
                .ExePaths = {
                    Pf86("Common Files\Adobe AIR\Versions\1.0\Adobe AIR Application Installer.exe"),
                    Pf("Common Files\Adobe AIR\Versions\1.0\Adobe AIR Application Installer.exe")
                }
            },
            New AppDescriptor With {
                .Name = "Adobe Shockwave Player",
                .Discontinued = True,
                .RegistryPath = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\Adobe Shockwave Player",
                .RegistryValue = "DisplayVersion"
            },
            New AppDescriptor With {
                .Name = "Adobe Acrobat Reader",
                .IniKeyPrefix = "ADOBEREADER",
                .ExePaths = {
                    Pf("Adobe\Acrobat DC\Acrobat\Acrobat.exe"),
                    Pf86("Adobe\Acrobat DC\Acrobat\Acrobat.exe"),
                    Pf86("Adobe\Acrobat Reader DC\Reader\AcroRd32.exe"),
                    Pf("Adobe\Acrobat Reader DC\Reader\AcroRd32.exe"),
                    Pf86("Adobe\Reader 11.0\Reader\AcroRd32.exe"),
                    Pf("Adobe\Reader 11.0\Reader\AcroRd32.exe"),
                    Pf86("Adobe\Reader 10.0\Reader\AcroRd32.exe"),
                    Pf("Adobe\Reader 10.0\Reader\AcroRd32.exe")
                }
            },
            New AppDescriptor With {
                .Name = "CCleaner",
                .IniKeyPrefix = "CCLEANER7",
                .ExePaths = {
                    Pf("Piriform\CCleaner 7\CCleaner.exe"),
                    Pf("CCleaner\CCleaner64.exe"),
                    Pf86("CCleaner\CCleaner.exe"),
                    Pf("CCleaner\CCleaner.exe")
                }
            },
            New AppDescriptor With {
                .Name = "CCleaner (Portable)",
                .IniKeyPrefix = "CCLEANER",
                .ExePaths = {
                    Pf("CCleaner-Portable\CCleaner64.exe"),
                    Pf("CCleaner-Portable\CCleaner.exe"),
                    Pf86("CCleaner-Portable\CCleaner64.exe"),
                    Pf86("CCleaner-Portable\CCleaner.exe")
                }
            },
            New AppDescriptor With {
                .Name = "Defraggler",
                .IniKeyPrefix = "DEFRAGGLER",
                .ExePaths = {
                    Pf("Defraggler\Defraggler64.exe"),
                    Pf86("Defraggler\Defraggler.exe"),
                    Pf("Defraggler\Defraggler.exe")
                }
            },
            New AppDescriptor With {
                .Name = "Apple iTunes",
                .IniKeyPrefix = "APPLEITUNES",
                .ExePaths = {
                    Pf86("iTunes\iTunes.exe"),
                    Pf("iTunes\iTunes.exe")
                }
            },
            New AppDescriptor With {
                .Name = "Apple QuickTime",
                .IniKeyPrefix = "APPLEQUICKTIME",
                .ExePaths = {
                    Pf("QuickTime\QuickTimePlayer.exe"),
                    Pf86("QuickTime\QuickTimePlayer.exe")
                }
            },
            New AppDescriptor With {
                .Name = "LibreOffice",
                .IniKeyPrefix = "LIBREOFFICE",
                .ExePaths = {
                    Pf("LibreOffice\program\swriter.exe"),
                    Pf86("LibreOffice 5\program\swriter.exe"),
                    Pf("LibreOffice 5\program\swriter.exe"),
                    Pf86("LibreOffice 4\program\swriter.exe"),
                    Pf("LibreOffice 4\program\swriter.exe")
                }
            },
            New AppDescriptor With {
                .Name = "VLC Media Player",
                .IniKeyPrefix = "VLC",
                .ExePaths = {Pf("VideoLAN\VLC\vlc.exe")}
            },
            New AppDescriptor With {
                .Name = "Mozilla Firefox",
                .IniKeyPrefix = "FIREFOX",
                .ExePaths = {Pf86("Mozilla Firefox\firefox.exe"), Pf("Mozilla Firefox\firefox.exe")}
            },
            New AppDescriptor With {
                .Name = "Google Chrome",
                .IniKeyPrefix = "CHROME",
                .ExePaths = {Pf("Google\Chrome\Application\chrome.exe"), Pf86("Google\Chrome\Application\chrome.exe")}
            },
            New AppDescriptor With {
                .Name = "Microsoft Edge Dev",
                .IniKeyPrefix = "EDGEDEV",
                .ExePaths = {Pf("Microsoft\Edge Dev\Application\msedge.exe"), Pf86("Microsoft\Edge Dev\Application\msedge.exe")}
            },
            New AppDescriptor With {
                .Name = "Microsoft Edge Beta",
                .IniKeyPrefix = "EDGEBETA",
                .ExePaths = {Pf("Microsoft\Edge Beta\Application\msedge.exe"), Pf86("Microsoft\Edge Beta\Application\msedge.exe")}
            },
            New AppDescriptor With {
                .Name = "Microsoft Edge",
                .IniKeyPrefix = "EDGESTABLE",
                .ExePaths = {Pf("Microsoft\Edge\Application\msedge.exe"), Pf86("Microsoft\Edge\Application\msedge.exe")}
            },
            New AppDescriptor With {
                .Name = "Apache OpenOffice",
                .IniKeyPrefix = "OPENOFFICE",
                .ExePaths = {Pf86("OpenOffice 4\program\swriter.exe")}
            },
            New AppDescriptor With {
                .Name = "Microsoft Security Essentials",
                .IniKeyPrefix = "MSE",
                .ExePaths = {Pf("Microsoft Security Client\msseces.exe")}
            },
            New AppDescriptor With {
                .Name = "Microsoft PowerToys",
                .IniKeyPrefix = "POWERTOYS",
                .ExePaths = {Pf("PowerToys\PowerToys.exe")}
            },
            New AppDescriptor With {
                .Name = "Paint.NET",
                .IniKeyPrefix = "PAINTDOTNET",
                .ExePaths = {Pf("paint.net\PaintDotNet.exe")}
            },
            New AppDescriptor With {
                .Name = "Brave Browser",
                .IniKeyPrefix = "BRAVE",
                .ExePaths = {Pf("BraveSoftware\Brave-Browser\Application\brave.exe"), Pf86("BraveSoftware\Brave-Browser\Application\brave.exe")}
            }
        }
    End Function

    Private Function Pf(relativePath As String) As String
        ' Path.Combine with a relative second argument simply appends it, so
        ' Pf("VideoLAN\VLC\vlc.exe") becomes the Program Files folder followed by that relative
        ' path.
        Return Path.Combine(ProgramFiles, relativePath)
    End Function

    Private Function Pf86(relativePath As String) As String
        Return Path.Combine(ProgramFilesX86, relativePath)
    End Function

    ' ── Standard inspection logic ──────────────────────────────────────────

    Private Function Inspect(descriptor As AppDescriptor, serverData As IniFile) As SoftwareStatus
        ' The name is set up front so that every early return below still reports which
        ' application the status is for.
        Dim status As New SoftwareStatus With {.Name = descriptor.Name}

        ' An entry with no ExePaths, such as the Flash plugin, passes an empty array, so its
        ' detection rests on the registry fallback.
        Dim installedVersion = DetectFileVersion(descriptor.ExePaths)

        ' Registry fallback: only used when file detection yielded nothing.
        ' A null return means the app is not installed.
        If installedVersion Is Nothing AndAlso descriptor.RegistryPath.Length > 0 Then
            installedVersion = ReadRegistryVersion(descriptor.RegistryPath, descriptor.RegistryValue)
        End If

        ' Nothing from both sources is the only way to reach NotInstalled, and InstalledVersion
        ' then stays an empty string.
        If installedVersion Is Nothing Then
            status.State = SoftwareState.NotInstalled
            Return status
        End If

        status.InstalledVersion = installedVersion.ToString()

        ' Discontinued products are reported as soon as any version is found. The server data is
        ' never consulted for them, so AvailableVersion stays empty.
        If descriptor.Discontinued Then
            status.State = SoftwareState.Discontinued
            Return status
        End If

        ' This returns Nothing for an empty prefix, a missing server file, or any missing or
        ' non-numeric component.
        Dim availableVersion = ReadPublishedVersion(serverData, descriptor.IniKeyPrefix)

        ' With no published version to compare against, an installed application is reported as
        ' UpToDate rather than left undetermined.
        If availableVersion Is Nothing Then
            status.State = SoftwareState.UpToDate
            Return status
        End If

        status.AvailableVersion = availableVersion.ToString()
        status.State = Compare(installedVersion, availableVersion)
        Return status
    End Function

    Private Function Compare(installed As Version, available As Version) As SoftwareState
        ' These are Version's comparison operators, which compare Major, Minor, Build and Revision
        ' in turn. Both inputs here carry all four components, so no -1 placeholders affect the
        ' ordering.
        If installed < available Then Return SoftwareState.UpdateAvailable
        If installed > available Then Return SoftwareState.NewerThanPublished
        Return SoftwareState.UpToDate
    End Function

    ' ── Registry version fallback ──────────────────────────────────────────

    Private Function ReadRegistryVersion(subKey As String, valueName As String) As Version
        ' Try both the native hive and the WOW6432Node redirected hive (32-bit apps on 64-bit OS)
        Dim keys = New String() {subKey, subKey.Replace("SOFTWARE\", "SOFTWARE\WOW6432Node\")}
        ' The native path is tried before the WOW6432Node path, and the first value that parses
        ' wins. Replace is case-sensitive and acts on every occurrence, so a path without an exact
        ' "SOFTWARE\" segment yields the same key twice.
        For Each key In keys
            Try
                ' A missing key returns Nothing, which the null-conditional operators below turn
                ' into a Nothing string, and ParseVersion then rejects it without throwing.
                Using regKey = Registry.LocalMachine.OpenSubKey(key, False)
                    ' ToString handles registry values stored as either strings or numbers, and a
                    ' missing value name gives Nothing.
                    Dim rawValue = regKey?.GetValue(valueName)?.ToString()
                    Dim version = ParseVersion(rawValue)
                    ' A key that exists but holds an unparseable value does not stop the search,
                    ' so the redirected hive is still checked.
                    If version IsNot Nothing Then Return version
                End Using
            Catch ex As SecurityException
                ' Registry key access denied; move on to the next key
            End Try
        Next
        ' Returning Nothing here is what lets Inspect report NotInstalled.
        Return Nothing
    End Function

    ' ── Server data version lookup ─────────────────────────────────────────
    ' Each of the four version components is read from "<prefix><A-D>.TXT" in the MAIN section.
    ' Return null when any component is missing so the caller can report UpToDate rather than
    ' a spurious "Newer Than Published" state.

    Private Function ReadPublishedVersion(serverData As IniFile, keyPrefix As String) As Version
        ' Both checks run on every call, so a missing server file makes every catalog entry fall
        ' through to UpToDate or Discontinued.
        If keyPrefix.Length = 0 OrElse Not serverData.Exists() Then Return Nothing

        Dim components(3) As Integer
        Dim suffixes = New String() {"A", "B", "C", "D"}

        For i = 0 To 3
            ' With prefix "FIREFOX" the keys read are FIREFOXA.TXT through FIREFOXD.TXT. If they
            ' hold 124, 0, 3 and 0, the result is 124.0.3.0.
            Dim raw = serverData.ReadValue("MAIN", keyPrefix & suffixes(i) & ".TXT", "")
            ' "None" is compared before trimming, so a padded " None " fails the TryParse below
            ' instead. Both paths give the same Nothing result.
            If raw.Length = 0 OrElse raw = "None" Then Return Nothing
            Dim parsed As Integer
            ' A single bad component discards the whole version rather than assuming zero, because
            ' a partial version could wrongly rank below or above the installed one.
            If Not Integer.TryParse(raw.Trim(), parsed) Then Return Nothing
            components(i) = parsed
        Next

        Return New Version(components(0), components(1), components(2), components(3))
    End Function

    ' ── Version utilities ──────────────────────────────────────────────────

    Private Function ParseVersion(raw As String) As Version
        ' Nothing, empty and whitespace-only input all count as no version, which the registry
        ' lookup treats as a miss.
        If String.IsNullOrWhiteSpace(raw) Then Return Nothing
        Dim trimmed = raw.Trim()

        ' Version.TryParse leaves unset components (Build, Revision) at -1.
        ' Clamp to 0 so every returned version has four non-negative components.
        Dim parsed As Version = Nothing
        If Version.TryParse(trimmed, parsed) Then
            Return New Version(Math.Max(0, parsed.Major), Math.Max(0, parsed.Minor),
                               Math.Max(0, parsed.Build), Math.Max(0, parsed.Revision))
        End If

        ' Fallback: a bare integer such as "5" is not accepted by Version.TryParse
        Dim major As Integer
        ' A lone number such as "5" becomes 5.0.0.0. Anything else, such as "5.1 beta", gives
        ' Nothing and is treated as not found.
        If Integer.TryParse(trimmed, major) Then Return New Version(major, 0, 0, 0)

        Return Nothing
    End Function

End Module
