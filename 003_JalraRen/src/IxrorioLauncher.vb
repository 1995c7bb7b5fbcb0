' Finds and starts an external executable that shares this app's configuration folder. Launch
' first records an optional start page in the shared config file's MAIN section, then searches
' SearchFolders in order for the executable. It starts it plainly if a process of that name
' already runs, elevated otherwise. Launch returns False only when no executable is found.
Imports System.IO

Friend Module IxrorioLauncher

    Private Const ExeName As String = "Calsarex Computers Support.exe"
    Private Const ProcessName As String = "Calsarex Computers Support"

    Friend Const StartPageKey As String = "STARTPAGE"

    Friend Function FindExe() As String
        For Each folder As String In SearchFolders()
            Try
                Dim candidate As String = Path.Combine(folder, ExeName)
                If File.Exists(candidate) Then Return candidate
            Catch ex As Exception
            End Try
        Next
        Return Nothing
    End Function

    Friend Function Launch(Optional startPage As String = Nothing) As Boolean
        If Not String.IsNullOrEmpty(startPage) Then
            Try
                Dim configFile As New IniFile(AppPaths.ConfigFile)
                ' A failure to write the start page is ignored; the program still launches, just
                ' without the requested page.
                configFile.WriteValue("MAIN", StartPageKey, startPage)
            Catch ex As Exception
            End Try
        End If

        Dim exePath As String = FindExe()
        If exePath Is Nothing Then Return False

        ' A declined elevation prompt still returns True, because ProcessRunner returns Nothing
        ' for that case rather than throwing.
        If IsRunning() Then
            ProcessRunner.LaunchTool(exePath)
        Else
            ProcessRunner.LaunchToolElevated(exePath)
        End If
        Return True
    End Function

    Friend Function IsRunning() As Boolean
        Try
            Dim processes() As Process = Process.GetProcessesByName(ProcessName)
            Try
                Return processes.Length > 0
            Finally
                For Each proc As Process In processes
                    proc.Dispose()
                Next
            End Try
        Catch ex As Exception
            Return False
        End Try
    End Function

    Friend Iterator Function SearchFolders() As IEnumerable(Of String)
        Dim appFolder As String = AppContext.BaseDirectory
        Yield appFolder

        ' Trimming the trailing separator makes GetDirectoryName return the parent of the app
        ' folder, e.g. C:\A\B\ gives C:\A, rather than the app folder itself.
        Dim sharedFolder As String = Path.GetDirectoryName(appFolder.TrimEnd(Path.DirectorySeparatorChar))
        If Not String.IsNullOrEmpty(sharedFolder) Then Yield sharedFolder

        For Each root As String In {Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86)}
            If String.IsNullOrEmpty(root) Then Continue For
            Yield Path.Combine(root, "Calsarex Computers")
            Yield Path.Combine(root, "Calsarex Computers", "IXRORIO")
        Next
    End Function

End Module
