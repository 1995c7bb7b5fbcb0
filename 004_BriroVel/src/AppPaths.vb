Imports System.IO

''' <summary>
''' Where BriroVel keeps and finds its files. The shared config folder and its files are the
''' tray's (JalraRen.AppPaths), so every program of the suite reads the same ones; the notes,
''' desktop, download and suite-program paths are BriroVel's own.
''' </summary>
Friend Module AppPaths

    Friend ReadOnly Property ConfigDirectory As String
        Get
            Return JalraRen.AppPaths.ConfigDirectory
        End Get
    End Property

    Friend ReadOnly Property ConfigFile As String
        Get
            Return JalraRen.AppPaths.ConfigFile
        End Get
    End Property

    Friend ReadOnly Property ServerDataFile As String
        Get
            Return JalraRen.AppPaths.ServerDataFile
        End Get
    End Property

    Friend ReadOnly Property LogFile As String
        Get
            Return JalraRen.AppPaths.LogFile
        End Get
    End Property

    Friend Sub EnsureConfigDirectory()
        JalraRen.AppPaths.EnsureConfigDirectory()
    End Sub

    ''' <summary>The Notes page's text, kept beside the config file.</summary>
    Friend ReadOnly Property NotesFile As String
        Get
            Return Path.Combine(ConfigDirectory, "IXRORIONotes.txt")
        End Get
    End Property

    ''' <summary>
    ''' The desktop folder Windows records for this account, whether or not it is there; "" when
    ''' none is recorded.
    ''' </summary>
    Friend Function ShellDesktop() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory, Environment.SpecialFolderOption.DoNotVerify)
    End Function

    ''' <summary>Whether the folder takes a new file: a probe file is written there and removed.</summary>
    Friend Function Accepts(folder As String) As Boolean
        Dim probe = Path.Combine(folder, "Calsarex check " & Guid.NewGuid().ToString("N").Substring(0, 8) & ".tmp")
        Try
            File.WriteAllText(probe, "")
            File.Delete(probe)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The desktop to save to: the one Windows records when it takes a new file, else the local
    ''' desktop in the user profile, else the profile itself. Callers compare with ShellDesktop to
    ''' tell the customer when a file went elsewhere.
    ''' </summary>
    Friend ReadOnly Property DesktopDirectory As String
        Get
            Dim profile = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
            For Each candidate In {ShellDesktop(), Path.Combine(profile, "Desktop")}
                If candidate.Length > 0 AndAlso Accepts(candidate) Then Return candidate
            Next
            Return profile
        End Get
    End Property

    ''' <summary>The named download folder on the desktop BriroVel saves to (DesktopDirectory).</summary>
    Friend Function DownloadRoot(folderName As String) As String
        Return Path.Combine(DesktopDirectory, folderName)
    End Function

    ''' <summary>
    ''' The full path of one of the suite's programs, looked for where the suite installs (this
    ''' program's folder, its parent, Program Files\Calsarex Computers[\IXRORIO]); Nothing when
    ''' it isn't there.
    ''' </summary>
    Friend Function FindSuiteExe(exeName As String) As String
        For Each folder In JalraRen.IxrorioLauncher.SearchFolders()
            Dim candidate = Path.Combine(folder, exeName)
            If File.Exists(candidate) Then Return candidate
        Next
        Return Nothing
    End Function

End Module
