''' <summary>
''' Windows user-profile folder helpers. Used to size per-user data under C:\Users.
''' Excludes system/service and template account folders that aren't real user data.
''' </summary>
Friend Module WindowsUserProfiles

' Folder names under C:\Users that should never be assessed (not real user data).
Private ReadOnly ExcludedNames As String() = {
    "Default", "Default User", "All Users", "Public",
    "WDAGUtilityAccount", "defaultuser0",
    "systemprofile", "LocalService", "NetworkService"}

''' <summary>Resolves the directory that contains per-user profile folders
''' (e.g. "C:\Users"), tolerant of non-default install locations.</summary>
Friend Function UsersRoot() As String
    Try
        Dim profile As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
        ' The parent of the current user's profile is treated as the users root, so a moved
        ' profile directory is followed; D:\Profiles\alice gives D:\Profiles.
        Dim parent As String = IO.Path.GetDirectoryName(profile)
        If Not String.IsNullOrEmpty(parent) AndAlso IO.Directory.Exists(parent) Then
            Return parent
        End If
    Catch
    End Try

    ' Reached when the lookup throws or the parent is missing: the root of the Windows drive
    ' plus "Users", or C:\Users when no root can be found.
    Dim winRoot As String = IO.Path.GetPathRoot(
        Environment.GetFolderPath(Environment.SpecialFolder.Windows))
    If String.IsNullOrEmpty(winRoot) Then winRoot = "C:\"
    Return IO.Path.Combine(winRoot, "Users")
End Function

''' <summary>Lists local user-profile folder paths under UsersRoot, excluding system/service
''' and template accounts and any hidden, system or junction entries.</summary>
Friend Function ListProfiles() As List(Of String)
    Dim results As New List(Of String)
    Try
        For Each folder As String In IO.Directory.EnumerateDirectories(UsersRoot())
            Dim name As String = IO.Path.GetFileName(folder)
            ' Excluded names match case-insensitively against the folder name only, not the
            ' full path.
            If ExcludedNames.Any(Function(x) String.Equals(x, name, StringComparison.OrdinalIgnoreCase)) Then Continue For
            If ShouldSkip(folder) Then Continue For
            results.Add(folder)
        Next
    Catch
    End Try
    ' Sorted by folder name alone, case-insensitively, so the order does not depend on
    ' file-system enumeration order.
    results.Sort(Function(a, b) String.Compare(IO.Path.GetFileName(a),
                                               IO.Path.GetFileName(b),
                                               StringComparison.OrdinalIgnoreCase))
    Return results
End Function

''' <summary>Lists the entries inside one user profile (Desktop, Documents, etc.),
''' filtering the same system-y noise as the top-level assessment.</summary>
Friend Function ListProfileFolders(profilePath As String) As List(Of String)
    Dim results As New List(Of String)
    ' Unlike ListProfiles, enumeration errors here reach the caller.
    For Each folder As String In IO.Directory.EnumerateDirectories(profilePath)
        If ShouldSkip(folder) Then Continue For
        results.Add(folder)
    Next
    results.Sort(Function(a, b) String.Compare(IO.Path.GetFileName(a),
                                               IO.Path.GetFileName(b),
                                               StringComparison.OrdinalIgnoreCase))
    Return results
End Function

''' <summary>Filters out junk/system-y entries the assessment should ignore:
''' dotfolders, .tmp entries, hidden/system entries, and reparse points (junctions).</summary>
Private Function ShouldSkip(entryPath As String) As Boolean
    ' Trailing separators are trimmed first because GetFileName returns an empty name for a
    ' path ending in one.
    Dim name As String = IO.Path.GetFileName(entryPath.TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar))
    If name.StartsWith("."c) Then Return True
    If name.EndsWith(".tmp", StringComparison.OrdinalIgnoreCase) Then Return True

    ' Skip hidden/system/reparse.
    Try
        Dim attrs As IO.FileAttributes = IO.File.GetAttributes(entryPath)
        If attrs.HasFlag(IO.FileAttributes.Hidden) OrElse
           attrs.HasFlag(IO.FileAttributes.System) OrElse
           attrs.HasFlag(IO.FileAttributes.ReparsePoint) Then
            Return True
        End If
    Catch
        ' An entry whose attributes cannot be read, such as one denied to this user, is
        ' skipped rather than listed.
        Return True
    End Try

    Return False
End Function

End Module
