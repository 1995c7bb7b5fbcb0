' Manages the per-user Run registry entry that starts the app with /tray at sign-in. The entry is
' written under ValueName, and names in FormerValueNames count as the same entry: IsEnabled
' accepts any of them, while SetEnabled and MigrateFormerEntry delete them so only the current
' name remains. All three swallow registry exceptions, so callers see False or a no-op instead of
' an error.
Imports Microsoft.Win32

Friend Module Autostart

    Private Const RunKeyPath As String = "Software\Microsoft\Windows\CurrentVersion\Run"
    Private Const ValueName As String = "ValdeTia Active"

    ' Names from earlier releases (renamed across versions), removed when the name changes.
    Private ReadOnly FormerValueNames As String() = {"JalraRen"}

    Private Function CurrentAndFormerNames() As List(Of String)
        Dim names As New List(Of String) From {ValueName}
        names.AddRange(FormerValueNames)
        Return names
    End Function

    ' Rename any value left behind under an older release name so the OS
    ' launches the app under the current name.
    Friend Sub MigrateFormerEntry()
        Try
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(RunKeyPath, True)
                If key Is Nothing Then Return
                Dim removedAny As Boolean = False
                For Each formerName As String In FormerValueNames
                    ' Only string values are migrated; a missing or non-string former value is
                    ' left in place and does not trigger the rewrite.
                    If TypeOf key.GetValue(formerName) IsNot String Then Continue For
                    key.DeleteValue(formerName, False)
                    removedAny = True
                Next
                ' The new value is rebuilt from the current executable path rather than copied
                ' from the deleted one.
                If removedAny Then key.SetValue(ValueName, RunCommand(), RegistryValueKind.String)
            End Using
        Catch ex As Exception

        End Try
    End Sub

    Private Function RunCommand() As String
        ' Example: with the app at C:\Apps\x.exe this yields "C:\Apps\x.exe" /tray, quoted so a
        ' path with spaces stays one argument.
        Return """" & Application.ExecutablePath & """ /tray"
    End Function

    Friend Function IsEnabled() As Boolean
        Try
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(RunKeyPath, False)
                For Each name As String In CurrentAndFormerNames()
                    Dim value As String = TryCast(key?.GetValue(name), String)
                    If String.IsNullOrWhiteSpace(value) Then Continue For
                    ' An entry counts only if it contains this executable's path,
                    ' case-insensitively, so a Run value pointing at another copy of the app reads
                    ' as disabled.
                    If value.IndexOf(Application.ExecutablePath, StringComparison.OrdinalIgnoreCase) >= 0 Then Return True
                Next
                Return False
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    Friend Function SetEnabled(enabled As Boolean) As Boolean
        Try
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(RunKeyPath, True)
                If key Is Nothing Then Return False
                ' Always drop names from older releases so the OS can't launch a
                ' leftover stale entry alongside the current one.
                For Each formerName As String In FormerValueNames
                    key.DeleteValue(formerName, False)
                Next
                If enabled Then
                    key.SetValue(ValueName, RunCommand(), RegistryValueKind.String)
                Else
                    key.DeleteValue(ValueName, False)
                End If
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
