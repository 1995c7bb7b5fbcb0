' Runs a third-party driver export in the background and shows its progress in this window by
' polling the log file the export writes. Start Backup checks the destination and clears the
' previous log, then hands off to SystemToolsService. A 400 ms timer then re-reads the whole log
' to update the bar, the status text and the error state. The run ends when the log holds the done
' marker or the process exits. The hint card is sized once on load and repainted on every theme
' change.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Friend Class DriverBackupForm

    ' state while the backup runs
    Private ReadOnly _tailTimer As New Timer() With {.Interval = 400}
    ''' <summary>
    ''' The export process for the current run; it is disposed when a new run replaces it and when
    ''' the form is disposed.
    ''' </summary>
    Private _runProc As Process
    Private _outputFile As String
    Private _destination As String = ""
    Private _running As Boolean
    ''' <summary>
    ''' Set by TailOnce when the log contains the done marker; OnTailTick uses it to end the run
    ''' even if the process is still alive.
    ''' </summary>
    Private _finished As Boolean
    ''' <summary>
    ''' The index from the most recent "Exporting N of M" line, reported as the saved count when the
    ''' run ends.
    ''' </summary>
    Private _exported As Integer
    ''' <summary>
    ''' The last log line starting with "Error:" or "Error ", because later lines overwrite earlier
    ''' ones; any non-empty value makes ExitRunningState report failure.
    ''' </summary>
    Private _lastError As String = ""

    Private ReadOnly _hintBody As String =
        "The backup runs right here in this window — no separate black window." & vbCrLf & vbCrLf &
        "Save it to a USB stick or second drive. A backup left on this PC's system drive is lost if the drive is wiped." & vbCrLf & vbCrLf &
        "The bar counts each driver as it is copied. Only third-party drivers are exported." & vbCrLf & vbCrLf &
        "If you see any errors, please contact ValdeTia."

#Region "Lifecycle"

    Public Sub New()
        InitializeComponent()
        AddHandler PanelHint.Paint, AddressOf PanelHint_Paint
        AddHandler _tailTimer.Tick, AddressOf OnTailTick
        ' Both Disposed handlers release the timer and any export process together with the form.
        AddHandler Disposed, Sub() _tailTimer.Dispose()
        AddHandler Disposed, Sub() _runProc?.Dispose()
    End Sub

    Private Sub DriverBackupForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ThemeManager.Register(Me)
        ApplyHintBackColor()
        AddHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        ' Unhooking on Disposed keeps the theme event from calling OnThemeChanged on a form that
        ' is already gone.
        AddHandler Disposed, Sub() RemoveHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        SizeHintPanel()

        TextDestination.Text = SystemToolsService.DefaultDriverBackupFolder
        LabelStatus.Text = "Choose where to save the backup, then press Start Backup."
    End Sub

#End Region

