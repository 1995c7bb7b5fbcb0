Imports Microsoft.Win32

''' <summary>
''' Enumerates installed programs from the Windows uninstall registry keys, and provides
''' file, folder and registry probes for products whose version is not registered there.
'''
''' The uninstall keys are enumerated once and cached (<see cref="Refresh"/>).
''' </summary>
Module InstalledSoftware
    Private Const UninstallPath As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"

    ''' <summary>
    ''' Nothing until the first lookup or Refresh; every lookup that reads it loads it on first use.
    ''' </summary>
    Private _cache As List(Of Entry)

    ''' <summary>
    ''' This order sets precedence for every first-match lookup: 64-bit HKLM, then 32-bit HKLM, then
    ''' the current user. The cache is only rebuilt when this is called again.
    ''' </summary>
    Friend Sub Refresh()
        Dim lsEntries As New List(Of Entry)
        ReadView(RegistryHive.LocalMachine, RegistryView.Registry64, True, lsEntries)
        ReadView(RegistryHive.LocalMachine, RegistryView.Registry32, False, lsEntries)
        ' Current-user entries are flagged as 64-bit, so an arch of 32 filters them out and an
        ' arch of 64 keeps them.
        ReadView(RegistryHive.CurrentUser, RegistryView.Default, True, lsEntries)
        _cache = lsEntries
    End Sub

    ''' <summary>
    ''' Returns the display version of the first installed program matching the criteria,
    ''' or "" when none is found.
    ''' </summary>
    Friend Function FindVersion(ByVal tokens As String(), Optional ByVal excludes As String() = Nothing,
                                Optional ByVal arch As Integer = 0, Optional ByVal mustContain As String = Nothing) As String
        If _cache Is Nothing Then Refresh()
        For Each item In _cache
            ' Any arch other than 32 or 64 means no filter.
            If arch = 64 AndAlso Not item.Is64 Then Continue For
            If arch = 32 AndAlso item.Is64 Then Continue For
            If Not ContainsAny(item.DisplayName, tokens) Then Continue For
            If excludes IsNot Nothing AndAlso ContainsAny(item.DisplayName, excludes) Then Continue For
            If Not String.IsNullOrEmpty(mustContain) AndAlso item.DisplayName.IndexOf(mustContain, StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
            ' An entry with no DisplayVersion returns "", the same as no match.
            Return item.Version
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Returns the display version of every installed program matching the criteria,
    ''' sorted descending by version (newest first). Empty when none is found.
    ''' </summary>
    Friend Function FindVersions(ByVal tokens As String(), Optional ByVal excludes As String() = Nothing,
                                 Optional ByVal arch As Integer = 0, Optional ByVal mustContain As String = Nothing) As List(Of String)
        If _cache Is Nothing Then Refresh()
        Dim result As New List(Of String)
        For Each item In _cache
            If arch = 64 AndAlso Not item.Is64 Then Continue For
            If arch = 32 AndAlso item.Is64 Then Continue For
            If Not ContainsAny(item.DisplayName, tokens) Then Continue For
            If excludes IsNot Nothing AndAlso ContainsAny(item.DisplayName, excludes) Then Continue For
            If Not String.IsNullOrEmpty(mustContain) AndAlso item.DisplayName.IndexOf(mustContain, StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
            If String.IsNullOrWhiteSpace(item.Version) Then Continue For
            ' Dedup is on the exact text, ignoring case, so "1.0" and "1.0.0" are both kept.
            ' Entries without a version are skipped.
            If Not result.Contains(item.Version, StringComparer.OrdinalIgnoreCase) Then result.Add(item.Version)
        Next
        ' The arguments are swapped to sort newest first. "10.0" sorts above "9.0" as versions.
        ' "7" has one part, which Version.TryParse rejects, so against "10.0" it falls back to
        ' text order and lands above it.
        result.Sort(Function(first, second) CompareVersions(second, first))
        Return result
    End Function

    ''' <summary>
    ''' Returns all matching entries (with versions). Empty when none is found.
    ''' </summary>
    Friend Function FindInstalls(ByVal tokens As String(), Optional ByVal excludes As String() = Nothing,
                                 Optional ByVal arch As Integer = 0, Optional ByVal mustContain As String = Nothing) As List(Of Entry)
        If _cache Is Nothing Then Refresh()
        Dim result As New List(Of Entry)
        For Each item In _cache
            If arch = 64 AndAlso Not item.Is64 Then Continue For
            If arch = 32 AndAlso item.Is64 Then Continue For
            If Not ContainsAny(item.DisplayName, tokens) Then Continue For
            If excludes IsNot Nothing AndAlso ContainsAny(item.DisplayName, excludes) Then Continue For
            If Not String.IsNullOrEmpty(mustContain) AndAlso item.DisplayName.IndexOf(mustContain, StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
            result.Add(item)
        Next
        Return result
    End Function

    ' Collect uninstall entries whose InstallLocation sits under one of the home folders
    ' (environment variables expanded).
    Friend Function FindInstallsUnder(ByVal baseFolders As String()) As List(Of Entry)
        Dim result As New List(Of Entry)
        If baseFolders Is Nothing Then Return result
        If _cache Is Nothing Then Refresh()
        Dim roots As New List(Of String)
        For Each baseFolder In baseFolders
            Try
                Dim fullPath As String = Environment.ExpandEnvironmentVariables(baseFolder)
                ' A Nothing folder throws from ExpandEnvironmentVariables and is skipped by the
                ' Catch.
                If fullPath.Length > 0 Then roots.Add(fullPath.TrimEnd(System.IO.Path.DirectorySeparatorChar))
            Catch
            End Try
        Next
        If roots.Count = 0 Then Return result
        For Each item In _cache
            If String.IsNullOrWhiteSpace(item.InstallLocation) Then Continue For
            Dim location As String = item.InstallLocation.TrimEnd(System.IO.Path.DirectorySeparatorChar)
            For Each root In roots
                ' The separator appended to the root keeps "C:\Tools" from matching
                ' "C:\Toolset\App". A location equal to the root itself does not match. A root of
                ' "C:\" trims to "C:" and matches every location on that drive.
                If location.StartsWith(root & System.IO.Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase) Then
                    result.Add(item)
                    Exit For
                End If
            Next
        Next
        Return result
    End Function

    ' Merge several entry lists into one list, deduplicating on DisplayName and Version so the
    ' same product-and-version appearing in both registry views or both scopes is counted
    ' once; entries with the same name but different versions are both kept (multi-version).
    ' Result is sorted descending by version.
    Friend Function MergeInstalls(ByVal ParamArray lists As List(Of Entry)()) As List(Of Entry)
        Dim result As New List(Of Entry)
        If lists Is Nothing Then Return result
        For i As Integer = 0 To lists.Length - 1
            Dim entries As List(Of Entry) = lists(i)
            If entries Is Nothing Then Continue For
            For j As Integer = 0 To entries.Count - 1
                Dim candidate As Entry = entries(j)
                Dim found As Boolean = False
                For k As Integer = 0 To result.Count - 1
                    ' Matching ignores case. The first list holding a given product and version
                    ' supplies the kept entry, including its Is64 flag and uninstall commands.
                    If String.Equals(result(k).DisplayName, candidate.DisplayName, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(result(k).Version, candidate.Version, StringComparison.OrdinalIgnoreCase) Then
                        found = True
                        Exit For
                    End If
                Next
                If Not found Then result.Add(candidate)
            Next
        Next
        ' Ties keep no particular order. List.Sort is not stable, so entries with equal versions
        ' may not stay in merge order.
        result.Sort(Function(left, right) CompareVersions(right.Version, left.Version))
        Return result
    End Function

    ' Folder paths held by the named value of each HKLM key and of its direct sub keys,
    ' under either registry view, deduplicated.
    Friend Function RegisteredHomeFolders(ByVal keyPaths As String(), ByVal valueName As String) As List(Of String)
        Dim result As New List(Of String)
        If keyPaths Is Nothing OrElse String.IsNullOrWhiteSpace(valueName) Then Return result
        For Each keyPath In keyPaths
            If String.IsNullOrWhiteSpace(keyPath) Then Continue For
            For Each view As RegistryView In {RegistryView.Registry64, RegistryView.Registry32}
                Try
                    Using hive = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, view),
                          key = hive.OpenSubKey(keyPath)
                        ' Continue For moves on to the next registry view, and the Using blocks
                        ' still dispose both keys.
                        If key Is Nothing Then Continue For
                        AddHome(result, key, valueName)
                        For Each subName In key.GetSubKeyNames()
                            Using subKey = key.OpenSubKey(subName)
                                If subKey IsNot Nothing Then AddHome(result, subKey, valueName)
                            End Using
                        Next
                    End Using
                Catch ex As Exception
                End Try
            Next
        Next
        Return result
    End Function

    Private Sub AddHome(ByVal into As List(Of String), ByVal key As RegistryKey, ByVal valueName As String)
        Try
            ' TryCast drops non-string values such as DWORD. REG_EXPAND_SZ values come back
            ' already expanded by GetValue.
            Dim value As String = TryCast(key.GetValue(valueName), String)
            If String.IsNullOrWhiteSpace(value) Then Return
            ' Only trailing backslashes are trimmed and the comparison ignores case, so "C:\App\"
            ' and "c:\app" dedupe as one folder.
            Dim folder As String = value.Trim().TrimEnd(System.IO.Path.DirectorySeparatorChar)
            If folder.Length = 0 Then Return
            If Not into.Contains(folder, StringComparer.OrdinalIgnoreCase) Then into.Add(folder)
        Catch ex As Exception
        End Try
    End Sub

    ' The first of the relative exe paths that exists under the folder, or "".
    Private Function FirstExisting(ByVal folder As String, ByVal relativeExes As String()) As String
        If relativeExes Is Nothing Then Return ""
        For Each relativeExe In relativeExes
            If String.IsNullOrWhiteSpace(relativeExe) Then Continue For
            Try
                ' Path.Combine returns a rooted relative entry unchanged, so an absolute path is
                ' tested regardless of the folder.
                Dim fullPath As String = System.IO.Path.Combine(folder, relativeExe)
                If System.IO.File.Exists(fullPath) Then Return fullPath
            Catch ex As Exception
            End Try
        Next
        Return ""
    End Function

    ' Whether the folder is a reparse point (a link rather than a real folder).
    Private Function IsLink(ByVal folder As String) As Boolean
        Try
            Return (New System.IO.DirectoryInfo(folder).Attributes And System.IO.FileAttributes.ReparsePoint) = System.IO.FileAttributes.ReparsePoint
        Catch ex As Exception
            ' A folder whose attributes can't be read counts as a real folder and is kept.
            Return False
        End Try
    End Function

    ' The child folders of the base folders that hold one of the relative exes, links skipped.
    Friend Function ScanForInstallFolders(ByVal baseFolders As String(), ByVal relativeExes As String()) As List(Of String)
        Dim result As New List(Of String)
        If baseFolders Is Nothing OrElse relativeExes Is Nothing Then Return result
        For Each baseFolder In baseFolders
            Try
                Dim fullPath As String = Environment.ExpandEnvironmentVariables(baseFolder)
                If Not System.IO.Directory.Exists(fullPath) Then Continue For
                ' Only direct children are scanned. An exception here or from a child skips the
                ' rest of that base folder, not the whole call.
                For Each folder In System.IO.Directory.GetDirectories(fullPath)
                    If FirstExisting(folder, relativeExes).Length = 0 Then Continue For
                    If IsLink(folder) Then Continue For
                    If Not result.Contains(folder, StringComparer.OrdinalIgnoreCase) Then result.Add(folder)
                Next
            Catch
            End Try
        Next
        Return result
    End Function

    ' The file versions of the first exe found in each child folder of the base folders,
    ' links skipped, deduplicated.
    Friend Function ScanForVersions(ByVal baseFolders As String(), ByVal relativeExes As String()) As List(Of String)
        Dim result As New List(Of String)
        If baseFolders Is Nothing OrElse relativeExes Is Nothing Then Return result
        For Each baseFolder In baseFolders
            Try
                Dim fullPath As String = Environment.ExpandEnvironmentVariables(baseFolder)
                If Not System.IO.Directory.Exists(fullPath) Then Continue For
                For Each folder In System.IO.Directory.GetDirectories(fullPath)
                    Dim exePath As String = FirstExisting(folder, relativeExes)
                    If exePath.Length = 0 Then Continue For
                    If IsLink(folder) Then Continue For
                    Dim info = FileVersionInfo.GetVersionInfo(exePath)
                    Dim versionText As String = $"{info.FileMajorPart}.{info.FileMinorPart}.{info.FileBuildPart}.{info.FilePrivatePart}"
                    If Not result.Contains(versionText, StringComparer.OrdinalIgnoreCase) Then result.Add(versionText)
                Next
            Catch
            End Try
        Next
        Return result
    End Function

    ' Every file version over the candidate file paths (environment variables expanded),
    ' deduplicated. Empty when none exists.
    Friend Function FileProbeVersions(ByVal paths As String()) As List(Of String)
        Dim result As New List(Of String)
        If paths Is Nothing Then Return result
        For Each path In paths
            Try
                Dim fullPath As String = Environment.ExpandEnvironmentVariables(path)
                ' Results follow path order and are not sorted; pass them through MergeVersions
                ' for newest first.
                If Not System.IO.File.Exists(fullPath) Then Continue For
                Dim info = FileVersionInfo.GetVersionInfo(fullPath)
                Dim versionText As String = $"{info.FileMajorPart}.{info.FileMinorPart}.{info.FileBuildPart}.{info.FilePrivatePart}"
                If Not result.Contains(versionText, StringComparer.OrdinalIgnoreCase) Then result.Add(versionText)
            Catch
            End Try
        Next
        Return result
    End Function

    ' Merge several version lists, deduplicated on the normalized version (keeping the
    ' first seen form) and sorted descending (newest first).
    Friend Function MergeVersions(ByVal ParamArray lists As List(Of String)()) As List(Of String)
        Dim result As New List(Of String)
        Dim seen As New List(Of String)
        If lists Is Nothing Then Return result
        For i As Integer = 0 To lists.Length - 1
            Dim versions As List(Of String) = lists(i)
            If versions Is Nothing Then Continue For
            For j As Integer = 0 To versions.Count - 1
                Dim candidate As String = versions(j)
                If String.IsNullOrWhiteSpace(candidate) Then Continue For
                Dim trimmed As String = candidate.Trim()
                Dim normalized As String = NormalizeVersion(trimmed)
                If seen.Contains(normalized, StringComparer.OrdinalIgnoreCase) Then Continue For
                seen.Add(normalized)
                result.Add(trimmed)
            Next
        Next
        result.Sort(Function(left, right) CompareVersions(right, left))
        Return result
    End Function

    ' A dotted-number version with trailing zero parts removed, or the lower-cased text
    ' when a part is not a number.
    Private Function NormalizeVersion(ByVal text As String) As String
        If String.IsNullOrWhiteSpace(text) Then Return ""
        Dim parts As String() = text.Trim().Split("."c)
        Dim numbers As New List(Of Long)
        For i As Integer = 0 To parts.Length - 1
            Dim number As Long
            ' Any part that is not a whole number makes the whole text compare as lower-cased
            ' text. This includes an empty part, as in "1..2".
            If Not Long.TryParse(parts(i).Trim(), number) Then Return text.Trim().ToLowerInvariant()
            numbers.Add(number)
        Next
        ' One part is always kept, so "0.0.0" normalizes to "0" rather than "".
        While numbers.Count > 1 AndAlso numbers(numbers.Count - 1) = 0L
            numbers.RemoveAt(numbers.Count - 1)
        End While
        Return String.Join(".", numbers)
    End Function

    ' Compares as versions when both parse, else as strings (ordinal, ignoring case).
    Private Function CompareVersions(ByVal first As String, ByVal second As String) As Integer
        ' Version.TryParse needs two to four non-negative integer parts. "7", "1.2.3.4.5" or "2.0
        ' beta" fall back to the text comparison, where "9" ranks above "10.5".
        Dim firstVersion As Version = Nothing
        Dim secondVersion As Version = Nothing
        If Version.TryParse(first, firstVersion) AndAlso Version.TryParse(second, secondVersion) Then
            Return firstVersion.CompareTo(secondVersion)
        End If
        Return String.Compare(first, second, StringComparison.OrdinalIgnoreCase)
    End Function

    ' The file version of the first path that names an existing file (environment
    ' variables expanded), or "" when none exists.
    Friend Function FileProbeVersion(ByVal paths As String()) As String
        ' Only the first existing file is read, even if a later path holds a newer version.
        If paths Is Nothing Then Return ""
        For Each path In paths
            Try
                Dim fullPath As String = Environment.ExpandEnvironmentVariables(path)
                If System.IO.File.Exists(fullPath) Then
                    Dim info = FileVersionInfo.GetVersionInfo(fullPath)
                    Return $"{info.FileMajorPart}.{info.FileMinorPart}.{info.FileBuildPart}.{info.FilePrivatePart}"
                End If
            Catch
            End Try
        Next
        Return ""
    End Function

    ' Whether any of the keys exists under HKLM, in either registry view.
    Friend Function AnyRegistryKeyExists(ByVal paths As String()) As Boolean
        If paths Is Nothing Then Return False
        For Each path In paths
            If String.IsNullOrWhiteSpace(path) Then Continue For
            For Each view As RegistryView In {RegistryView.Registry64, RegistryView.Registry32}
                Try
                    Using hive = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, view),
                          key = hive.OpenSubKey(path)
                        If key IsNot Nothing Then Return True
                    End Using
                Catch ex As Exception
                End Try
            Next
        Next
        Return False
    End Function

    ' Whether the installed Adobe product is "reader" or "acrobat", or "" when that can't be told:
    ' the installer's package level first, then its product code, the Distiller key, and
    ' finally the uninstall DisplayNames.
    Friend Function AcrobatInstallMode() As String
        ' The package level is checked first and decides outright: "1" means reader, "2" or "3"
        ' means acrobat. Any other value falls through to the weaker signals below.
        Dim packageLevel As String = AcrobatInstallerValue("SCAPackageLevel")
        If packageLevel = "1" Then Return "reader"
        If packageLevel = "2" OrElse packageLevel = "3" Then Return "acrobat"
        Dim productCode As String = AcrobatInstallerValue("ProductCode")
        ' A product code containing "-FFFF-" is taken as acrobat. A missing code is "" and falls
        ' through.
        If productCode.IndexOf("-FFFF-", StringComparison.OrdinalIgnoreCase) >= 0 Then Return "acrobat"
        If AnyRegistryKeyExists({"SOFTWARE\Adobe\Acrobat Distiller", "SOFTWARE\WOW6432Node\Adobe\Acrobat Distiller"}) Then Return "acrobat"
        If _cache Is Nothing Then Refresh()
        For Each item In _cache
            Dim name As String = If(item.DisplayName, "")
            If name.IndexOf("Acrobat", StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
            If name.IndexOf("Extension", StringComparison.OrdinalIgnoreCase) >= 0 Then Continue For
            ' Edition words are tested before "Reader", so a name holding both counts as acrobat.
            ' Names containing "Extension" are skipped, and the first conclusive entry in cache
            ' order wins.
            If name.IndexOf(" Pro", StringComparison.OrdinalIgnoreCase) >= 0 OrElse name.IndexOf("Standard", StringComparison.OrdinalIgnoreCase) >= 0 Then Return "acrobat"
            If name.IndexOf("Reader", StringComparison.OrdinalIgnoreCase) >= 0 Then Return "reader"
        Next
        Return ""
    End Function

    ' The first non-empty named value under an Adobe Acrobat version's Installer key,
    ' in either registry view, or "".
    Private Function AcrobatInstallerValue(ByVal valueName As String) As String
        For Each view As RegistryView In {RegistryView.Registry64, RegistryView.Registry32}
            Try
                Using hive = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, view),
                      key = hive.OpenSubKey("SOFTWARE\Adobe\Adobe Acrobat")
                    If key Is Nothing Then Continue For
                    ' Version sub keys are tried in registry enumeration order, 64-bit view first.
                    ' The first non-empty value wins even when several versions are installed.
                    ' ToString lets a DWORD value of 1 compare as "1".
                    For Each subName In key.GetSubKeyNames()
                        Using installerKey = key.OpenSubKey(subName & "\Installer")
                            If installerKey Is Nothing Then Continue For
                            Dim value As Object = installerKey.GetValue(valueName)
                            If value Is Nothing Then Continue For
                            Dim text As String = value.ToString().Trim()
                            If text.Length > 0 Then Return text
                        End Using
                    Next
                End Using
            Catch ex As Exception
            End Try
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Returns the first path that names an existing file (environment variables
    ''' expanded), or "" when none exists.
    ''' </summary>
    Friend Function FileProbePath(ByVal paths As String()) As String
        If paths Is Nothing Then Return ""
        For Each path In paths
            Try
                Dim fullPath As String = Environment.ExpandEnvironmentVariables(path)
                If System.IO.File.Exists(fullPath) Then Return fullPath
            Catch
            End Try
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Whether any of the named HKLM keys, under either registry view, has a sub key whose
    ''' Installer key names an existing folder in its PATH or InstallPath value.
    ''' </summary>
    Friend Function AnyRegistryKeyHasLivePath(ByVal paths As String()) As Boolean
        If paths Is Nothing Then Return False
        For Each path In paths
            If String.IsNullOrWhiteSpace(path) Then Continue For
            For Each view As RegistryView In {RegistryView.Registry64, RegistryView.Registry32}
                Try
                    Using hive = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, view),
                          key = hive.OpenSubKey(path)
                        If key Is Nothing Then Continue For
                        For Each subName In key.GetSubKeyNames()
                            Using installerKey = key.OpenSubKey(subName & "\Installer")
                                If installerKey Is Nothing Then Continue For
                                ' Each folder is expanded and checked separately. A failure on one
                                ' value moves on to the next rather than ending the key.
                                For Each valueName In {"PATH", "InstallPath"}
                                    Dim folder As String = TryCast(installerKey.GetValue(valueName), String)
                                    If String.IsNullOrWhiteSpace(folder) Then Continue For
                                    Try
                                        If System.IO.Directory.Exists(Environment.ExpandEnvironmentVariables(folder)) Then Return True
                                    Catch ex As Exception
                                    End Try
                                Next
                            End Using
                        Next
                    End Using
                Catch ex As Exception
                End Try
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the path of the first listed file that exists (environment
    ''' variables expanded) whose ProductName or FileDescription identifies the
    ''' right product family -- contains the required text and not the excluded
    ''' text -- or "" when there is none.
    ''' </summary>
    Friend Function FileProbePathMatching(ByVal paths As String(), ByVal mustContain As String, ByVal mustNotContain As String) As String
        If paths Is Nothing Then Return ""
        For Each path In paths
            Try
                Dim fullPath As String = Environment.ExpandEnvironmentVariables(path)
                If Not System.IO.File.Exists(fullPath) Then Continue For
                If ProductMatches(fullPath, mustContain, mustNotContain) Then Return fullPath
            Catch ex As Exception
            End Try
        Next
        Return ""
    End Function

    Private Function ProductMatches(ByVal path As String, ByVal mustContain As String, ByVal mustNotContain As String) As Boolean
        Dim identity As String
        Try
            Dim info = FileVersionInfo.GetVersionInfo(path)
            identity = (info.ProductName & " " & info.FileDescription).Trim()
        Catch ex As Exception
            ' When the version info can't be read, the file passes only if nothing is required.
            Return String.IsNullOrEmpty(mustContain)
        End Try
        ' Exclusion is checked first, so a file matching both texts is rejected. The identity
        ' joins ProductName and FileDescription, so a match in either counts.
        If Not String.IsNullOrEmpty(mustNotContain) AndAlso identity.IndexOf(mustNotContain, StringComparison.OrdinalIgnoreCase) >= 0 Then Return False
        If String.IsNullOrEmpty(mustContain) Then Return True
        Return identity.IndexOf(mustContain, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    ''' <summary>
    ''' The version string of the first listed file that exists (environment
    ''' variables expanded) whose product identity matches (see
    ''' FileProbePathMatching), or "" when none does.
    ''' </summary>
    Friend Function FileProbeVersionMatching(ByVal paths As String(), ByVal mustContain As String, ByVal mustNotContain As String) As String
        Dim path As String = FileProbePathMatching(paths, mustContain, mustNotContain)
        If path.Length = 0 Then Return ""
        Try
            ' The version info is read a second time here, and a failure yields "" even though a
            ' path matched.
            With FileVersionInfo.GetVersionInfo(path)
                Return $"{.FileMajorPart}.{.FileMinorPart}.{.FileBuildPart}.{.FilePrivatePart}"
            End With
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ' The version from the Major/Minor/Bld/Rbld values of the first HKLM runtime sub key
    ' that has a Major value, or "" when none does.
    Friend Function RuntimeRegistryVersion(ByVal subKeys As String()) As String
        If subKeys Is Nothing Then Return ""
        For Each subKeyPath In subKeys
            Try
                ' Registry.LocalMachine uses the process's default view, so unlike the other
                ' probes only one view is read. A value Convert.ToInt32 can't read, such as
                ' non-numeric text, skips to the next sub key.
                Using key = Registry.LocalMachine.OpenSubKey(subKeyPath)
                    If key Is Nothing Then Continue For
                    Dim major As Object = key.GetValue("Major")
                    If major Is Nothing Then Continue For
                    Dim majorPart As Integer = Convert.ToInt32(major)
                    Dim minorPart As Integer = Convert.ToInt32(If(key.GetValue("Minor"), 0))
                    Dim buildPart As Integer = Convert.ToInt32(If(key.GetValue("Bld"), 0))
                    Dim rebuildPart As Integer = Convert.ToInt32(If(key.GetValue("Rbld"), 0))
                    Return $"{majorPart}.{minorPart}.{buildPart}.{rebuildPart}"
                End Using
            Catch
            End Try
        Next
        Return ""
    End Function

    ' Whether any of the folders exists (environment variables expanded).
    Friend Function AnyFolderExists(ByVal folders As String()) As Boolean
        If folders Is Nothing Then Return False
        For Each folder In folders
            Try
                If System.IO.Directory.Exists(Environment.ExpandEnvironmentVariables(folder)) Then Return True
            Catch
            End Try
        Next
        Return False
    End Function

    ' The newest file version of the first exe found in each child folder of the base
    ' folders, or "" when none is found.
    Friend Function ScanForVersion(ByVal baseFolders As String(), ByVal relativeExes As String()) As String
        If baseFolders Is Nothing OrElse relativeExes Is Nothing Then Return ""
        Dim newest As Version = Nothing
        Dim result As String = ""
        For Each baseFolder In baseFolders
            Try
                Dim fullPath As String = Environment.ExpandEnvironmentVariables(baseFolder)
                If Not System.IO.Directory.Exists(fullPath) Then Continue For
                ' Reparse-point folders are scanned here too, unlike in ScanForVersions.
                For Each folder In System.IO.Directory.GetDirectories(fullPath)
                    Dim exePath As String = FirstExisting(folder, relativeExes)
                    If exePath.Length = 0 Then Continue For
                    Dim info = FileVersionInfo.GetVersionInfo(exePath)
                    Dim versionText As String = $"{info.FileMajorPart}.{info.FileMinorPart}.{info.FileBuildPart}.{info.FilePrivatePart}"
                    Dim parsed As Version = Nothing
                    If Version.TryParse(versionText, parsed) Then
                        ' Strictly greater keeps the first folder found among equal versions.
                        If newest Is Nothing OrElse parsed.CompareTo(newest) > 0 Then
                            newest = parsed
                            result = versionText
                        End If
                    ElseIf result = "" Then
                        result = versionText
                    End If
                Next
            Catch
            End Try
        Next
        Return result
    End Function

    Private Sub ReadView(ByVal hive As RegistryHive, ByVal view As RegistryView, ByVal is64 As Boolean, ByVal into As List(Of Entry))
        ' An error partway through enumeration keeps the entries already added from this view and
        ' skips the rest.
        Try
            Using hiveKey = RegistryKey.OpenBaseKey(hive, view),
                  key = hiveKey.OpenSubKey(UninstallPath)
                If key Is Nothing Then Return
                For Each subName In key.GetSubKeyNames()
                    Using subKey = key.OpenSubKey(subName)
                        If subKey Is Nothing Then Continue For
                        Dim displayName As String = TryCast(subKey.GetValue("DisplayName"), String)
                        ' Entries without a DisplayName are dropped. Every other text field
                        ' becomes "" when missing, so callers need no Nothing checks.
                        If String.IsNullOrWhiteSpace(displayName) Then Continue For
                        Dim version As String = TryCast(subKey.GetValue("DisplayVersion"), String)
                        Dim installLocation As String = TryCast(subKey.GetValue("InstallLocation"), String)
                        Dim uninstallString As String = TryCast(subKey.GetValue("UninstallString"), String)
                        Dim quietUninstallString As String = TryCast(subKey.GetValue("QuietUninstallString"), String)
                        into.Add(New Entry With {.DisplayName = displayName.Trim(),
                                                 .Version = If(version, "").Trim(),
                                                 .Is64 = is64,
                                                 .InstallLocation = If(installLocation, "").Trim(),
                                                 .UninstallCommand = If(uninstallString, "").Trim(),
                                                 .QuietUninstallCommand = If(quietUninstallString, "").Trim()})
                    End Using
                Next
            End Using
        Catch
        End Try
    End Sub

    Private Function ContainsAny(ByVal text As String, ByVal tokens As String()) As Boolean
        ' With no tokens nothing matches, so the Find functions return empty results for a Nothing
        ' token list.
        If tokens Is Nothing Then Return False
        For Each token In tokens
            ' In Visual Basic a Nothing token also equals "", so Nothing and empty tokens are
            ' skipped rather than matching everything. The text must not be Nothing; ReadView
            ' never stores a Nothing DisplayName.
            If token <> "" AndAlso text.IndexOf(token, StringComparison.OrdinalIgnoreCase) >= 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' This is a value type, so entries in returned lists are copies, and changing one does not
    ''' touch the cache.
    ''' </summary>
    Friend Structure Entry
        Friend DisplayName As String
        Friend Version As String
        Friend Is64 As Boolean
        Friend InstallLocation As String
        Friend UninstallCommand As String
        Friend QuietUninstallCommand As String
    End Structure

End Module
