' Stand-in for netsh.exe's saved Wi-Fi profiles (netsh wlan show profiles, show profile name=…
' key=clear, delete profile name=…), answering in netsh's own layout. The stand-in PC's profiles
' are kept in wlan-profiles.txt in the data folder, one "name<TAB>key" a line (an empty key is an
' open network); a first run saves three. winsock reset and int ip reset answer as netsh does;
' every other netsh command succeeds silently.
Imports System.IO

Module Netsh

    Friend Function Run(args As String()) As Integer
        Dim store = Path.Combine(Program.DataFolder, "wlan-profiles.txt")
        If Not File.Exists(store) Then File.WriteAllLines(store, {"Home Wi-Fi" & vbTab & "correct horse battery", "ValdeTia" & vbTab & "shop-bench-2024", "ValdeTia Guest" & vbTab})
        Dim profiles = File.ReadAllLines(store).Where(Function(l) l.Length > 0).Select(Function(l) l.Split(ControlChars.Tab)).ToList()
        Dim words = args.Select(Function(a) a.ToLowerInvariant()).ToList()
        If String.Join(" ", words) = "winsock reset" Then
            Console.WriteLine(vbCrLf & "Successfully reset the Winsock Catalog." & vbCrLf & "You must restart the computer in order to complete the reset.")
        ElseIf String.Join(" ", words) = "int ip reset" Then
            Console.WriteLine("Resetting Global, OK!" & vbCrLf & "Resetting Interface, OK!" & vbCrLf & "Restart the computer to complete this action.")
        End If
        If words.Count < 2 OrElse words(0) <> "wlan" Then Return 0

        If words(1) = "show" AndAlso words.Count = 3 AndAlso words(2) = "profiles" Then
            Console.WriteLine("Profiles on interface Wi-Fi:" & vbCrLf & vbCrLf & "Group policy profiles (read only)" & vbCrLf &
                              "---------------------------------" & vbCrLf & "    <None>" & vbCrLf & vbCrLf & "User profiles" & vbCrLf & "-------------")
            For Each profile In profiles
                Console.WriteLine("    All User Profile     : " & profile(0))
            Next
            Return 0
        End If

        ' The profile is "name=X" (quotes already taken off by the command line) or the bare words after "profile".
        Dim name = String.Join(" ", args.Skip(3).Where(Function(a) Not a.StartsWith("key=", StringComparison.OrdinalIgnoreCase)))
        If name.StartsWith("name=", StringComparison.OrdinalIgnoreCase) Then name = name.Substring(5)
        name = name.Trim(""""c)
        Dim found = profiles.FirstOrDefault(Function(p) p(0).Equals(name, StringComparison.OrdinalIgnoreCase))
        If found Is Nothing Then
            Console.WriteLine("Profile """ & name & """ is not found on the system.")
            Return 1
        End If

        If words(1) = "delete" Then
            profiles.Remove(found)
            File.WriteAllLines(store, profiles.Select(Function(p) String.Join(vbTab, p)))
            Console.WriteLine("Profile """ & found(0) & """ is deleted from interface ""Wi-Fi"".")
            Return 0
        End If

        Dim key = If(found.Length > 1, found(1), "")
        Console.WriteLine("Profile " & found(0) & " on interface Wi-Fi:" & vbCrLf &
                          "=======================================================================" & vbCrLf &
                          "Applied: All User Profile" & vbCrLf & vbCrLf & "Profile information" & vbCrLf & "-------------------" & vbCrLf &
                          "    Version                : 1" & vbCrLf & "    Type                   : Wireless LAN" & vbCrLf &
                          "    Name                   : " & found(0) & vbCrLf & vbCrLf & "Security settings" & vbCrLf & "-----------------" & vbCrLf &
                          "    Authentication         : " & If(key.Length > 0, "WPA2-Personal", "Open") & vbCrLf &
                          "    Security key           : " & If(key.Length > 0, "Present", "Absent"))
        If key.Length > 0 AndAlso words.Contains("key=clear") Then Console.WriteLine("    Key Content            : " & key)
        Return 0
    End Function

End Module
