Partial Class DownloadProgressForm
    Inherits System.Windows.Forms.Form

    Private ReadOnly _bar As ProgressBar

End Class
