' Runs one profile's backup from a form and reports on it. On load it builds a bulleted summary,
' sizes the summary card to fit, and starts a background size estimate; when the estimate
' finishes, the summary is rebuilt and laid out again. Start checks the profile, switches to the
' running state, and awaits a BackupRunner that reports back through OnProgress; it then shows the
' outcome and re-enables Start. _running decides what Start, Stop and closing do, and Stop and
' closing both cancel through the shared _cancel source.
Imports System.Drawing.Drawing2D
Imports System.Threading

''' <summary>
''' Run-time window for one profile backup: what the backup will copy (written
''' out in full up front), the size estimate available space is judged against,
''' then progress, a stop button and a log of what happened once it finishes.
''' Closing the window while a backup runs asks first and stops the backup.
''' </summary>
Friend Class BackupRunForm

    ''' <summary>
    ''' The profile is read by the summary, the start checks and the outcome line, and this form
    ''' never changes it.
    ''' </summary>
    Private ReadOnly _profile As BackupProfile

    ''' <summary>
    ''' This is non-Nothing only while RunAsync is being awaited. It is disposed and cleared
    ''' afterwards, so a later Stop or close does nothing through it.
    ''' </summary>
    Private _cancel As CancellationTokenSource
    Private _running As Boolean

    ' Built in Load and rebuilt once the size estimate arrives.
    Private _summaryBody As String = ""

    ''' <summary>
    ''' This becomes the last summary bullet. EstimateSizeAsync replaces the placeholder with the
    ''' estimate or a failure message.
    ''' </summary>
    Private _sizeText As String = "Working out how much space you'll need…"
    Private _sizeCancel As CancellationTokenSource

    Friend Sub New(profile As BackupProfile)
        InitializeComponent()
        _profile = profile
    End Sub

    ''' <summary>
    ''' The summary body must exist before LayoutSummary measures it. The estimate starts last and
    ''' finishes after Load has returned.
    ''' </summary>
    Private Sub BackupRunForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ThemeManager.Register(Me)
        _summaryBody = BuildSummaryBody()
        PanelSummary.BackColor = ThemeManager.Current.WindowBack
        AddHandler PanelSummary.Paint, AddressOf PanelSummary_Paint
        LayoutSummary()

        LabelStatus.Text = "Ready. Press Start Backup to begin."

        EstimateSizeAsync()
    End Sub

    Private Sub LayoutSummary()
        If PanelSummary Is Nothing OrElse IsDisposed Then Return

        ' The 22 left and 16 right margins match textX and the right margin in PanelSummary_Paint.
        ' The measured height matches the painted wrapping only while the two stay equal.
        Dim textWidth As Integer = PanelSummary.Width - 22 - 16

        Dim bodyHeight As Integer
        Using f As New Font("Segoe UI", 9.75F)
            bodyHeight = TextRenderer.MeasureText(_summaryBody, f,
                                                  New Size(textWidth, Integer.MaxValue),
                                                  TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding).Height
        End Using

        ' Paint starts the body at y=40 and subtracts 10 below it, so 52 extra pixels leave the
        ' full measured body visible.
        PanelSummary.Height = bodyHeight + 52
        PanelSummary.Invalidate()

        ' The controls below are stacked from the card's new bottom. The log takes what is left
        ' above ButtonStart, but never less than 70 logical units.
        ProgressBarRun.Top = PanelSummary.Bottom + LogicalToDeviceUnits(16)
        LabelStatus.Top = ProgressBarRun.Bottom + LogicalToDeviceUnits(6)
        LabelDetailsCaption.Top = LabelStatus.Bottom + LogicalToDeviceUnits(8)
        ListLog.Top = LabelDetailsCaption.Bottom + LogicalToDeviceUnits(4)
        ListLog.Height = Math.Max(LogicalToDeviceUnits(70),
                                   ButtonStart.Top - LogicalToDeviceUnits(14) - ListLog.Top)
    End Sub

    ''' <summary>
    ''' Writes out what the backup will copy where as bullet points.
    ''' Word-wrapped to fit the summary card in PanelSummary_Paint.
    ''' </summary>
    Private Function BuildSummaryBody() As String
        ' Only ticked folders count toward the first bullet's number.
        Dim includedCount As Integer = _profile.Folders.Where(Function(f) f.Included).Count()

        Dim bullets As New List(Of String) From {
            $"Copy {includedCount:N0} {If(includedCount = 1, "folder", "folders")} from {_profile.Name} to {_profile.Destination}"
        }

        Dim extras As New List(Of String)
        If _profile.IncludeDrivers Then extras.Add("system drivers")
        If _profile.IncludeRecoveryKey Then extras.Add("encryption recovery key")
        If _profile.IncludeProductKey Then extras.Add("Windows product key")
        If _profile.IncludeWifi Then extras.Add("known Wi-Fi networks")
        If extras.Count > 0 Then
            bullets.Add("Also save the " & String.Join(", ", extras))
        End If

        If _profile.VerifyBackup Then
            bullets.Add("Verify every copied file against the original")
        End If

        bullets.Add(_sizeText)

        ' Bullets are joined with CRLF and each is prefixed by a bullet and three spaces. Lines
        ' that wrap within a bullet are not indented.
        Return String.Join(vbCrLf, bullets.Select(Function(entry) "•   " & entry))
    End Function

    ''' <summary>
    ''' Formats a byte count as a short readable size, such as "1.5 GB".
    ''' </summary>
    Private Shared Function FormatBytes(bytes As Long) As String
        ' For example, 1,610,612,736 bytes is divided three times: 1,572,864, then 1,536, then
        ' 1.5, at index 2, giving "1.5 GB". Values under 1024, including negatives, are shown as
        ' plain bytes.
        If bytes < 1024 Then Return bytes.ToString("N0") & " bytes"

        Dim units() As String = {"KB", "MB", "GB", "TB", "PB"}
        Dim value As Double = bytes
        Dim unitIndex As Integer = -1
        Do
            value /= 1024
            unitIndex += 1
        Loop While value >= 1024 AndAlso unitIndex < units.Length - 1
        Return value.ToString("0.0") & " " & units(unitIndex)
    End Function

    ''' <summary>
    ''' Paints a soft rounded accent panel holding the
    ''' "what this backup will do" summary.
    ''' </summary>
    Private Sub PanelSummary_Paint(sender As Object, e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias

        Dim t = ThemeManager.Current
        ' The width and height are reduced by one so the right and bottom border pixels stay
        ' inside the panel.
        Dim rect = New Rectangle(0, 0, PanelSummary.Width - 1, PanelSummary.Height - 1)

        ' The fill and border both blend the accent with the window background, with the border
        ' using the larger factor. Dark themes use larger factors than light ones.
        Dim fillColor = ShapePainter.Blend(t.Accent, t.WindowBack, If(t.IsDark, 0.24, 0.12))
        Dim borderColor = ShapePainter.Blend(t.Accent, t.WindowBack, If(t.IsDark, 0.5, 0.32))

        Using path = ShapePainter.RoundedPath(rect, 12)
            Using fill As New SolidBrush(fillColor)
                g.FillPath(fill, path)
            End Using
            Using pen As New Pen(borderColor)
                g.DrawPath(pen, path)
            End Using
        End Using

        ' This paints a 6-pixel accent strip down the card's left edge, over the fill.
        Using tabPath = ShapePainter.RoundedPath(New Rectangle(0, 0, 6, PanelSummary.Height - 1), 3)
            Using tabBrush As New SolidBrush(t.Accent)
                g.FillPath(tabBrush, tabPath)
            End Using
        End Using

        Dim textX As Integer = 22
        Dim textWidth As Integer = PanelSummary.Width - textX - 16
        Using headingFont As New Font("Segoe UI Semibold", 10.5F, FontStyle.Bold)
            TextRenderer.DrawText(g, "This backup will", headingFont,
                                   New Rectangle(textX, 14, textWidth, 22),
                                   t.Accent, TextFormatFlags.Left Or TextFormatFlags.NoPadding)
        End Using

        Using bodyFont As New Font("Segoe UI", 9.75F)
            ' The body starts below the 22-pixel heading band that begins at y=14.
            Dim bodyRect = New Rectangle(textX, 40, textWidth, PanelSummary.Height - 40 - 10)
            TextRenderer.DrawText(g, _summaryBody, bodyFont, bodyRect, t.TextPrimary,
                                   TextFormatFlags.Left Or TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding)
        End Using
    End Sub

    ''' <summary>
    ''' Progress(Of T) was created on the UI thread, so this runs there and can touch controls
    ''' directly.
    ''' </summary>
    Private Sub OnProgress(update As BackupProgress)
        If IsDisposed OrElse update Is Nothing Then Return

        ' A Maximum of zero or less means the total is unknown, so the bar switches to marquee.
        ' Otherwise Value is clamped because ProgressBar throws outside its range; for example,
        ' Value 120 with Maximum 100 shows 100.
        If update.Maximum <= 0 Then
            ProgressBarRun.Style = ProgressBarStyle.Marquee
            ProgressBarRun.MarqueeAnimationSpeed = 30
        Else
            ProgressBarRun.Style = ProgressBarStyle.Continuous
            ProgressBarRun.Maximum = update.Maximum
            ProgressBarRun.Value = Math.Max(0, Math.Min(update.Value, update.Maximum))
        End If
        LabelStatus.Text = update.Message
        ThemeManager.SetTextStatus(LabelStatus, ThemeManager.StatusKind.Neutral)
    End Sub

    ''' <summary>
    ''' The bar is filled even when the run was stopped or failed, and the notes replace whatever
    ''' the log held.
    ''' </summary>
    Private Sub ShowOutcome(outcome As BackupOutcome)
        ProgressBarRun.Style = ProgressBarStyle.Continuous
        ProgressBarRun.Value = ProgressBarRun.Maximum

        ListLog.BeginUpdate()
        Try
            ListLog.Items.Clear()
            For Each note In outcome.Notes
                ListLog.Items.Add(note)
            Next
        Finally
            ListLog.EndUpdate()
        End Try

        Dim summary As New Text.StringBuilder()
        summary.Append($"{outcome.FilesCopied:N0} copied")
        If outcome.FilesSkipped > 0 Then summary.Append($", {outcome.FilesSkipped:N0} unchanged")
        ' The verified count is shown only when the profile asked for verification. For example,
        ' 1200 copied and 30 skipped with verification off gives "1,200 copied, 30 unchanged".
        If _profile.VerifyBackup Then summary.Append($", {outcome.FilesVerified:N0} verified")

        Dim kind As ThemeManager.StatusKind
        ' A stop outranks a failure, and a failure outranks verify problems, so only one headline
        ' is shown.
        If outcome.Cancelled Then
            LabelStatus.Text = "Backup stopped. " & summary.ToString()
            kind = ThemeManager.StatusKind.Warning
        ElseIf outcome.Failed Then
            LabelStatus.Text = "Backup failed. " & summary.ToString()
            kind = ThemeManager.StatusKind.Danger
        ElseIf outcome.VerifyFailures > 0 Then
            LabelStatus.Text = $"Finished with {outcome.VerifyFailures:N0} verify problem(s). " & summary.ToString()
            kind = ThemeManager.StatusKind.Warning
        Else
            LabelStatus.Text = "Backup complete. " & summary.ToString()
            kind = ThemeManager.StatusKind.Success
        End If
        ThemeManager.SetTextStatus(LabelStatus, kind)

        ' The placeholder is added after the notes so it appears only when the outcome had none.
        If ListLog.Items.Count = 0 Then
            ListLog.Items.Add("No problems were reported.")
        End If
    End Sub

    ''' <summary>
    ''' Stop only requests cancellation. The button is disabled so it fires once, and the running
    ''' state is left when RunAsync returns in ButtonStart_Click.
    ''' </summary>
    Private Sub ButtonStop_Click(sender As Object, e As EventArgs) Handles ButtonStop.Click
        If Not _running Then Return
        ButtonStop.Enabled = False
        LabelStatus.Text = "Stopping…"
        ThemeManager.SetTextStatus(LabelStatus, ThemeManager.StatusKind.Warning)
        _cancel?.Cancel()
    End Sub

    Private Sub EnterRunningState()
        _running = True
        ButtonStart.Enabled = False
        ButtonStop.Enabled = True
        ProgressBarRun.Visible = True
        ProgressBarRun.Style = ProgressBarStyle.Marquee
        ProgressBarRun.MarqueeAnimationSpeed = 30
        ListLog.Items.Clear()
        LabelStatus.Text = "Starting…"
        ThemeManager.SetTextStatus(LabelStatus, ThemeManager.StatusKind.Neutral)
    End Sub

    ''' <summary>
    ''' The progress bar and log are left as they are, so the finished run stays on screen.
    ''' </summary>
    Private Sub ExitRunningState()
        _running = False
        ButtonStart.Enabled = True
        ButtonStop.Enabled = False
    End Sub

    ''' <summary>
    ''' Nothing is running, so the estimate is cancelled and the close goes ahead.
    ''' </summary>
    Private Sub BackupRunForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The size estimate is cancelled only once the close goes ahead.
        If Not _running Then
            _sizeCancel?.Cancel()
            Return
        End If

        Dim answer = MessageBox.Show(Me, "The backup is still running. Stop it and close?",
                                     "Backup Now", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' Answering No keeps the window open and the backup running. Answering Yes cancels both
        ' tasks and lets the form close while ButtonStart_Click is still awaiting.
        If answer <> DialogResult.Yes Then
            e.Cancel = True
        Else
            _cancel?.Cancel()
            _sizeCancel?.Cancel()
        End If
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' This is an Async Sub, so every exception is handled here. A cancellation leaves the
    ''' placeholder and skips the relayout, because the form is closing.
    ''' </summary>
    Private Async Sub EstimateSizeAsync()
        Try
            _sizeCancel = New CancellationTokenSource()
            Dim total = Await BackupRunner.EstimateTotalBytesAsync(_profile, _sizeCancel.Token)
            ' The form can be disposed while the estimate is awaited. The second check covers the
            ' failure path as well.
            If IsDisposed Then Return
            _sizeText = "You'll need about " & FormatBytes(total) & " of free space"
        Catch ex As OperationCanceledException
            Return
        Catch ex As Exception
            _sizeText = "Couldn't work out how much space you'll need"
        End Try

        If IsDisposed Then Return
        _summaryBody = BuildSummaryBody()
        LayoutSummary()
    End Sub

    Private Async Sub ButtonStart_Click(sender As Object, e As EventArgs) Handles ButtonStart.Click
        If _running Then Return

        Dim includedCount = _profile.Folders.Where(Function(f) f.Included).Count()
        ' A destination of only whitespace counts as missing.
        If _profile.Destination.Trim().Length = 0 Then
            MessageBox.Show(Me, "This profile has no destination set.",
                            "Backup Now", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        ' Nothing is selected only when no folder is ticked and all four extras are off. One extra
        ' alone is enough to start.
        If includedCount = 0 AndAlso Not _profile.IncludeDrivers AndAlso
           Not _profile.IncludeRecoveryKey AndAlso Not _profile.IncludeProductKey AndAlso Not _profile.IncludeWifi Then
            MessageBox.Show(Me, "Nothing is selected to back up. Tick some folders or an option first.",
                            "Backup Now", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        EnterRunningState()

        ' This is created here on the UI thread so that runner reports are marshalled back to
        ' OnProgress.
        Dim progress As New Progress(Of BackupProgress)(AddressOf OnProgress)
        Dim outcome As BackupOutcome = Nothing
        Try
            _cancel = New CancellationTokenSource()
            Dim runner As New BackupRunner(_profile, progress)
            outcome = Await runner.RunAsync(_cancel.Token)
        Catch ex As Exception
            outcome = New BackupOutcome With {.Failed = True}
            outcome.Notes.Add("The backup couldn't run: " & ex.Message)
        Finally
            ' The source is cleared in every case so Stop and FormClosing find Nothing once the
            ' run ends.
            _cancel?.Dispose()
            _cancel = Nothing
        End Try

        ' The window may have been closed during the await, and its controls must not be touched
        ' then.
        If IsDisposed Then Return
        ShowOutcome(outcome)
        ExitRunningState()
    End Sub

End Class
