' Stand-in for bcdedit.exe on the stand-in PC's {current} boot entry: /enum lists it in bcdedit's
' layout and /set <id> <name> <value> changes one of its settings. The entry is kept in
' bcd-current.txt in the data folder, one "name value" a line (a Windows 11 entry at first).
Imports System.IO

Module Bcdedit

    Friend Function Run(args As String()) As Integer
        Dim store = Path.Combine(Program.DataFolder, "bcd-current.txt")
        If Not File.Exists(store) Then File.WriteAllLines(store, {"identifier {current}", "device partition=C:", "path \WINDOWS\system32\winload.efi",
            "description Windows 11", "locale en-US", "osdevice partition=C:", "systemroot \WINDOWS", "nx OptIn", "bootmenupolicy Standard"})
        Dim entry = File.ReadAllLines(store).Select(Function(l) l.Split({" "c}, 2)).ToList()
        Dim words = args.Select(Function(a) a.ToLowerInvariant()).ToList()
        If words.Count = 0 OrElse words(0) = "/enum" Then
            Console.WriteLine(vbCrLf & "Windows Boot Loader" & vbCrLf & "-------------------")
            For Each setting In entry
                Console.WriteLine(setting(0).PadRight(24) & setting(1))
            Next
            Return 0
        End If
        If words(0) = "/set" AndAlso words.Count = 4 AndAlso words(1) = "{current}" Then
            entry.RemoveAll(Function(s) s(0).Equals(words(2), StringComparison.OrdinalIgnoreCase))
            entry.Add({words(2), args(3)})
            File.WriteAllLines(store, entry.Select(Function(s) s(0) & " " & s(1)))
            Console.WriteLine("The operation completed successfully.")
            Return 0
        End If
        Console.Error.WriteLine("The parameter is incorrect.")
        Return 1
    End Function

End Module
