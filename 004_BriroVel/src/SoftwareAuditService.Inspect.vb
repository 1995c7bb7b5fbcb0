Imports System.IO

Partial Friend Module SoftwareAuditService

    ' ── Java and the Visual C++ runtime ────────────────────────────────────

    ''' <summary>
    ''' Java installs each version in its own folder under Program Files\Java (or Program Files
    ''' (x86)\Java for 32-bit), so every folder's bin\java.exe is looked at and the newest counts.
    ''' Published as JAVAX64A-D.TXT / JAVAX86A-D.TXT.
    ''' </summary>
    Private Function InspectJava(serverData As IniFile, x64 As Boolean) As SoftwareStatus
        Dim root = Path.Combine(If(x64, ProgramFiles, ProgramFilesX86), "Java")
        Dim exes = If(Directory.Exists(root), Directory.GetDirectories(root).Select(Function(folder) Path.Combine(folder, "bin\java.exe")).ToArray(), Array.Empty(Of String)())
        Return Inspect(New AppDescriptor With {
            .Name = "Oracle Java " & If(x64, "x64", "x86"),
            .IniKeyPrefix = If(x64, "JAVAX64", "JAVAX86"),
            .ExePaths = exes}, serverData)
    End Function

    ''' <summary>
    ''' The Visual C++ 2015 and later runtime is one DLL in the system folder of its bitness
    ''' (System32 for x64, SysWOW64 for x86). Published as MSRUNX64A-D.TXT / MSRUNX86A-D.TXT.
    ''' </summary>
    Private Function InspectVcRuntime(serverData As IniFile, x64 As Boolean) As SoftwareStatus
        Dim folder = Environment.GetFolderPath(If(x64, Environment.SpecialFolder.System, Environment.SpecialFolder.SystemX86))
        Return Inspect(New AppDescriptor With {
            .Name = "Microsoft Visual C++ Redistributable " & If(x64, "x64", "x86"),
            .IniKeyPrefix = If(x64, "MSRUNX64", "MSRUNX86"),
            .ExePaths = {Path.Combine(folder, "vcruntime140.dll")}}, serverData)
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
