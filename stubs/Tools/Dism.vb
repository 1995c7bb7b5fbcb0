' Stand-in for Dism.exe on the stand-in PC: /online /cleanup-image /restorehealth draws DISM's
' progress bar and repairs the component store, as DISM does with Windows Update as its source;
' /online /export-driver /destination:<folder> copies the stand-in PC's third-party driver packages
' (driverstore.txt in the data folder, "published name<TAB>original name" a line; a first run saves
' three) each into a folder of its own there, reporting each as DISM does.
Imports System.IO

Module Dism

    Friend Function Run(args As String()) As Integer
        Dim words = args.Select(Function(a) a.ToLowerInvariant()).ToList()
        Console.WriteLine(vbCrLf & "Deployment Image Servicing and Management tool" & vbCrLf & "Version: 10.0.22621.2792" & vbCrLf & vbCrLf & "Image Version: 10.0.22631.4890" & vbCrLf)
        If words.Contains("/online") AndAlso words.Contains("/restorehealth") Then Return RestoreHealth()
        If words.Contains("/online") AndAlso words.Contains("/export-driver") Then Return ExportDrivers(args)
        Console.WriteLine("Error: 87" & vbCrLf & vbCrLf & "The option is unknown.")
        Return 87
    End Function

    Private Function RestoreHealth() As Integer
        For percent = 0 To 100 Step 10
            Console.Write(vbCr & "[" & New String("="c, percent \ 4).PadRight(25) & percent.ToString("0.0", Globalization.CultureInfo.InvariantCulture) & "%" & New String(" "c, 25) & "]")
        Next
        Console.WriteLine(vbCrLf & "The restore operation completed successfully." & vbCrLf & "The operation completed successfully.")
        Return 0
    End Function

    Private Function ExportDrivers(args As String()) As Integer
        Dim store = Path.Combine(Program.DataFolder, "driverstore.txt")
        If Not File.Exists(store) Then File.WriteAllLines(store, {"oem0.inf" & vbTab & "iigd_dch.inf", "oem1.inf" & vbTab & "rt640x64.inf", "oem2.inf" & vbTab & "netwtw08.inf"})
        Dim destination = String.Join(" ", args).Split({"/destination:"}, StringSplitOptions.None).Last().Trim().Trim(""""c)
        Dim drivers = File.ReadAllLines(store).Where(Function(l) l.Length > 0).Select(Function(l) l.Split(ControlChars.Tab)).ToList()
        For i = 0 To drivers.Count - 1
            Dim folder = Directory.CreateDirectory(Path.Combine(destination, drivers(i)(1) & "_amd64")).FullName
            File.WriteAllText(Path.Combine(folder, drivers(i)(1)), "; " & drivers(i)(1) & " (" & drivers(i)(0) & " in the driver store)")
            Console.WriteLine("Exporting " & (i + 1) & " of " & drivers.Count & " - " & drivers(i)(0) & ": The driver package successfully exported.")
        Next
        Console.WriteLine("The operation completed successfully.")
        Return 0
    End Function

End Module
