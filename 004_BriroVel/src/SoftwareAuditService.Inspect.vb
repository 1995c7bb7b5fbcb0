Imports System.IO

Partial Friend Module SoftwareAuditService

    ' ── Java and the Visual C++ runtime ────────────────────────────────────
    ' Found the way Software Upgrades finds them (InstalledSoftware's probes), and published under
    ' the same database keys.

    ''' <summary>The newest java.exe under Program Files\Java (Program Files (x86)\Java for x86).</summary>
    Private Function InspectJava(serverData As IniFile, x64 As Boolean) As SoftwareStatus
        Return Rate("Oracle Java " & If(x64, "x64", "x86"), If(x64, "JAVAX64", "JAVAX86"),
                    InstalledSoftware.ScanForVersion({Path.Combine(If(x64, ProgramFiles, ProgramFilesX86), "Java")}, {"bin\java.exe", "java.exe", "jre\bin\java.exe"}), serverData)
    End Function

    ''' <summary>The Visual C++ 2015 and later runtime, as its installer records it under VC\Runtimes.</summary>
    Private Function InspectVcRuntime(serverData As IniFile, x64 As Boolean) As SoftwareStatus
        Dim keys = If(x64, {"SOFTWARE\Microsoft\VisualStudio\14.0\VC\Runtimes\X64"},
                           {"SOFTWARE\WOW6432Node\Microsoft\VisualStudio\14.0\VC\Runtimes\X86", "SOFTWARE\Microsoft\VisualStudio\14.0\VC\Runtimes\X86"})
        Return Rate("Microsoft Visual C++ Redistributable " & If(x64, "x64", "x86"), If(x64, "MSRUNX64C", "MSRUNX86C"),
                    InstalledSoftware.RuntimeRegistryVersion(keys), serverData)
    End Function

    ''' <summary>As Inspect does for a catalog entry, from a version already found ("" = not installed).</summary>
    Private Function Rate(name As String, keyPrefix As String, installedText As String, serverData As IniFile) As SoftwareStatus
        Dim status As New SoftwareStatus With {.Name = name, .State = SoftwareState.NotInstalled}
        Dim installed = ParseVersion(installedText)
        If installed Is Nothing Then Return status
        status.InstalledVersion = installed.ToString()
        Dim available = ReadPublishedVersion(serverData, keyPrefix)
        status.AvailableVersion = If(available?.ToString(), "")
        status.State = If(available Is Nothing, SoftwareState.UpToDate, Compare(installed, available))
        Return status
    End Function

    ''' <summary>The newest file version among the listed files that exist; Nothing when none does.</summary>
    Private Function DetectFileVersion(exePaths As String()) As Version
        Dim newest As Version = Nothing
        For Each exePath In exePaths
            If Not File.Exists(exePath) Then Continue For
            Dim info = FileVersionInfo.GetVersionInfo(exePath)
            Dim found As New Version(info.FileMajorPart, info.FileMinorPart, info.FileBuildPart, info.FilePrivatePart)
            If newest Is Nothing OrElse found > newest Then newest = found
        Next
        Return newest
    End Function

End Module
