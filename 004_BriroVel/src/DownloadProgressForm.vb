Imports System.IO

''' <summary>
''' Small themed modal that downloads a third-party support/diagnostic tool.
''' Shows a "Downloading... (a third-party tool)" notice and delegates the
''' download to <see cref="SystemToolsService.DownloadToolAsync"/>.
''' </summary>
Partial Friend Class DownloadProgressForm
    Inherits Form

    ''' <summary>
    ''' These are passed to the download only after the form is shown.
    ''' </summary>
    Private ReadOnly _url As String
    Private ReadOnly _fileName As String

    ''' <summary>True once the download completed; False if it threw.</summary>
    Friend Success As Boolean

    ''' <summary>Full path of the downloaded file on success.</summary>
    Friend SavedPath As String

    Public Sub New(url As String, fileName As String, friendlyName As String)
        _url = url
        _fileName = fileName

        Text = "IXRORIO | Downloading"
        FormBorderStyle = FormBorderStyle.FixedDialog
        ' Without a control box the user cannot close the form from the title bar. Only OnShown
        ' closes it.
        ControlBox = False
        ShowIcon = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(440, 116)

        Dim info As New Label With {
            .AutoSize = False,
            .Location = New Point(20, 18),
            .Size = New Size(400, 44),
            .Text = "Downloading " & friendlyName & " (a third-party tool)…" & vbCrLf &
                    "It will open automatically when the download finishes."
        }

        ' Marquee: there is no progress value to show.
        _bar = New ProgressBar With {
            .Location = New Point(20, 72),
            .Size = New Size(400, 20),
            .Style = ProgressBarStyle.Marquee,
            .MarqueeAnimationSpeed = 30
        }

        Controls.Add(info)
        Controls.Add(_bar)
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ThemeManager.Register(Me)
    End Sub

    ''' <summary>
    ''' The download starts once the form is visible. Success and SavedPath are set before Close, so
    ''' a ShowDialog caller can read them after it returns.
    ''' </summary>
    Protected Overrides Async Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        Try
            SavedPath = Await SystemToolsService.DownloadToolAsync(_url, _fileName)
            Success = True
        Catch
            ' Any exception counts as failure. In that case SavedPath is left unassigned.
            Success = False
        End Try
        Close()
    End Sub

End Class
