''' <summary>
''' A small progress window for the longer System-tab jobs: exporting a System event log,
''' and copying the crash dumps alongside it and zipping them. The work runs on a
''' thread-pool task so this window keeps pumping while it runs; the ZIP job advances the
''' bar as each file lands in the archive. The window closes itself the moment the job
''' completes.
''' </summary>
Friend Class ExportProgressForm
    Inherits Form

    Private Enum Job
        ExportLog
        ZipDumps
    End Enum

    Private ReadOnly _job As Job
    Private ReadOnly _label As Label
    Private ReadOnly _detail As Label
    Private ReadOnly _bar As ProgressBar

    Private _logName As String
    Private _destination As String
    Private _dumps As List(Of SystemToolsService.DumpFile)
    Private _archive As String
    Private _alongside As String
    Private _done As Integer
    Private _failure As Exception

    ''' <summary>What the Export System Log job returned, set just before the form closes.</summary>
    Friend ExportResult As ProcessRunner.ProcessResult

    ''' <summary>What the Copy &amp; Zip job returned, set just before the form closes.</summary>
    Friend ZipResult As SystemToolsService.DumpCopyResult

    Private Sub New(kind As Job, caption As String, detail As String)
        Me._job = kind

        Me.Text = "IXRORIO | Export System Log"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        ' With no control box, the caption offers no close button; OnShown closes the window once
        ' the job ends.
        Me.ControlBox = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(460, 132)

        Me._label = New Label With {
            .AutoSize = False,
            .Location = New Point(20, 18),
            .Size = New Size(420, 20),
            .Font = New Font("Segoe UI Semibold", 9.5F),
            .Text = caption
        }

        Me._detail = New Label With {
            .AutoSize = False,
            .Location = New Point(20, 42),
            .Size = New Size(420, 34),
            .AutoEllipsis = True,
            .Text = detail
        }

        Me._bar = New ProgressBar With {
            .Location = New Point(20, 86),
            .Size = New Size(420, 20),
            .Style = ProgressBarStyle.Marquee,
            .MarqueeAnimationSpeed = 30
        }

        Me.Controls.Add(Me._label)
        Me.Controls.Add(Me._detail)
        Me.Controls.Add(Me._bar)
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ThemeManager.Register(Me)
    End Sub

    ''' <summary>Exports the named System event log to the destination file under the progress window.</summary>
    Friend Shared Function RunExport(ownerWindow As IWin32Window, logName As String, destination As String) As ProcessRunner.ProcessResult
        Using dialog As ExportProgressForm = New ExportProgressForm(Job.ExportLog, "Exporting the System event log…", "This can take a minute on a machine that has been running a long time.")
            ' These fields must be set before ShowDialog, because OnShown reads them once the
            ' window appears.
            dialog._logName = logName
            dialog._destination = destination
            ' ShowDialog returns only after OnShown closes the window. If the job threw, the
            ' caller receives its exception.
            dialog.ShowDialog(ownerWindow)
            If dialog._failure IsNot Nothing Then Throw dialog._failure
            Return dialog.ExportResult
        End Using
    End Function

    ''' <summary>Copies the dumps alongside the log and zips them under the progress window, advancing the bar per file.</summary>
    Friend Shared Function RunZip(ownerWindow As IWin32Window, dumps As List(Of SystemToolsService.DumpFile), archive As String, alongside As String) As SystemToolsService.DumpCopyResult
        Using dialog As ExportProgressForm = New ExportProgressForm(Job.ZipDumps, "Zipping the crash dumps with the log…", "Large dumps take a few minutes. The window closes when it is finished.")
            dialog._dumps = dumps
            dialog._archive = archive
            dialog._alongside = alongside
            dialog.ShowDialog(ownerWindow)
            If dialog._failure IsNot Nothing Then Throw dialog._failure
            Return dialog.ZipResult
        End Using
    End Function

    ''' <summary>The ZIP job's per-step report: moves the bar and the caption to the file in hand.</summary>
    Private Sub Advance(fileName As String)
        ' Progress posts reports asynchronously, so one can still arrive after the window has
        ' closed and been disposed.
        If MyBase.IsDisposed Then Return
        Me._detail.Text = fileName
        Me._done += 1
        ' Values past Maximum would throw. Any extra report only updates the caption.
        If Me._done <= Me._bar.Maximum Then Me._bar.Value = Me._done
    End Sub

    Protected Overrides Async Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)

        Try
            If Me._job = Job.ExportLog Then
                ' Task.Run keeps the work off this thread. The Await resumes here, so the result
                ' is assigned and the window closed on the UI thread.
                Me.ExportResult = Await Task.Run(Function() SystemToolsService.ExportEventLog(Me._logName, Me._destination))

            Else
                ' Switch the bar to a determinate meter the moment the zipping begins:
                ' one step per dump plus the log. Progress posts each report back to this
                ' thread.
                Me._bar.Style = ProgressBarStyle.Blocks
                Me._bar.Minimum = 0
                ' Three dumps give a Maximum of 4, one step for each dump and one for the log. The
                ' floor of 1 keeps the range valid even for an empty list.
                Me._bar.Maximum = Math.Max(1, Me._dumps.Count + 1)
                Me._bar.Value = 0

                ' Progress is created on the UI thread, so Advance runs there no matter which
                ' thread ZipDumpFiles reports from.
                Dim reporter As Progress(Of String) = New Progress(Of String)(AddressOf Me.Advance)

                Me.ZipResult = Await Task.Run(Function() SystemToolsService.ZipDumpFiles(Me._dumps, Me._archive, Me._alongside, reporter))
            End If
        Catch ex As Exception
            Me._failure = ex
        End Try

        ' The job is over; hand the interface back the same instant.
        Me.Close()
    End Sub
End Class