#Region "Buttons"

    Private Sub ButtonBrowse_Click(sender As Object, e As EventArgs) Handles ButtonBrowse.Click
        Using dlg As New FolderBrowserDialog With {
            .Description = "Choose the folder to save the driver backup in",
            .ShowNewFolderButton = True}

            Dim current As String = TextDestination.Text.Trim()
            Try
                If Directory.Exists(current) Then
                    dlg.SelectedPath = current
                ElseIf current.Length > 0 AndAlso Directory.Exists(Path.GetDirectoryName(current)) Then
                    dlg.SelectedPath = Path.GetDirectoryName(current)
                End If
            Catch
                ' an unreadable current path just opens the dialog in its default spot
            End Try

            If dlg.ShowDialog(Me) = DialogResult.OK Then
                TextDestination.Text = dlg.SelectedPath
            End If
        End Using
    End Sub

    Private Sub ButtonOpenFolder_Click(sender As Object, e As EventArgs) Handles ButtonOpenFolder.Click
        ' Uses the destination of the last started run, not whatever is typed in the box now.
        If _destination.Length > 0 AndAlso Directory.Exists(_destination) Then
            ProcessRunner.LaunchTool("explorer.exe", _destination)
        End If
    End Sub

    Private Sub ButtonStart_Click(sender As Object, e As EventArgs) Handles ButtonStart.Click
        If _running Then Return

        Dim destination As String = TextDestination.Text.Trim()
        If destination.Length = 0 Then
            MessageBox.Show(Me, "Choose a folder to save the backup in first.",
                            "Backup System Drivers", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Try
            ' CreateDirectory succeeds silently when the folder already exists, so this both
            ' creates the folder and tests that the path is valid.
            Directory.CreateDirectory(destination)
        Catch ex As Exception
            MessageBox.Show(Me, "That folder can't be created: " & ex.Message & vbCrLf & vbCrLf &
                                "Pick somewhere else, such as the desktop.",
                            "Backup System Drivers", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End Try

        Try
            If Directory.EnumerateFileSystemEntries(destination).Any() Then
                Dim answer As DialogResult = MessageBox.Show(Me,
                    "That folder isn't empty. The drivers will be added alongside whatever is already in it." &
                    vbCrLf & vbCrLf & "Carry on?",
                    "Backup System Drivers", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If answer <> DialogResult.Yes Then
                    Return
                End If
            End If
        Catch
            ' if the folder can't be read, don't block the backup on it
        End Try

        _destination = destination
        ' A fixed temp path means every run writes to the same log.
        _outputFile = Path.Combine(Path.GetTempPath(), "IXRORIO_DriverExport_output.log")
        Try
            ' The old log is deleted first because TailOnce parses the whole file. A leftover done
            ' marker or error line from an earlier run would otherwise end or fail this run at
            ' once.
            If File.Exists(_outputFile) Then File.Delete(_outputFile)
        Catch
        End Try

        Dim proc As Process = SystemToolsService.StartDriverExport(destination, _outputFile)
        ' With no process, nothing below runs, so the form stays idle and Start remains usable.
        If proc Is Nothing Then Return

        _runProc?.Dispose()
        _runProc = proc
        EnterRunningState()
        _tailTimer.Start()
    End Sub

#End Region

#Region "Progress"

    Private Sub EnterRunningState()
        _running = True
        _finished = False
        _exported = 0
        _lastError = ""
        ButtonStart.Enabled = False
        ButtonBrowse.Enabled = False
        TextDestination.Enabled = False
        ButtonOpenFolder.Enabled = False

        ProgressBarRun.Visible = True
        ' Marquee style stays until the first progress line supplies a total, because TailOnce
        ' only switches to Continuous when total > 0.
        ProgressBarRun.Style = ProgressBarStyle.Marquee
        ProgressBarRun.MarqueeAnimationSpeed = 30
        LabelStatus.Text = "Looking for third-party drivers…"
        ThemeManager.SetTextStatus(LabelStatus, ThemeManager.StatusKind.Neutral)
    End Sub

    Private Sub ExitRunningState()
        _running = False
        ButtonStart.Enabled = True
        ButtonBrowse.Enabled = True
        TextDestination.Enabled = True

        ProgressBarRun.Style = ProgressBarStyle.Continuous
        ' The bar is filled before the branch, although the error branch then hides it.
        ProgressBarRun.Value = ProgressBarRun.Maximum

        If _lastError.Length > 0 Then
            ProgressBarRun.Visible = False
            LabelStatus.Text = "The backup didn't finish: " & _lastError
            ThemeManager.SetTextStatus(LabelStatus, ThemeManager.StatusKind.Danger)
        Else
            ButtonOpenFolder.Enabled = True
            ' With _exported = 1 the text reads "1 driver was saved to "; with 1500 it reads
            ' "1,500 drivers were saved to ", grouped by the current culture's N0 format.
            LabelStatus.Text = (If(_exported = 1, "1 driver was saved to ",
                                    String.Format("{0:N0} drivers were saved to ", _exported))) & _destination
            ThemeManager.SetTextStatus(LabelStatus, ThemeManager.StatusKind.Success)
        End If
    End Sub

    Private Sub OnTailTick(sender As Object, e As EventArgs)
        TailOnce()

        Dim exited As Boolean = False
        Try
            ' HasExited can throw, for example if the process object no longer refers to a
            ' process; that case counts as still running and is checked again on the next tick.
            exited = _runProc IsNot Nothing AndAlso _runProc.HasExited
        Catch
            exited = False
        End Try

        ' The _running check stops ExitRunningState from running twice.
        If (_finished OrElse exited) AndAlso _running Then
            _tailTimer.Stop()
            ' This last read happens while _running is still True, so the final progress line
            ' still updates the bar before the state is left.
            TailOnce() ' pick up anything written between the last read and the exit
            ExitRunningState()
        End If
    End Sub

    Private Sub TailOnce()
        If String.IsNullOrEmpty(_outputFile) Then Return

        Dim raw As String
        Try
            Dim bytes As Byte()
            ' FileShare.ReadWrite lets the log be opened while the export process still has it
            ' open for writing.
            Using fs As New FileStream(_outputFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using ms As New MemoryStream()
                    fs.CopyTo(ms)
                    bytes = ms.ToArray()
                End Using
            End Using

            Dim sb As New StringBuilder(bytes.Length)
            For Each b As Byte In bytes
                ' Each byte becomes one character and zero bytes are dropped. This makes ASCII
                ' text read the same whether the log was written one byte or two bytes per
                ' character.
                If b <> 0 Then sb.Append(ChrW(b))
            Next
            raw = sb.ToString()
        Catch
            ' Until the export creates the log, every tick returns here and leaves the marquee
            ' running.
            Return ' the file isn't there yet, or can't be read right now
        End Try

        ' Parsed on the whole snapshot each read, so the last progress line always
        ' wins however the file happens to be chunked.
        Dim index As Integer = 0
        ' These hold the last progress line seen in the snapshot; later matches overwrite earlier
        ' ones.
        Dim total As Integer = 0
        Dim currentName As String = ""

        ' Turning CR into LF handles CRLF and bare CR endings alike; the empty pieces this creates
        ' are skipped below.
        For Each rawLine As String In raw.Replace(ChrW(13), ChrW(10)).Split(ChrW(10))
            Dim line As String = rawLine.Trim()
            If line.Length = 0 Then Continue For

            If line.Contains("[IXRORIO_DONE]") Then
                _finished = True
                Continue For
            End If

            ' For "Exporting 3 of 12 - oem5.inf:" this gives index 3, total 12 and name "oem5.inf"
            ' after the trailing colon is trimmed. Lines missing the "N of M - name" shape don't
            ' match.
            Dim m As Match = Regex.Match(line, "Exporting\s+(\d+)\s+of\s+(\d+)\s*-\s*(\S+)",
                                         RegexOptions.IgnoreCase)
            If m.Success Then
                Integer.TryParse(m.Groups(1).Value, index)
                Integer.TryParse(m.Groups(2).Value, total)
                currentName = m.Groups(3).Value.TrimEnd(":"c)
                Continue For
            End If

            If line.StartsWith("Error:", StringComparison.OrdinalIgnoreCase) Then
                _lastError = line
            ElseIf line.StartsWith("Error ", StringComparison.OrdinalIgnoreCase) Then
                _lastError = line
            End If
        Next

        ' Flags are still updated after the run has ended, but the controls only change while a
        ' run is active.
        If Not _running Then Return

        ' A total of 0 means no progress line has been parsed yet, so the marquee is kept. With 3
        ' of 12, the bar gets Maximum 12 and Value 3, clamped into 0..total.
        If total > 0 Then
            _exported = index
            ProgressBarRun.Style = ProgressBarStyle.Continuous
            ProgressBarRun.Maximum = total
            ProgressBarRun.Value = Math.Max(0, Math.Min(index, total))
            LabelStatus.Text = String.Format("Saving driver {0:N0} of {1:N0}   —   {2}",
                                             index, total, currentName)
        End If
    End Sub

    Private Sub DriverBackupForm_FormClosing(sender As Object, e As FormClosingEventArgs) _
        Handles MyBase.FormClosing
        ' Closing only asks for confirmation while a run is active.
        If Not _running Then Return

        Dim answer As DialogResult = MessageBox.Show(Me,
            "The driver backup is still running. Closing this window won't stop it, but you won't see when it finishes." &
            vbCrLf & vbCrLf & "Close anyway?",
            "Backup System Drivers", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If answer <> DialogResult.Yes Then
            e.Cancel = True
        Else
            ' Only the polling stops; the export process is not touched and keeps running.
            _tailTimer.Stop()
        End If
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub

#End Region

#Region "Theming"

    Private Sub ApplyHintBackColor()
        PanelHint.BackColor = ThemeManager.Current.WindowBack
    End Sub

    Private Sub OnThemeChanged()
        ApplyHintBackColor()
        PanelHint.Invalidate()
    End Sub

    Private Sub SizeHintPanel()
        ' 20 px left inset and 16 px right margin; the same width is used in PanelHint_Paint so
        ' the measured text matches what is drawn.
        Dim contentWidth As Integer = PanelHint.Width - 20 - 16
        Using f As New Font("Segoe UI", 9.75F)
            Dim bodyHeight As Integer =
                TextRenderer.MeasureText(_hintBody, f, New Size(contentWidth, Integer.MaxValue),
                    TextFormatFlags.Top Or TextFormatFlags.WordBreak Or
                    TextFormatFlags.NoPrefix).Height
            Dim available As Integer = ButtonClose.Top - PanelHint.Top - 12
            ' 44 px heading area, plus measured body, plus 16 px bottom padding, capped at the
            ' space above the Close button minus 12. For a 120 px body the card is 180 px if there
            ' is room.
            PanelHint.Height = Math.Min(44 + bodyHeight + 16, available)
        End Using
        PanelHint.Invalidate()
    End Sub

    ''' <summary>
    ''' The floating tip card: accent-tinted fill, accent border, left accent stripe,
    ''' a "Hint:" heading and the body text.
    ''' </summary>
    Private Sub PanelHint_Paint(sender As Object, e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias

        Dim t As Theme = ThemeManager.Current
        ' The width and height are reduced by 1 so the right and bottom edges of the outline fall
        ' inside the panel.
        Dim card As New Rectangle(0, 0, PanelHint.Width - 1, PanelHint.Height - 1)
        ' The blend weights are larger for dark themes (0.24 fill, 0.5 border) than for light ones
        ' (0.14, 0.34).
        Dim tint As Color = ShapePainter.Blend(t.Accent, t.WindowBack, If(t.IsDark, 0.24, 0.14))
        Dim edge As Color = ShapePainter.Blend(t.Accent, t.WindowBack, If(t.IsDark, 0.5, 0.34))

        Using outline As GraphicsPath = ShapePainter.RoundedPath(card, 12)
            Using fillBrush As New SolidBrush(tint)
                g.FillPath(fillBrush, outline)
            End Using
            Using edgePen As New Pen(edge)
                g.DrawPath(edgePen, outline)
            End Using
        End Using

        Using stripe As GraphicsPath = ShapePainter.RoundedPath(
                New Rectangle(0, 0, 6, PanelHint.Height - 1), 3)
            Using stripeBrush As New SolidBrush(t.Accent)
                g.FillPath(stripeBrush, stripe)
            End Using
        End Using

        Dim contentWidth As Integer = PanelHint.Width - 20 - 16
        Using f As New Font("Segoe UI Semibold", 11.0F, FontStyle.Bold)
            TextRenderer.DrawText(g, "Hint:", f, New Rectangle(20, 16, contentWidth, 24),
                t.Accent, TextFormatFlags.Left Or TextFormatFlags.NoPrefix)
        End Using

        Using f As New Font("Segoe UI", 9.75F)
            ' The body starts below the heading at y = 44 and leaves 12 px at the bottom; text
            ' that doesn't fit is cut off, since SizeHintPanel may have capped the height.
            Dim body As New Rectangle(20, 44, contentWidth, PanelHint.Height - 44 - 12)
            TextRenderer.DrawText(g, _hintBody, f, body, t.TextPrimary,
                TextFormatFlags.Top Or TextFormatFlags.WordBreak Or
                TextFormatFlags.NoPrefix)
        End Using
    End Sub

#End Region

End Class
