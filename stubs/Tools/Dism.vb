' Stand-in for Dism.exe on the stand-in PC: /online /cleanup-image /restorehealth draws DISM's
' progress bar and repairs the component store, as DISM does with Windows Update as its source.
Module Dism

    Friend Function Run(args As String()) As Integer
        Dim words = args.Select(Function(a) a.ToLowerInvariant()).ToList()
        Console.WriteLine(vbCrLf & "Deployment Image Servicing and Management tool" & vbCrLf & "Version: 10.0.22621.2792" & vbCrLf & vbCrLf & "Image Version: 10.0.22631.4890" & vbCrLf)
        If words.Contains("/online") AndAlso words.Contains("/restorehealth") Then Return RestoreHealth()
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

End Module
