' Stand-in for manage-bde.exe's key-protector switches (-protectors -enable|-disable <volume>
' [-RebootCount n]): the stand-in PC's BitLocker protection is turned on or off through the
' PowerShell stand-in's Resume-/Suspend-BitLocker, which keep it in the PC's data, and the answer
' is in manage-bde's layout.
Module Manage_bde

    Friend Function Run(args As String()) As Integer
        Dim words = args.Select(Function(a) a.ToLowerInvariant()).ToList()
        Dim enable = words.Contains("-enable")
        Console.WriteLine("BitLocker Drive Encryption: Configuration Tool" & vbCrLf)
        If words.Count < 3 OrElse words(0) <> "-protectors" OrElse Not (enable OrElse words.Contains("-disable")) Then
            Console.WriteLine("ERROR: An invalid combination of parameters was specified.")
            Return -1
        End If
        Dim volume = words.First(Function(w) w.EndsWith(":")).ToUpperInvariant()
        Dim exitCode = Powershell.Run({"-Command", "$null = " & If(enable, "Resume", "Suspend") & "-BitLocker -MountPoint '" & volume & "'"})
        If exitCode = 0 Then Console.WriteLine("Key protectors are " & If(enable, "enabled", "disabled") & " for volume " & volume & ".")
        Return exitCode
    End Function

End Module
