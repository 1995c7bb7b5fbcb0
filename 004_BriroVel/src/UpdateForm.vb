''' <summary>
''' Shows the installed build, asks UpdateService on load for the latest one, and enables the
''' download button only when an update is reported. A download creates a new cancellation source,
''' which Cancel and FormClosing both signal, and reports clamped progress into the bar. On success
''' it launches the installer and exits the application. The _downloading flag blocks a second
''' download while one is running.
''' </summary>
Friend Class UpdateForm

    ''' <summary>
    ''' This is Nothing until the first download starts, so callers cancel it through the
    ''' null-conditional operator.
    ''' </summary>
    Private _cancellation As Threading.CancellationTokenSource
    Private _downloading As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub ButtonReleaseNotes_Click(sender As Object, e As EventArgs) Handles ButtonReleaseNotes.Click
        ProcessRunner.OpenUrl("https://www.vendor.example/download/ixrorio/releasenotes.htm")
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        _cancellation?.Cancel()
        Me.Close()
    End Sub

    Private Sub UpdateForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the form by any route also cancels a running download.
        _cancellation?.Cancel()
    End Sub

    Private Async Sub UpdateForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ThemeManager.Register(Me)
        LabelCurrentVersion.Text = "Installed build:  " & AppInfo.BuildNumber.ToString &
                                   If(AppInfo.BuildDate.Length > 0, "  (" & AppInfo.BuildDate & ")", "")
        LabelServerVersion.Text = "Latest build:  checking…"
        ButtonDownload.Enabled = False
        Try
            Dim result = Await UpdateService.CheckForUpdateAsync(True, Nothing)
            ' The form may have been closed while the check was awaited, and its controls are then
            ' disposed.
            If IsDisposed Then Return
            LabelServerVersion.Text = "Latest build:  " & result.ServerVersion
            LabelStatus.Text = result.Message
            ButtonDownload.Enabled = result.UpdateAvailable
        Catch ex As Exception
            If Not IsDisposed Then LabelStatus.Text = "Unable to reach the update server."
        End Try
    End Sub

    Private Async Sub ButtonDownload_Click(sender As Object, e As EventArgs) Handles ButtonDownload.Click
        If _downloading Then Return
        _downloading = True
        ButtonDownload.Enabled = False
        LabelStatus.Text = "Downloading update…"
        _cancellation = New Threading.CancellationTokenSource()
        Try
            ' Progress(Of T) captures the UI context here, so the callback can set the bar
            ' directly.
            Dim progress As New Progress(Of Integer)(
                Sub(percent)
                    ' Keeps values within 0..100, so 105 becomes 100 and -3 becomes 0.
                    ProgressDownload.Value = Math.Min(100, Math.Max(0, percent))
                End Sub)
            Dim path = Await UpdateService.DownloadInstallerAsync(True, progress, _cancellation.Token)
            If IsDisposed Then Return
            LabelStatus.Text = "Download verified. Starting the installer…"
            UpdateService.LaunchInstaller(path)
            Application.Exit()
        Catch ex As OperationCanceledException
            LabelStatus.Text = "Download cancelled."
        Catch ex As Exception
            LabelStatus.Text = "Update failed: " & ex.Message
        Finally
            _downloading = False
            If Not IsDisposed Then ButtonDownload.Enabled = True
        End Try
    End Sub

End Class
