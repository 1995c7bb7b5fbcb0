' Stand-in for the Visual C++ x64 runtime installer the software database offers (vc_redist_x64.exe,
' served by the server stand-in): a run installs runtime 14.44.35211.0, the version the database
' publishes (MSRUNX64C.TXT), by writing it where Windows records it and Software Upgrades reads it.
Imports Microsoft.Win32

Module vc_redist_x64

    Public Function Run(args As String()) As Integer
        Using key = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\VisualStudio\14.0\VC\Runtimes\X64")
            key.SetValue("Installed", 1)
            key.SetValue("Major", 14)
            key.SetValue("Minor", 44)
            key.SetValue("Bld", 35211)
            key.SetValue("Rbld", 0)
            key.SetValue("Version", "v14.44.35211.00")
        End Using
        Return 0
    End Function

End Module
