''' <summary>
''' Finds a fixed executable by checking each folder from IxrorioLauncher.SearchFolders in order,
''' skipping any folder whose check throws, and returns the first existing path or Nothing. Launch
''' passes that path to ProcessRunner.LaunchTool and returns False only when no path was found.
''' </summary>
Module SearchLauncher

    Private Const ExeName As String = "Calsarex Search.exe"

    Friend Function FindExe() As String
        For Each folder In IxrorioLauncher.SearchFolders()
            Try
                Dim candidate As String = IO.Path.Combine(folder, ExeName)
                If IO.File.Exists(candidate) Then Return candidate
            Catch : End Try
        Next
        Return Nothing
    End Function

    Friend Function Launch() As Boolean
        Dim exePath As String = FindExe()
        If exePath Is Nothing Then Return False
        ProcessRunner.LaunchTool(exePath)
        Return True
    End Function

End Module
