' Stand-in for slmgr (the Windows software licensing script, run through cmd): -cpky clears the
' product key from the registry as Windows does (the DigitalProductId values under
' HKLM\SOFTWARE\Microsoft\Windows NT\CurrentVersion go); -upk, -rilc and the rest are recorded only.
Imports Microsoft.Win32

Module Slmgr

    Friend Function Run(args As String()) As Integer
        If args.Length = 0 OrElse Not {"-cpky", "/cpky"}.Contains(args(0).ToLowerInvariant()) Then Return 0
        Using key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion", True)
            key?.DeleteValue("DigitalProductId", False)
            key?.DeleteValue("DigitalProductId4", False)
        End Using
        Console.WriteLine("Product key from registry cleared successfully.")
        Return 0
    End Function

End Module
