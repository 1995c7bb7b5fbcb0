''' <summary>
''' The 'Uptime' window - a card with the accumulated up time, the boot counter and
''' the problem counter. The 'X' button hides the window rather than closing the program.
''' </summary>
Friend Partial Class UptimeWindow

    ''' <summary>
    ''' Fired when the counters are to be zeroed out and start counting again from today.
    ''' </summary>
    Friend Event ResetRequested As EventHandler

    ' Gap between the days figure and the 'days' word beside it
    Private Const CaptionGap As Integer = 8

    Private ReadOnly _tips As New ToolTip()

    ' True when there's anything in the problem log worth opening
    Private _hasProblems As Boolean

    Friend Sub New()
        InitializeComponent()
        Icon = AppIcons.Shell

        ' The title, the days figure and the counts carry the emphasis, so they
        ' share the semibold weight
        LabelTitle.Font = UiFonts.Semibold(12)
        LabelDays.Font = UiFonts.Semibold(26)
        LabelBootValue.Font = UiFonts.Semibold(11.25!)
        LabelProblemValue.Font = UiFonts.Semibold(11.25!)

        ' Caption order must match the page indices in ShowPage.
        Tabs.SetCaptions({"Up Time", "Security"})

        ' Only the number and its caption open the problem log
        For Each part In {LabelProblemValue, LabelProblemCaption}
            AddHandler part.Click, AddressOf ShowProblemLog
            AddHandler part.MouseEnter, AddressOf ProblemHoverOn
            AddHandler part.MouseLeave, AddressOf ProblemHoverOff
        Next

        ' The tabs switch between the pages that sit in the same place beneath them
        AddHandler Tabs.SelectedChanged, Sub() ShowPage(Tabs.SelectedIndex)
        AddHandler ThemeManager.ThemeChanged, AddressOf ThemeChanged
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ThemeManager.Register(Me)
        ShowPage(Tabs.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Shows the page for the selected tab, tucking the others out of sight.
    ''' </summary>
    Private Sub ShowPage(index As Integer)
        ' Both pages occupy the same spot. An index other than 0 or 1 hides them both.
        PageUptime.Visible = index = 0
        PageSecurity.Visible = index = 1
    End Sub

    Private Sub ThemeChanged()
        ' ThemeManager's event is shared, so it can arrive after this form has been disposed.
        If IsDisposed Then Return

        ' The tab strip is ours to repaint
        Tabs.Invalidate()
    End Sub

    ''' <summary>
    ''' Refresh the figures on the card.
    ''' </summary>
    Friend Sub ShowState(tracker As UptimeTracker)
        If tracker Is Nothing OrElse IsDisposed Then Return

        Dim accumulated As TimeSpan = tracker.Accumulated
        SetText(LabelDays, UptimeTracker.FormatDays(accumulated))
        SetText(LabelClock, UptimeTracker.FormatClock(accumulated))

        Dim since As String = "Counting since —"
        If tracker.StartDate.HasValue Then
            since = "Counting since " & tracker.StartDate.Value.ToString("MMMM d, yyyy", Globalization.CultureInfo.CurrentCulture)
        End If
        SetText(LabelSince, since)

        ' "#,##0" groups thousands by the current culture, for example 12345 becomes "12,345" in
        ' en-US.
        SetText(LabelBootValue, tracker.BootCount.ToString("#,##0", Globalization.CultureInfo.CurrentCulture))
        SetText(LabelProblemValue, tracker.ProblemCount.ToString("#,##0", Globalization.CultureInfo.CurrentCulture))

        ' Colour the problem count by what it means - nothing to be amber about on
        ' a machine sitting at zero problems
        ThemeManager.SetTextStatus(LabelProblemValue, If(tracker.ProblemCount > 0, ThemeManager.StatusKind.Warning, ThemeManager.StatusKind.Success))

        ' Remember whether there's anything to open, and let the pointer say as much -
        ' otherwise the click doesn't feel like it did anything
        _hasProblems = tracker.ProblemCount > 0
        ' An empty tip means none is shown.
        Dim problemTip As String = If(_hasProblems, "Click to see when each problem was recorded", "")
        For Each part In {LabelProblemValue, LabelProblemCaption}
            part.Cursor = If(_hasProblems, Cursors.Hand, Cursors.Default)
            _tips.SetToolTip(part, problemTip)
        Next

        ' Clears any hover underline, since the problem count may just have dropped to zero while
        ' the pointer sat on it.
        SetProblemUnderline(False)
        ' LabelDays is AutoSize, so its width follows the digit count ("9" against "1,234"). The
        ' caption has to be placed again after every text change.
        PositionDaysCaption()
    End Sub

    ' Underline the problems row while the pointer rests on the bit that opens the log
    Private Sub ProblemHoverOn(sender As Object, e As EventArgs)
        If _hasProblems Then SetProblemUnderline(True)
    End Sub

    Private Sub ProblemHoverOff(sender As Object, e As EventArgs)
        SetProblemUnderline(False)
    End Sub

    Private Sub SetProblemUnderline(underline As Boolean)
        Dim style As FontStyle = If(underline, FontStyle.Underline, FontStyle.Regular)
        ' A new Font is built only when the style changes, not on every hover event.
        If LabelProblemCaption.Font.Style <> style Then LabelProblemCaption.Font = New Font(LabelProblemCaption.Font, style)

        ' The number keeps its weight, just reads as on or off
        Dim valueStyle As FontStyle = If(underline, FontStyle.Bold Or FontStyle.Underline, FontStyle.Bold)
        If LabelProblemValue.Font.Style <> valueStyle Then LabelProblemValue.Font = New Font(LabelProblemValue.Font, valueStyle)
    End Sub

    ''' <summary>
    ''' Show the problems that have been recorded.
    ''' </summary>
    Private Sub ShowProblemLog(sender As Object, e As EventArgs)
        ' The click handlers are always attached, so this guard is what keeps a zero count from
        ' opening anything.
        If Not _hasProblems Then Return

        Dim log As List(Of String) = UptimeStore.ReadProblemLog()
        ' The log is read separately from the counter, so it can be empty even when the count is
        ' above zero.
        If log.Count = 0 Then
            Dialogs.Show("No problems have been recorded on this computer.", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Return
        End If

        Const MaxShown As Integer = 25
        ' Caps the dialog at 25 lines. With 40 entries, 25 are listed followed by "…and 15 older."
        Dim shown As List(Of String) = log.Take(MaxShown).ToList()

        Dim suffix As String = If(log.Count = 1, " problem:", " problems:")
        Dim message As String = "Recorded " & log.Count.ToString("#,##0", Globalization.CultureInfo.CurrentCulture) & suffix & Environment.NewLine & Environment.NewLine & String.Join(Environment.NewLine, shown)

        If log.Count > shown.Count Then
            message &= Environment.NewLine & Environment.NewLine & "…and " & (log.Count - shown.Count).ToString("#,##0", Globalization.CultureInfo.CurrentCulture) & " older. The full list is in IXRORIOLog.ini."
        End If

        Dialogs.Show(message, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
    End Sub

    Private Shared Sub SetText(target As Label, value As String)
        ' Only assigns when the text actually differs, so repeated refreshes leave unchanged
        ' labels alone.
        If Not String.Equals(target.Text, value, StringComparison.Ordinal) Then target.Text = value
    End Sub

    ' Place the 'days' word right beside the day count, lifted a little from its bottom edge
    Private Sub PositionDaysCaption()
        ' LogicalToDeviceUnits scales the gap with DPI. At 150% the 8 becomes 12 pixels.
        Dim x As Integer = LabelDays.Right + LogicalToDeviceUnits(CaptionGap)
        Dim y As Integer = LabelDays.Bottom - LabelDaysCaption.Height - LogicalToDeviceUnits(6)
        If LabelDaysCaption.Location.X <> x OrElse LabelDaysCaption.Location.Y <> y Then LabelDaysCaption.Location = New Point(x, y)
    End Sub

    Private Sub ButtonHide_Click(sender As Object, e As EventArgs) Handles ButtonHide.Click
        Hide()
    End Sub

    Private Sub ButtonReset_Click(sender As Object, e As EventArgs) Handles ButtonReset.Click
        ' Start from zero - the history is lost, so ask first
        Dim choice As DialogResult = MessageBox.Show(Me, "Set the up time, boot and problem counts back to zero and start counting from today?" & Environment.NewLine & Environment.NewLine & "The history this machine has built up can't be recovered afterwards.", "Calsarex Computers Support Active", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
        ' No is the default button, and anything but Yes, including Esc, leaves the counters
        ' untouched.
        If choice <> DialogResult.Yes Then Return

        ' The window only asks. The handler does the zeroing and any refresh.
        RaiseEvent ResetRequested(Me, EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ' The 'X' hides rather than exits
        If e.CloseReason = CloseReason.UserClosing Then
            ' Cancelling keeps the form and its state alive for the next show. Other close
            ' reasons, such as the program exiting or Windows shutting down, fall through to the
            ' base so they aren't blocked.
            e.Cancel = True
            Hide()
            Return
        End If

        MyBase.OnFormClosing(e)
    End Sub

End Class
