' Stand-in for the Windows tools and the shell: this one console program is started from PATH
' under each tool's name (cmd.exe, netsh.exe, ...; CALSAREX_TOOL names it). Every start is
' recorded in calls.log in the data folder; a tool with a module of its own name here (Netsh,
' Powershell, ...) then answers as that tool does, from and into the data folder.
Imports System.IO

Module Program

    ''' <summary>The data folder: CALSAREX_STUBS_DATA, or "data" beside this program.</summary>
    Friend ReadOnly Property DataFolder As String
        Get
            Dim folder = Environment.GetEnvironmentVariable("CALSAREX_STUBS_DATA")
            If String.IsNullOrEmpty(folder) Then folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")
            Directory.CreateDirectory(folder)
            Return folder
        End Get
    End Property

    Function Main(args As String()) As Integer
        Dim name = Path.GetFileNameWithoutExtension(If(Environment.GetEnvironmentVariable("CALSAREX_TOOL"), Environment.GetCommandLineArgs()(0)))
        ' Tools started at the same moment take turns: a lock file made with CreateNew (which
        ' fails while another holds it) keeps one start's line from overwriting another's.
        Dim lockFile = Path.Combine(DataFolder, "calls.lock")
        For attempt = 1 To 200
            Try
                File.Open(lockFile, FileMode.CreateNew).Dispose()
                Exit For
            Catch ex As IOException
                Threading.Thread.Sleep(10)
            End Try
        Next
        File.AppendAllText(Path.Combine(DataFolder, "calls.log"),
                           name & " " & String.Join(" ", args) & Environment.NewLine)
        File.Delete(lockFile)
        Dim tool = Type.GetType("Tools." & name.Replace("-", "_"), False, True)
        If tool Is Nothing Then Return 0
        Return CInt(tool.GetMethod("Run", Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, New Object() {args}))
    End Function

End Module
