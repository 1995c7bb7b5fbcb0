' Stand-in for defrag.exe (Windows' drive optimizer), answering "defrag X: <switches>" in its own
' layout for the stand-in PC's volumes (Win32_LogicalDisk in the stand-in PC's pc.json, read
' through the WMI stand-in beside this program): /a analyses, /l retrims, /b and /x optimise,
' /w and /f defragment. A drive the PC has not is an error, as on Windows.
Imports System.IO

Module Defrag

    Friend Function Run(args As String()) As Integer
        Console.WriteLine("Microsoft Drive Optimizer" & vbCrLf & "Copyright (c) Microsoft Corp." & vbCrLf)
        Dim drive = args.FirstOrDefault(Function(a) a.EndsWith(":")).ToUpperInvariant()
        Dim here = AppDomain.CurrentDomain.BaseDirectory
        Dim wmi = {Path.Combine(here, "Wmi.dll"), Path.Combine(here, "..", "..", "..", "Wmi", "bin", "Debug", "Wmi.dll")}.First(AddressOf File.Exists)
        Dim pc = Activator.CreateInstance(Reflection.Assembly.LoadFrom(wmi).GetType("StandInPc"))
        Dim volume = DirectCast(pc.Query("root/cimv2", "SELECT * FROM Win32_LogicalDisk WHERE DeviceID = '" & drive & "'"), IEnumerable).Cast(Of Object).FirstOrDefault()
        If volume Is Nothing Then
            Console.WriteLine("The volume could not be found. (0x89000008)")
            Return -2000000000 - 8
        End If
        Dim switches = String.Join(" ", args.Where(Function(a) a.StartsWith("/")).Select(Function(a) a.ToLowerInvariant()))
        Dim task = If(switches.Contains("/a"), "Analysis", If(switches.Contains("/l"), "Retrim", If(switches.Contains("/b"), "Boot optimization",
                      If(switches.Contains("/x"), "Free space consolidation", "Defragmentation"))))
        Console.WriteLine("Invoking " & task.ToLowerInvariant() & " on " & CStr(volume("VolumeName")) & " (" & drive & ")..." & vbCrLf)
        Console.WriteLine(vbTab & task & ":  100% complete." & vbCrLf)
        Console.WriteLine("The operation completed successfully." & vbCrLf & vbCrLf & "Post Defragmentation Report:" & vbCrLf)
        Console.WriteLine(vbTab & "Volume Information:")
        Console.WriteLine(vbTab & vbTab & "Volume size                 = " & (CLng(volume("Size")) / 1024 ^ 3).ToString("0.00") & " GB")
        Console.WriteLine(vbTab & vbTab & "Free space                  = " & (CLng(volume("FreeSpace")) / 1024 ^ 3).ToString("0.00") & " GB")
        Console.WriteLine(vbTab & vbTab & "Total fragmented space      = 0%" & vbCrLf)
        Console.WriteLine(vbTab & "You do not need to defragment this volume.")
        Return 0
    End Function

End Module
