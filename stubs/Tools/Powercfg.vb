' Stand-in for powercfg.exe /batteryreport /output <file>: writes the battery report (HTML) for the
' batteries of the stand-in PC (Win32_Battery in pc.json, read through the PowerShell stand-in's
' CIM access); with no battery it fails as powercfg does.
Imports System.IO

Module Powercfg

    Friend Function Run(args As String()) As Integer
        Dim report = Array.FindIndex(args, Function(a) a.Equals("/batteryreport", StringComparison.OrdinalIgnoreCase))
        If report < 0 Then Return 0
        Dim output = Array.FindIndex(args, Function(a) a.Equals("/output", StringComparison.OrdinalIgnoreCase))
        Dim file = If(output >= 0 AndAlso output + 1 < args.Length, args(output + 1), Path.Combine(Environment.CurrentDirectory, "battery-report.html"))
        Dim batteries = Powershell.Cim("", "SELECT * FROM Win32_Battery")
        If batteries.Count = 0 Then
            Console.Error.WriteLine("Unable to perform operation. The battery report could not be generated: no batteries were found.")
            Return 1
        End If
        Dim rows = batteries.Select(Function(b) "<tr><td>" & Net.WebUtility.HtmlEncode(CStr(b("Name"))) & "</td><td>" & CStr(b("EstimatedChargeRemaining")) & " %</td><td>" & CStr(b("Status")) & "</td></tr>")
        IO.File.WriteAllText(file, "<html><head><title>Battery report</title></head><body><h1>Battery report</h1><table><tr><th>NAME</th><th>CHARGE</th><th>STATUS</th></tr>" &
                             String.Concat(rows) & "</table></body></html>")
        Console.WriteLine("Battery life report saved to file path " & Path.GetFullPath(file) & ".")
        Return 0
    End Function

End Module
