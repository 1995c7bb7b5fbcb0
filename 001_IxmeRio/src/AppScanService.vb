Imports System.Threading

Friend Module AppScanService
    ' Utility tools worth surfacing on the System Upkeep page. Disk Cleanup is
    ' collected as a set so a machine with more than one cleaner gets them all in
    ' the right-click menu instead of only the first one found.
    Private ReadOnly CleanupExecutables As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "Calsarex Cleaner.exe",
        "CCleaner64.exe", "CCleaner.exe", "BleachBit.exe",
        "wisecare365.exe", "WiseDiskCleaner.exe", "GlaryUtilities.exe"}

    ''' <summary>
    ''' Defrag and security tools only ever use the first match, so these sets only need a name
    ''' lookup, case-insensitive like Windows file names.
    ''' </summary>
    Private ReadOnly DefragExecutables As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "DiskDefrag.exe", "ultradefrag.exe", "SmartDefrag.exe",
        "Defraggler64.exe", "Defraggler.exe", "PerfectDisk.exe"}

    Private ReadOnly SecurityExecutables As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "VPC32.exe", "SymCorpUI.exe", "a2start.exe", "sbamui.exe", "egui.exe", "McUICnt.exe",
        "seccenter.exe", "avp.exe", "starter.exe", "ShorcutLauncher.exe", "uiStub.exe",
        "avcenter.exe", "AvastUI.exe", "avgui.exe", "PccNT.exe", "trigger.exe",
        "fs_ui_32.exe", "iptray.exe", "SophosUI.exe", "WRSA.exe", "mbam.exe",
        "SUPERAntiSpyware.exe", "EPConsole.exe", "NortonUI.exe", "mc-launch.exe"}

    ''' <summary>
    ''' A root that does not exist on this machine is skipped by the Directory.Exists check.
    ''' </summary>
    Private ReadOnly SearchFolders() As String = {
        "C:\Program Files", "C:\Program Files (x86)"}

    ' Which piece of information a scan result belongs to.
    Friend Enum ScanField
        ''' <summary>
        ''' None marks a progress-only update that carries CurrentPath and no result.
        ''' </summary>
        None
        DiskUtility
        Defrag
        Security
    End Enum

    ' A single message from the background scan. Strings are used here instead of
    ' Form controls so the scan can safely run off the UI thread.
    Friend Structure ScanUpdate
        Friend Field As ScanField
        Friend Value As String
        Friend CurrentPath As String
        ' Every executable found for a category that allows several; empty otherwise.
        Friend Found As List(Of String)
    End Structure

    ''' <summary>
    ''' With no listener, results are dropped; CurrentPath is empty on result updates.
    ''' </summary>
    Private Sub Report(progress As IProgress(Of ScanUpdate), field As ScanField, value As String, Optional found As List(Of String) = Nothing)
        If progress Is Nothing Then Return
        progress.Report(New ScanUpdate With {.Field = field, .Value = value, .CurrentPath = "", .Found = found})
    End Sub

    ''' <summary>
    ''' Returns "" when nothing matches; the callers test for that to pick their fallback.
    ''' </summary>
    Private Function FindExecutable(names As HashSet(Of String), progress As IProgress(Of ScanUpdate)) As String
        Dim found = FindExecutables(names, progress, True)
        Return If(found.Count > 0, found(0), "")
    End Function

    ' Every file whose name is in `names`, one per folder, in a stable order. With
    ' stopAtFirst the scan returns as soon as anything is found; without it the
    ' scan collects every match.
    Private Function FindExecutables(names As HashSet(Of String), progress As IProgress(Of ScanUpdate),
                                     Optional stopAtFirst As Boolean = False) As List(Of String)
        Dim results As New List(Of String)
        Dim seenFolders As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        ' The count runs across both roots and every subfolder, so the path is reported on every
        ' 100th executable overall, not per folder.
        Dim fileCount = 0

        For Each root In SearchFolders
            If Not IO.Directory.Exists(root) Then Continue For
            Try
                ' Files sitting directly in a root are not searched, only its subfolders,
                ' recursively.
                For Each folder In IO.Directory.GetDirectories(root)
                    If progress Is Nothing Then
                    Else
                        progress.Report(New ScanUpdate With {.Field = ScanField.None, .CurrentPath = folder})
                    End If
                    ' EnumerateFiles is lazy, so an access error can come mid-folder; it abandons
                    ' the rest of that folder only, and matches already added stay.
                    Try
                        For Each candidate In IO.Directory.EnumerateFiles(folder, "*.exe", IO.SearchOption.AllDirectories)
                            fileCount += 1
                            If fileCount Mod 100 = 0 Then
                                If progress Is Nothing Then
                                Else
                                    progress.Report(New ScanUpdate With {.Field = ScanField.None, .CurrentPath = candidate})
                                End If
                            End If
                            If Not names.Contains(IO.Path.GetFileName(candidate)) Then Continue For
                            ' A second listed name in the same directory is dropped, so two builds
                            ' of one tool side by side give one entry, whichever is enumerated
                            ' first.
                            If Not seenFolders.Add(IO.Path.GetDirectoryName(candidate)) Then Continue For
                            results.Add(candidate)
                            If stopAtFirst Then Return results
                        Next
                    Catch
                        ' Ignore folders that cannot be enumerated.
                    End Try
                Next
            Catch
                ' Ignore folders that cannot be enumerated.
            End Try
        Next

        Return results
    End Function

    ' Product name of a cleanup tool, used for the summary sentence, the page
    ' label and the right-click menu.
    Friend Function DescribeCleaner(toolPath As String) As String
        ' A Nothing path gives an empty name; GetVersionInfo then throws and the catch keeps that
        ' name.
        Dim name = IO.Path.GetFileNameWithoutExtension(If(toolPath, ""))
        Dim version = ""
        Try
            Dim info = FileVersionInfo.GetVersionInfo(toolPath)
            If Not String.IsNullOrWhiteSpace(info.ProductName) Then name = info.ProductName.Trim()
            ' FileVersion is used only when ProductVersion is Nothing, not when it is blank.
            Dim v = If(info.ProductVersion, info.FileVersion)
            If Not String.IsNullOrWhiteSpace(v) Then version = v.Trim()
        Catch
            ' Unreadable version information: keep the file name.
        End Try
        ' Product "Tool" with version "2.1" gives "Tool v2.1"; no version gives just "Tool".
        Return If(version.Length = 0, name, name & " v" & version)
    End Function

    ' Explains that a second Disk Cleanup was found and added beside the first, so
    ' the user is not surprised by the menu changing. Returns "" when there is no
    ' second cleaner.
    Friend Function MultipleCleanersMessage(extras As List(Of String)) As String
        If extras Is Nothing OrElse extras.Count = 0 Then Return ""
        Dim text As New System.Text.StringBuilder()
        text.AppendLine("Calsarex Computers has found more than one Disk Cleanup on your system.")
        text.AppendLine()
        text.AppendLine("It will be added to the right-click menu in System Upkeep under Disk Cleanup:")
        text.AppendLine()
        For Each extra In extras
            text.AppendLine("     " & DescribeCleaner(extra))
        Next
        ' TrimEnd removes the line break left by the last AppendLine.
        Return text.ToString().TrimEnd()
    End Function

    ''' <summary>
    ''' The three searches run one after another on a single pool thread, and each walks both roots
    ''' again, so a machine can see up to three full scans of Program Files.
    ''' </summary>
    Friend Async Function ScanAsync(progress As IProgress(Of ScanUpdate)) As Task
        Await Task.Run(Sub()
                           ' The first cleaner becomes the main entry and the full list goes along
                           ' for the menu; with none found, the Storage Sense settings page is
                           ' used instead.
                           Dim cleaners = FindExecutables(CleanupExecutables, progress)
                           Report(progress, ScanField.DiskUtility,
                                  If(cleaners.Count = 0, SetupSettings.DefaultDiskUtility, cleaners(0)), cleaners)

                           Dim defragTool = FindExecutable(DefragExecutables, progress)
                           Report(progress, ScanField.Defrag, If(String.IsNullOrEmpty(defragTool), SetupSettings.DefaultDefrag, defragTool))

                           Dim securityCenter = FindExecutable(SecurityExecutables, progress)
                           Report(progress, ScanField.Security, If(String.IsNullOrEmpty(securityCenter), SetupSettings.DefaultSecurity, securityCenter))
                       End Sub).ConfigureAwait(False)
        ' The reports go to the caller's thread as posts. When the scan is over before the caller
        ' comes to its Await, that Await would go on at once, ahead of them; yielding queues the
        ' rest behind them.
        Await Task.Yield()
    End Function
End Module
