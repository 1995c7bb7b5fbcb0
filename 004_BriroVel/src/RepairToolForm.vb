' Hosts one of two Windows repair commands, DISM image restore or SFC scan, in a single window and
' follows its progress without showing a console. StartRepair launches the command elevated
' through ProcessRunner with its output going to a temp file, then a 400 ms timer calls TailOnce,
' which rereads the whole file, collapses repeated and percentage lines, drives the progress bar
' and feeds the optional log window. A run ends when the output holds the sentinel marker or the
' process has exited, and ExitRunningState then picks a status message from phrases found in the
' output. _kind is the shared state that every title, command, file name and hint is derived from,
' and the other-tool button swaps it between runs. Side buttons arm a one-time relaunch after
' restart and suspend BitLocker.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Repair Tool. Runs DISM (Image File Checker) or SFC (System File Checker)
''' and follows its output INSIDE this window, with a progress bar and
''' a Show Log button that opens the console output in a separate window
''' beside this one.
''' </summary>
Friend Class RepairToolForm
    ''' <summary>Which tool this window is currently set up for.</summary>
    Friend Enum RepairKind
        Dism = 0
        Sfc = 1
    End Enum

    ' Which tool the user originally opened; DISM/SFC swap reuses the same window.
    Private _kind As RepairKind
    ''' <summary>
    ''' Set by ApplyKind and read by both SizeHintPanel and PanelHint_Paint, so measuring and
    ''' drawing always use the same text.
    ''' </summary>
    Private _hintBody As String = ""

    ''' <summary>
    ''' Polls the output file every 400 ms on the UI thread, so TailOnce can touch controls
    ''' directly.
    ''' </summary>
    Private ReadOnly _tailTimer As New Timer() With {.Interval = 400}
    ''' <summary>
    ''' Handle of the current elevated run; only its HasExited is read, and it is disposed when
    ''' replaced or when the form is disposed.
    ''' </summary>
    Private _runProc As Process
    ''' <summary>
    ''' Per-kind temp path, rebuilt by each StartRepair, so DISM and SFC never share a file.
    ''' </summary>
    Private _outputFile As String
    Private _lastOutput As String = ""   ' screen text displayed for the current run
    Private _running As Boolean
    Private _finished As Boolean          ' sentinel seen = the run has completed

    ''' <summary>
    ''' Created lazily by OpenLogWindow; it may be closed or disposed independently, so every use
    ''' checks IsDisposed.
    ''' </summary>
    Private _logForm As RepairLogForm

    ''' <summary>
    ''' Parameterless form defaults to DISM.
    ''' </summary>
    Public Sub New()
        Me.New(RepairKind.Dism)
    End Sub

    Public Sub New(kind As RepairKind)
        InitializeComponent()
        _kind = kind

        AddHandler PanelHint.Paint, AddressOf PanelHint_Paint
        AddHandler _tailTimer.Tick, AddressOf OnTailTick
        ' The timer and process are not designer components, so they are disposed by hand here.
        AddHandler Me.Disposed, Sub() _tailTimer.Dispose()
        AddHandler Me.Disposed, Sub() If _runProc IsNot Nothing Then _runProc.Dispose()
    End Sub

    Private Sub RepairToolForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ThemeManager.Register(Me)
        ApplyHintBackColor()
        ' ThemeChanged is reached through the type name, so the form unsubscribes on dispose to
        ' keep the shared event from calling into a disposed form.
        AddHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        AddHandler Me.Disposed, Sub() RemoveHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged

        ApplyKind()
        UpdateAutorunButton()

        ' Closing this window also closes its log window, which is owned by it.
        AddHandler Me.Disposed, Sub() CloseLogWindow()
    End Sub

    ''' <summary>Title/text/buttons for the current tool (_kind).</summary>
    Private Sub ApplyKind()
        ' Every visible string depends on _kind; the hint changes length, so the panel is resized
        ' and repainted afterwards.
        If _kind = RepairKind.Dism Then
            Me.Text = "IXRORIO | DISM"
            LabelToolTitle.Text = "Deployment Image Servicing and Management (DISM) Tool"
            LabelDescription.Text =
                "DISM finds critical core files required to run and gather information, " &
                "then upgrades or repairs any files that are corrupted or out-of-date."
            ButtonOtherTool.Text = "Run SFC"
            _hintBody =
                "DISM runs right here in this window — no separate black window." & vbCrLf & vbCrLf &
                "Watch the progress bar under the buttons. Click Show Log to open the " &
                "full output in a window beside this one." & vbCrLf & vbCrLf &
                "When it finishes you'll see ““The operation completed successfully””." & vbCrLf & vbCrLf &
                "If you see any errors, please contact Calsarex Computers."
        Else
            Me.Text = "IXRORIO | SFC"
            LabelToolTitle.Text = "SFC (System File Checker) Tool"
            LabelDescription.Text =
                "SFC checks for problems with protected Windows system files and repairs " &
                "them. Run this if some Windows functions aren't working or Windows crashes."
            ButtonOtherTool.Text = "Run DISM"
            _hintBody =
                "System File Checker runs right here in this window — no separate black window." & vbCrLf & vbCrLf &
                "Watch the progress bar under the buttons. Click Show Log to open the " &
                "full output in a window beside this one." & vbCrLf & vbCrLf &
                "When it finishes you'll see ““Verification 100% complete””." & vbCrLf & vbCrLf &
                "If you see any errors, please contact Calsarex Computers."
        End If
        SizeHintPanel()
        PanelHint.Invalidate()
    End Sub

    ''' <summary>Fits the hint panel's height to the hint text.</summary>
    Private Sub SizeHintPanel()
        ' Subtracts the 20 px left text offset and a 16 px right margin used by PanelHint_Paint; a
        ' 400 px panel gives 364 px of text width.
        Dim width = PanelHint.Width - 20 - 16   ' content width (text + inner margins)
        Using bodyFont As New Font("Segoe UI", 9.75F)
            Dim textHeight = TextRenderer.MeasureText(_hintBody, bodyFont, New Size(width, Integer.MaxValue),
                                                      TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix).Height
            ' 44 is the body text's top in PanelHint_Paint, plus 16 px bottom padding; a 100 px
            ' tall body yields a 160 px panel.
            PanelHint.Height = 44 + textHeight + 16
        End Using
    End Sub


#Region "Restart / autorun"

    ' While autorun is "on", the button offers to turn it off (and the other way round).
    Private Function AutorunIsOn() As Boolean
        ' Autorun counts as on if any of the three flags is set, so turning it off must clear all
        ' of them.
        Return SystemToolsService.IsResumeAfterRestartArmed() _
               OrElse AppSettings.DismRebootPending _
               OrElse AppSettings.SfcRebootPending
    End Function

    Private Sub UpdateAutorunButton()
        ButtonTurnAutorun.Text = If(AutorunIsOn(), "Turn Autorun Off", "Turn Autorun On")
    End Sub

    Private Sub ButtonRestart_Click(sender As Object, e As EventArgs) Handles ButtonRestart.Click
        Dim answer = MessageBox.Show(Me,
            "Restart the computer now? Save your work in other programs first." & vbCrLf & vbCrLf &
            "After the restart, BriroVel will open by itself and return to this tool. The auto-launch only happens once.",
            "Restart Your Computer", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' Any answer other than Yes leaves all flags and the machine untouched.
        If Not (answer = DialogResult.Yes) Then Return
        ' Only the flag for the tool currently shown is set, and resume is armed before the
        ' restart call so the relaunch is recorded first.
        If _kind = RepairKind.Dism Then
            AppSettings.DismRebootPending = True
        Else
            AppSettings.SfcRebootPending = True
        End If
        SystemToolsService.ArmResumeAfterRestart()
        ProcessRunner.RestartComputer(0)
    End Sub

    Private Sub ButtonTurnAutorun_Click(sender As Object, e As EventArgs) Handles ButtonTurnAutorun.Click
        If AutorunIsOn() Then
            SystemToolsService.ClearResumeAfterRestart()
            AppSettings.DismRebootPending = False
            AppSettings.SfcRebootPending = False
            MessageBox.Show(Me,
                "Auto-launch is now off. BriroVel will not reopen this tool on its own.",
                "Turn Autorun Off", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            If _kind = RepairKind.Dism Then
                AppSettings.DismRebootPending = True
            Else
                AppSettings.SfcRebootPending = True
            End If
            SystemToolsService.ArmResumeAfterRestart()
            MessageBox.Show(Me,
                "Auto-launch is now on. If the computer restarts, BriroVel will reopen this tool once — then turn the auto-launch back off automatically.",
                "Turn Autorun On", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' The label is recomputed from the flags rather than flipped, so it stays correct
        ' whichever branch ran.
        UpdateAutorunButton()
    End Sub

#End Region

    Private Sub ButtonSuspendBitLocker_Click(sender As Object, e As EventArgs) Handles ButtonSuspendBitLocker.Click
        Dim answer = MessageBox.Show(Me,
            "Temporarily suspend BitLocker so firmware/system file changes don't trigger a recovery prompt on the next restart?",
            "Suspend BitLocker", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If answer = DialogResult.Yes Then BitLockerService.SuspendProtection(1)
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub ApplyHintBackColor()
        PanelHint.BackColor = ThemeManager.Current.WindowBack
    End Sub

    Private Sub OnThemeChanged()
        ApplyHintBackColor()
        PanelHint.Invalidate()
    End Sub

#Region "Run in this window"

    Private Sub ButtonRun_Click(sender As Object, e As EventArgs) Handles ButtonRun.Click
        StartRepair()
    End Sub

    Private Sub ButtonOtherTool_Click(sender As Object, e As EventArgs) Handles ButtonOtherTool.Click
        ' Swapping is blocked mid-run because _kind also picks the output file and status messages
        ' the timer is still using.
        If _running Then Return
        ' Toggles between the two kinds: DISM becomes SFC and SFC becomes DISM, then the swapped
        ' tool starts at once.
        _kind = If(_kind <> RepairKind.Dism, RepairKind.Dism, RepairKind.Sfc)
        ApplyKind()
        StartRepair()
    End Sub

    Private Sub ButtonShowLog_Click(sender As Object, e As EventArgs) Handles ButtonShowLog.Click
        ' Toggles on actual visibility, so a log window closed by its own close box counts as
        ' hidden.
        If IsLogWindowOpen() Then
            CloseLogWindow()
            ButtonShowLog.Text = "Show Log"
        Else
            OpenLogWindow()
            ButtonShowLog.Text = "Hide Log"
        End If
    End Sub

    Private Function IsLogWindowOpen() As Boolean
        Return _logForm IsNot Nothing AndAlso Not _logForm.IsDisposed AndAlso _logForm.Visible
    End Function

    Private Sub OpenLogWindow()
        If _logForm Is Nothing OrElse _logForm.IsDisposed Then
            ' Created once and reused; the FormClosed handler resets the button text when the user
            ' closes the log directly.
            _logForm = New RepairLogForm(If(_kind = RepairKind.Dism, "IXRORIO | DISM Log", "IXRORIO | SFC Log")) With {.Owner = Me}
            AddHandler _logForm.FormClosed, Sub() ButtonShowLog.Text = "Show Log"
        End If
        ' The title is reset on every open because _kind may have swapped since the window was
        ' created.
        _logForm.Text = If(_kind = RepairKind.Dism, "IXRORIO | DISM Log", "IXRORIO | SFC Log")
        ' Placed 8 px to the right of this window, top-aligned, 440 px wide and the same height.
        _logForm.Bounds = New Rectangle(Me.Bounds.Right + 8, Me.Bounds.Top, 440, Me.Bounds.Height)
        ' Seeds the window with what has been read so far; later reads are pushed by TailOnce.
        _logForm.SetLog(_lastOutput)
        _logForm.Show()
        _logForm.BringToFront()
    End Sub

    Private Sub CloseLogWindow()
        If _logForm IsNot Nothing AndAlso Not _logForm.IsDisposed Then _logForm.Close()
    End Sub

    ''' <summary>Run elevated to this window's output file via the central
    ''' ProcessRunner, then watch the file and mirror its output /
    ''' percentage into the embedded Status and log window.</summary>
    Private Sub StartRepair()
        ' Only one run at a time; a second click while running does nothing.
        If _running Then Return
        Dim command = If(_kind = RepairKind.Dism, "Dism.exe /online /cleanup-image /restorehealth", "sfc.exe /scannow")
        _outputFile = Path.Combine(Path.GetTempPath(), "IXRORIO_" & If(_kind = RepairKind.Dism, "DISM", "SFC") & "_output.log")
        Try
            ' Deleting the previous run's file keeps TailOnce from reading stale lines or an old
            ' sentinel; a failed delete is ignored and the run still starts.
            If File.Exists(_outputFile) Then File.Delete(_outputFile)
        Catch ex As Exception
        End Try
        Dim proc = ProcessRunner.StartElevatedToLogFile(command, _outputFile)
        ' If no process was returned, nothing changes and the buttons stay enabled.
        If proc Is Nothing Then Return
        ' The previous run's handle is released before being replaced.
        If _runProc IsNot Nothing Then _runProc.Dispose()
        _runProc = proc
        EnterRunningState()
        _tailTimer.Start()
    End Sub

    ' While running, the progress bar is a Marquee ("busy") bar until the
    ' output reports a percentage, and a human Status line is shown.
    Private Sub EnterRunningState()
        _running = True
        ' Cleared here so the sentinel seen in a previous run does not end this one at once.
        _finished = False
        ' Emptied so TailOnce's change check pushes the first new text to the log window.
        _lastOutput = ""
        ButtonRun.Enabled = False
        ButtonOtherTool.Enabled = False
        ProgressBarRun.Visible = True
        ProgressBarRun.MarqueeAnimationSpeed = 30
        ProgressBarRun.Style = ProgressBarStyle.Marquee
        LabelStatus.Visible = True
        LabelStatus.Text = If(_kind = RepairKind.Dism, "Running DISM… please wait.", "Running System File Checker… please wait.")
        ButtonShowLog.Visible = True
        ButtonShowLog.Text = If(IsLogWindowOpen(), "Hide Log", "Show Log")
        If IsLogWindowOpen() Then
            _logForm.Text = If(_kind = RepairKind.Dism, "IXRORIO | DISM Log", "IXRORIO | SFC Log")
            _logForm.SetLog("")
        End If
    End Sub

    ' When the run is complete the bar snaps to 100% and the Status shows a
    ' human conclusion. The full raw output stays available in the log window.
    Private Sub ExitRunningState()
        _running = False
        ButtonRun.Enabled = True
        ButtonOtherTool.Enabled = True
        ProgressBarRun.Style = ProgressBarStyle.Continuous
        ' Snaps to 100 whatever percentage was last read, including when the process exited
        ' without reporting one.
        ProgressBarRun.Value = 100
        ' Classification is case-insensitive substring matching on the deduplicated output, not on
        ' the exit code.
        Dim output = _lastOutput.ToLowerInvariant()
        If _kind = RepairKind.Dism Then
            LabelStatus.Text = If(output.Contains("completed successfully"),
                                  "DISM completed successfully.",
                                  "DISM finished. If it reported errors, please contact Calsarex Computers.")
        Else
            ' Order matters: the no-violations phrase is tested before the repaired and
            ' unable-to-fix phrases, and anything unmatched falls through to a neutral message.
            If output.Contains("did not find any integrity violations") Then
                LabelStatus.Text = "No integrity violations found — your system files are healthy."
            ElseIf output.Contains("successfully repaired") Then
                LabelStatus.Text = "Corrupt files were found and repaired."
            ElseIf output.Contains("unable to fix") OrElse output.Contains("could not perform") Then
                LabelStatus.Text = "Some files couldn't be repaired. Run DISM, then SFC again."
            Else
                LabelStatus.Text = "System File Checker finished."
            End If
        End If
    End Sub

    Private Sub OnTailTick(sender As Object, e As EventArgs)
        ' Reads before checking exit so the last output is shown even on the tick that stops the
        ' timer.
        TailOnce()
        Dim exited As Boolean = False
        Try
            ' HasExited can throw when the elevated process cannot be queried; that case counts as
            ' still running, leaving the sentinel as the only end signal.
            exited = _runProc IsNot Nothing AndAlso _runProc.HasExited
        Catch ex As Exception
            exited = False
        End Try
        ' _running guards against ending the same run twice; a final TailOnce catches output
        ' written between the first read and the exit.
        If (_finished OrElse exited) AndAlso _running Then
            _tailTimer.Stop()
            TailOnce()
            ExitRunningState()
        End If
    End Sub

    ''' <summary>Reads the output file and mirrors it into the log window and progress bar.</summary>
    Private Sub TailOnce()
        If String.IsNullOrEmpty(_outputFile) Then Return
        Dim raw As String
        Try
            Dim bytes As Byte()
            ' ReadWrite sharing lets the file be read while the elevated process still has it open
            ' for writing.
            Using fs As New FileStream(_outputFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using ms As New MemoryStream()
                    fs.CopyTo(ms)
                    bytes = ms.ToArray()
                End Using
            End Using
            Dim sb As New StringBuilder(bytes.Length)
            ' Each nonzero byte becomes the character with that code, so ASCII text reads the same
            ' whether it was written one byte per character or as two-byte little-endian units.
            For Each bt As Byte In bytes
                If bt <> 0 Then sb.Append(ChrW(bt))
            Next
            raw = sb.ToString()
        Catch ex As Exception
            Return
        End Try

        ' Carriage returns become line breaks, so in-place progress updates written with a bare CR
        ' split into separate lines.
        Dim lines = raw.Replace(ControlChars.Cr, ControlChars.Lf).Split(ControlChars.Lf, StringSplitOptions.None)
        Dim kept As New List(Of String)()
        Dim lastLine As String = Nothing
        Dim percent As Double = -1
        For Each line As String In lines
            Dim trimmed = line.TrimEnd()
            ' Blank lines are dropped, and the sentinel line is never shown but sets _finished.
            If trimmed.Length = 0 Then
            ElseIf trimmed.Contains("[IXRORIO_DONE]") Then
                _finished = True
            Else
                ' Only consecutive duplicates are skipped; the comparison is against the last
                ' non-blank line seen.
                If trimmed = lastLine Then
                    Continue For
                End If
                lastLine = trimmed
                Dim m = Regex.Match(trimmed, "(\d+(?:\.\d+)?)\s*%")
                Dim hasPercent = m.Success
                ' A percentage line replaces the previous kept line when that line also held a
                ' percentage, so "10.0%" followed by "20.0%" leaves only the 20.0% line.
                If hasPercent AndAlso kept.Count > 0 AndAlso Regex.IsMatch(kept(kept.Count - 1), "\d+(?:\.\d+)?\s*%") Then
                    kept(kept.Count - 1) = trimmed
                Else
                    kept.Add(trimmed)
                End If
                ' percent ends as the last percentage in the file; for example "45.6%" parses to
                ' 45.6 under the invariant culture.
                If hasPercent Then Double.TryParse(m.Groups(1).Value, NumberStyles.Any, CultureInfo.InvariantCulture, percent)
            End If
        Next

        Dim joined = String.Join(Environment.NewLine, kept)
        ' The log window is refreshed only when the collapsed text actually changed, not on every
        ' tick.
        If joined <> _lastOutput Then
            _lastOutput = joined
            If IsLogWindowOpen() Then _logForm.SetLog(joined)
        End If
        ' Out-of-range values are ignored and the bar stays in marquee until the first valid
        ' percentage; CInt rounds 45.6 to 46.
        If _running AndAlso percent >= 0 AndAlso percent <= 100 Then
            ProgressBarRun.Style = ProgressBarStyle.Continuous
            ProgressBarRun.Value = CInt(Math.Max(0, Math.Min(100, percent)))
        End If
    End Sub

#End Region

    Private Sub PanelHint_Paint(sender As Object, e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        Dim c = ThemeManager.Current
        Dim rect = New Rectangle(0, 0, PanelHint.Width - 1, PanelHint.Height - 1)
        ' Fill and border are the accent blended into the window background, stronger on dark
        ' themes (24% versus 14% fill).
        Dim fill = Blend(c.Accent, c.WindowBack, If(c.IsDark, 0.24, 0.14))
        Dim border = Blend(c.Accent, c.WindowBack, If(c.IsDark, 0.5, 0.34))

        Using path = Rounded(rect, 12)
            Using fb As New SolidBrush(fill)
                g.FillPath(fb, path)
            End Using
            Using p As New Pen(border)
                g.DrawPath(p, path)
            End Using
        End Using

        ' A 6 px wide strip with radius 3 gives arcs 6 px across, so the accent bar is fully
        ' rounded at top and bottom.
        Using barPath = Rounded(New Rectangle(0, 0, 6, PanelHint.Height - 1), 3)
            Using bb As New SolidBrush(c.Accent)
                g.FillPath(bb, barPath)
            End Using
        End Using

        ' Must match the width in SizeHintPanel or the measured height will not fit the drawn
        ' text.
        Dim width = PanelHint.Width - 20 - 16   ' content width (text + inner margins)

        Using lblFont As New Font("Segoe UI Semibold", 11.0F, FontStyle.Bold)
            TextRenderer.DrawText(g, "Hint:", lblFont, New Rectangle(20, 16, width, 24),
                                  c.Accent, TextFormatFlags.NoPrefix)
        End Using

        Using bodyFont As New Font("Segoe UI", 9.75F)
            ' The body starts at y 44, the same offset SizeHintPanel adds when sizing the panel.
            Dim bodyRect = New Rectangle(20, 44, width, PanelHint.Height - 44 - 12)
            TextRenderer.DrawText(g, _hintBody, bodyFont, bodyRect,
                                  c.TextPrimary, TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix)
        End Using
    End Sub

    ''' <summary>
    ''' Linear mix per channel with a as the foreground weight; foreground red 0 over background 255
    ''' at 0.24 gives 194, and the result is fully opaque.
    ''' </summary>
    Private Shared Function Blend(fg As Color, bg As Color, a As Double) As Color
        Return Color.FromArgb(CInt(fg.R * a + bg.R * (1 - a)),
                              CInt(fg.G * a + bg.G * (1 - a)),
                              CInt(fg.B * a + bg.B * (1 - a)))
    End Function

    Private Shared Function Rounded(r As Rectangle, radius As Integer) As Drawing2D.GraphicsPath
        ' Each corner arc is drawn in a square twice the radius wide, going clockwise from the
        ' top-left at 180 degrees.
        Dim d = radius * 2
        Dim p = New Drawing2D.GraphicsPath()
        p.AddArc(r.X, r.Y, d, d, 180, 90)
        p.AddArc(r.Right - d, r.Y, d, d, 270, 90)
        p.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
        p.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
        p.CloseFigure()
        Return p
    End Function

End Class
