' Stand-in for reg.exe add and delete on the (Mono) registry the programs read:
' reg add <key> [/v <name>] [/t REG_DWORD|REG_SZ] [/d <data>] [/f] and reg delete <key> [/v <name>] [/f].
' Mono drops the backslashes of an unquoted argument, so a key that arrives without them is found
' again by following the registry's existing sub-keys; what matches none is the new key's name.
Imports Microsoft.Win32

Module Reg

    Friend Function Run(args As String()) As Integer
        If args.Length < 2 Then Return 1
        Dim at = Function(flag As String) Array.FindIndex(args, Function(a) a.Equals(flag, StringComparison.OrdinalIgnoreCase))
        Dim value = If(at("/v") > 0, args(at("/v") + 1), Nothing)
        Dim roots As New Dictionary(Of String, RegistryKey)(StringComparer.OrdinalIgnoreCase) From {
            {"HKEY_LOCAL_MACHINE", Registry.LocalMachine}, {"HKLM", Registry.LocalMachine}, {"HKEY_CURRENT_USER", Registry.CurrentUser}, {"HKCU", Registry.CurrentUser}}
        Dim rootName = roots.Keys.First(Function(r) args(1).StartsWith(r, StringComparison.OrdinalIgnoreCase))
        Dim root = roots(rootName), rest = args(1).Substring(rootName.Length).TrimStart("\"c)
        Dim name = If(args(1).Contains("\"), rest, Found(root, rest))
        If args(0).Equals("delete", StringComparison.OrdinalIgnoreCase) Then
            If value Is Nothing Then root.DeleteSubKeyTree(name, False) Else Using key = root.OpenSubKey(name, True) : key?.DeleteValue(value, False) : End Using
        Else
            Dim kind = If(at("/t") > 0, args(at("/t") + 1).ToUpperInvariant(), "REG_SZ"), data = If(at("/d") > 0, args(at("/d") + 1), "")
            Using key = root.CreateSubKey(name)
                If value IsNot Nothing Then key.SetValue(value, If(kind = "REG_DWORD", CObj(CInt(data)), data), If(kind = "REG_DWORD", RegistryValueKind.DWord, RegistryValueKind.String))
            End Using
        End If
        Console.WriteLine("The operation completed successfully.")
        Return 0
    End Function

    ''' <summary>A key path written without its backslashes, matched along the existing sub-keys.</summary>
    Private Function Found(parent As RegistryKey, joined As String) As String
        For Each child In parent.GetSubKeyNames().OrderByDescending(Function(n) n.Length)
            If joined.StartsWith(child, StringComparison.OrdinalIgnoreCase) Then
                If joined.Length = child.Length Then Return child
                Using key = parent.OpenSubKey(child)
                    Return child & "\" & Found(key, joined.Substring(child.Length))
                End Using
            End If
        Next
        Return joined
    End Function

End Module
