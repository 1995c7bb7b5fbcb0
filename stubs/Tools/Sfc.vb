' Stand-in for sfc.exe /scannow on the stand-in PC: the damaged protected files are those listed
' in damaged-files.txt in the data folder (none when it is absent); the scan reports its
' verification progress, then repairs them (emptying the list) or finds no integrity violations,
' in sfc's own words.
Imports System.IO

Module Sfc

    Friend Function Run(args As String()) As Integer
        If Not args.Any(Function(a) a.Equals("/scannow", StringComparison.OrdinalIgnoreCase)) Then
            Console.WriteLine("Microsoft (R) Windows (R) Resource Checker Version 6.0" & vbCrLf & "Usage: sfc [/SCANNOW]")
            Return 0
        End If
        Dim list = Path.Combine(Program.DataFolder, "damaged-files.txt")
        Dim damaged = If(File.Exists(list), File.ReadAllLines(list).Where(Function(l) l.Trim().Length > 0).ToArray(), New String() {})
        Console.WriteLine(vbCrLf & "Beginning system scan.  This process will take some time." & vbCrLf & vbCrLf & "Beginning verification phase of system scan.")
        For percent = 0 To 100 Step 20
            Console.Write(vbCr & "Verification " & percent & "% complete.")
        Next
        Console.WriteLine(vbCrLf)
        If damaged.Length = 0 Then
            Console.WriteLine("Windows Resource Protection did not find any integrity violations.")
        Else
            File.WriteAllText(list, "")
            Console.WriteLine("Windows Resource Protection found corrupt files and successfully repaired them." & vbCrLf &
                              "For online repairs, details are included in the CBS log file located at" & vbCrLf & "windir\Logs\CBS\CBS.log.")
        End If
        Return 0
    End Function

End Module
