Imports System.IO
Imports System.Threading

Module Program

    ' WinForms entry point.
    <STAThread>
    Friend Sub Main()
        ' Enables OS-level visual styling (modern Win10/11 look) and tells WinForms
        ' to use the newer text rendering engine.
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        ' Capture unhandled exceptions (on both the UI thread and any background thread),
        ' write them to a log file so they can be reviewed after the fact, and surface a
        ' friendly message instead of crashing the application.
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
        AddHandler Application.ThreadException, AddressOf OnThreadException
        ' For background-thread exceptions, the process still terminates once this handler
        ' returns.
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnDomainException

        Application.Run(New SearchWindow())
    End Sub

    Friend ReadOnly Property LogPath As String
        Get
            ' The log lives in the per-user app data location and its folder is created on
            ' demand, so it is always present when an error handler needs to write to it.
            Dim app As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Calsarex Computers")
            Directory.CreateDirectory(app)
            Return Path.Combine(app, "AlroRa errors.log")
        End Get
    End Property

    Private Sub OnThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        Report(e.Exception, "UI thread")
    End Sub

    Private Sub OnDomainException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Report(TryCast(e.ExceptionObject, Exception), "Background")
    End Sub

    ' Writes a block of detail about the failure to the error log so it's possible to view - even if it was unable to display to the user
    Private Sub Report(ByVal fault As Exception, ByVal source As String)
        ' A non-Exception ExceptionObject arrives here as Nothing and is neither logged nor shown.
        If fault Is Nothing Then Exit Sub

        Dim location As String = String.Empty
        Dim message As String
        Try
            Dim detail As New Text.StringBuilder
            detail.AppendLine(New String("-"c, 72))
            detail.AppendLine($"{DateTime.Now:yyyy-MM-dd HH:mm:ss}  ({source})")
            detail.AppendLine(fault.ToString())
            detail.AppendLine()

            ' If LogPath throws, location stays empty and the message shows no path.
            location = LogPath
            File.AppendAllText(location, detail.ToString())
        Catch ex As Exception
            ' - ignore these - no where left to go with them.
        End Try

        message = fault.Message
        If location.Length > 0 Then
            message &= Environment.NewLine & Environment.NewLine & "Written to " & location
        End If

        ' Shown only after the log attempt, so the detail reaches the file even if the dialog
        ' fails.
        MessageBox.Show(message, "AlroRa", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

End Module
