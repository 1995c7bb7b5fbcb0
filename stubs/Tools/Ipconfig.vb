' Stand-in for ipconfig.exe's /release, /renew and /flushdns, answering in ipconfig's layout
' (errors on standard error).
' Whether the stand-in PC's adapters have given up their DHCP lease is kept in the data folder
' (ipconfig-released is there while they have): releasing them again fails, as on Windows.
Imports System.IO

Module Ipconfig

    Friend Function Run(args As String()) As Integer
        Dim released = Path.Combine(Program.DataFolder, "ipconfig-released")
        Console.WriteLine(vbCrLf & "Windows IP Configuration" & vbCrLf)
        Select Case If(args.FirstOrDefault(), "").ToLowerInvariant()
            Case "/flushdns"
                Console.WriteLine("Successfully flushed the DNS Resolver Cache.")
            Case "/release"
                If File.Exists(released) Then
                    Console.Error.WriteLine("The operation failed as no adapter is in the state permissible for" & vbCrLf & "this operation.")
                    Return 1
                End If
                File.WriteAllText(released, "")
            Case "/renew"
                File.Delete(released)
            Case Else
                Console.Error.WriteLine("Error: unrecognized or incomplete command line.")
                Return 1
        End Select
        Return 0
    End Function

End Module
