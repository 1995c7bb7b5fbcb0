' Stand-in for winget.exe (Windows Package Manager): upgrade, search, install, uninstall and list,
' answering in winget's own table and progress layout. The stand-in PC's packages are kept in
' winget-packages.txt in the data folder, one "name|id|installed version|available version|source"
' a line (an empty installed version is a package the catalogue offers that isn't installed); a
' first run saves a few.
Imports System.IO

Module Winget

    Friend Function Run(args As String()) As Integer
        Dim store = Path.Combine(Program.DataFolder, "winget-packages.txt")
        ' A first run writes five packages, but a store that later loses every line is not
        ' reseeded, since only the file's absence triggers the seed.
        If Not File.Exists(store) Then File.WriteAllLines(store, {"Mozilla Firefox (x64 en-US)|Mozilla.Firefox|128.0.3|131.0.2|winget",
            "7-Zip 23.01 (x64)|7zip.7zip|23.01|24.08|winget", "Notepad++ (64-bit x64)|Notepad++.Notepad++|8.6.9|8.6.9|winget",
            "VLC media player|VideoLAN.VLC||3.0.21|winget", "WhatsApp|9NKSQGP7F2NH||Unknown|msstore"})
        Dim packages = File.ReadAllLines(store).Where(Function(l) l.Contains("|")).Select(Function(l) l.Split("|"c)).ToList()
        Dim verb = If(args.Length > 0, args(0).ToLowerInvariant(), "")
        Dim id = Value(args, "--id")
        Dim source = Value(args, "--source")
        ' Install and upgrade find a package only through --id here, whereas real winget also
        ' accepts a positional query or --name.
        Dim package = packages.FirstOrDefault(Function(p) p(1).Equals(id, StringComparison.OrdinalIgnoreCase))

        Select Case If(verb = "upgrade" AndAlso id Is Nothing, "list-upgrades", verb)
            Case "list-upgrades"
                Dim found = packages.Where(Function(p) p(2) <> "" AndAlso p(2) <> p(3)).ToList()
                If found.Count = 0 Then Console.WriteLine("No installed package found matching input criteria.") : Return 0
                Table({"Name", "Id", "Version", "Available", "Source"}, found.Select(Function(p) {p(0), p(1), p(2), p(3), p(4)}))
                Console.WriteLine(found.Count & If(found.Count = 1, " upgrade available.", " upgrades available."))
            Case "search"
                Dim query = If(args.Length > 1, args(1), "")
                ' Without --source only winget-source packages are searched, whereas real winget
                ' search covers every configured source, msstore included.
                Dim found = packages.Where(Function(p) p(4).Equals(If(source, "winget"), StringComparison.OrdinalIgnoreCase) AndAlso
                                               (p(0) & " " & p(1)).IndexOf(query, StringComparison.OrdinalIgnoreCase) >= 0).ToList()
                If found.Count = 0 Then Console.WriteLine("No package found matching input criteria.") : Return -1978335212
                Table({"Name", "Id", "Version", "Match", "Source"}, found.Select(Function(p) {p(0), p(1), p(3), "", p(4)}))
            Case "list"
                ' List needs --id here and fails without it, whereas real winget list with no
                ' arguments shows every installed package.
                If package Is Nothing OrElse package(2) = "" Then Console.WriteLine("No installed package found matching input criteria.") : Return -1978335212
                Table({"Name", "Id", "Version", "Available", "Source"}, {New String() {package(0), package(1), package(2), If(package(2) = package(3), "", package(3)), package(4)}})
            Case "upgrade", "install"
                If package Is Nothing Then Console.WriteLine("No package found matching input criteria.") : Return -1978335212
                If verb = "upgrade" AndAlso package(2) = package(3) Then Console.WriteLine("No available upgrade found.") : Return -1978335189
                Console.WriteLine("Found " & package(0) & " [" & package(1) & "] Version " & package(3))
                Console.WriteLine("This application is licensed to you by its owner.")
                ' Nothing is downloaded or run: the bar is printed three times and the installed
                ' version is set to the available one.
                Console.WriteLine("Downloading https://installers.example/" & package(1) & ".exe")
                For Each done In {"1.00", "2.50", "4.00"}
                    Console.Write(vbCr & "  ██████████████████████████████  " & done & " MB / 4.00 MB")
                Next
                Console.WriteLine()
                Console.WriteLine("Successfully verified installer hash")
                Console.WriteLine("Starting package install...")
                Console.WriteLine("Successfully installed")
                package(2) = package(3)
            Case "uninstall"
                If package Is Nothing OrElse package(2) = "" Then Console.WriteLine("No installed package found matching input criteria.") : Return -1978335212
                Console.WriteLine("Found " & package(0) & " [" & package(1) & "]")
                Console.WriteLine("Starting package uninstall...")
                Console.WriteLine("Successfully uninstalled")
                package(2) = ""
        End Select
        File.WriteAllLines(store, packages.Select(Function(p) String.Join("|", p)))
        Return 0
    End Function

    ''' <summary>The value after an option, or Nothing.</summary>
    Private Function Value(args As String(), name As String) As String
        Dim at = Array.FindIndex(args, Function(a) a.Equals(name, StringComparison.OrdinalIgnoreCase))
        Return If(at >= 0 AndAlso at + 1 < args.Length, args(at + 1).Trim(""""c), Nothing)
    End Function

    ''' <summary>Writes a table as winget does: padded columns under a header and a dashed line.</summary>
    Private Sub Table(header As String(), rows As IEnumerable(Of String()))
        Dim all = {header}.Concat(rows).ToList()
        Dim widths = header.Select(Function(h, i) all.Max(Function(r) r(i).Length) + 1).ToArray()
        Dim line = Function(r As String()) String.Concat(r.Select(Function(c, i) c.PadRight(widths(i)))).TrimEnd()
        Console.WriteLine(line(header))
        Console.WriteLine(New String("-"c, widths.Sum()))
        For Each r In all.Skip(1)
            Console.WriteLine(line(r))
        Next
    End Sub

End Module
