''' <summary>
''' Presents the SMART health of one physical disk in plain language. Nothing
''' here is OEM specific: every reading comes from <see cref="SmartService"/>,
''' which asks the drive itself.
''' </summary>
Friend Class SmartForm

    Private ReadOnly _diskNumber As Integer
    Private ReadOnly _caption As String
    Private _busy As Boolean
    Private _pending As Boolean
    Private _report As SmartService.SmartReport
    Private _sizing As Boolean
    Private _normalisedWidths As Integer() = {58, 58, 72}
    Private _members As List(Of StorageSpacesService.MemberDisk) = New List(Of StorageSpacesService.MemberDisk)
    Private _membersChecked As Boolean
    Private _poolHeading As Label
    Private _poolList As PoolDriveList

    Private Const ListBorder As Integer = 2

    Public Sub New(ByVal diskNumber As Integer,
                   ByVal caption As String)
        InitializeComponent()
        _diskNumber = diskNumber
        _caption = caption
    End Sub

    'Register for live theming and take the designer's column widths at load.
    Private Sub SmartForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ThemeManager.Register(Me)

        ' Only the light theme overrides these back colours.
        If Not ThemeManager.Current.IsDark Then
            BackColor = Color.White
            PanelButtons.BackColor = Color.White
            PanelScroll.BackColor = Color.FromArgb(243, 243, 243)
        End If

        ' Widths are taken as they stand at load, so hiding the columns (width 0) and bringing
        ' them back restores these widths.
        _normalisedWidths = {ColumnCurrent.Width, ColumnWorst.Width, ColumnThreshold.Width}

        LabelDrive.Text = If(String.IsNullOrWhiteSpace(_caption),
                             "Drive health",
                             _caption)
        Text = "IXRORIO | Drive Health (SMART) | Disk " & _diskNumber.ToString()

        BuildPoolSection()

        LoadReport()
    End Sub

    Private Sub ButtonRefresh_Click(sender As Object, e As EventArgs) Handles ButtonRefresh.Click
        LoadReport()
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub

    'A pooled drive reads clean on its own, so the form needs a way to
    'get at the drive it is actually asked about. The drives in the same pool
    'sit in a list; leaving the greyed, unclickable "answered for this drive"
    'row in charge led to a window that never said which disk it showed.
    Private Sub BuildPoolSection()
        _poolHeading = New Label() With {.Text = "DRIVES IN THIS POOL",
                                         .Visible = False,
                                         .Font = New Font("Segoe UI", 8.25!, FontStyle.Bold),
                                         .TextAlign = ContentAlignment.BottomLeft,
                                         .Tag = "theme:muted"}
        AddHandler _poolHeading.Paint, AddressOf SectionHeading_Paint
        _poolList = New PoolDriveList() With {.Visible = False, .TabIndex = 0}
        AddHandler _poolList.SelectionChanged, Sub(sender As Object, e As EventArgs) LoadReport()
        PanelScroll.Controls.Add(_poolHeading)
        PanelScroll.Controls.Add(_poolList)
        _poolHeading.BringToFront()
        _poolList.BringToFront()
        ThemeManager.Apply(_poolHeading)
    End Sub

    'Fills the pool list with the member drives and shows it with its heading.
    Private Sub FillPoolList()
        _poolList.SetDrives(_members.Select(Function(member) member.Caption).ToList())
        _poolHeading.Visible = True
        _poolList.Visible = True
    End Sub

    Private Function SelectedDisk() As Integer
        ' With no pool members, or before the list exists, the disk passed to the constructor is
        ' read.
        If _members.Count = 0 OrElse _poolList Is Nothing Then Return _diskNumber
        ' SelectedIndex can be -1 before anything is picked, or past the end after the list
        ' changes, so it is clamped into the member range. For example, -1 becomes 0, the first
        ' member.
        Dim index = Math.Max(0, Math.Min(_poolList.SelectedIndex, _members.Count - 1))
        Return _members(index).Number
    End Function

    'Fill the window with what the drive reports; one with nothing to report
    'says why instead, and a drive that asked for elevation is said so it can
    'take another reading once the app has it.
    Private Sub ShowReport(ByVal report As SmartService.SmartReport)
        If Not report.HasData Then
            Dim why = report.Unavailable
            ' For a pool member this text replaces the service's own reason. The elevation advice
            ' below is appended to whichever text is used.
            If _members.Count > 0 Then
                why = "This drive is part of a Storage Spaces pool, and it didn't answer a SMART request. Pick another drive in the pool above, or check the controller's own utility."
            End If
            If report.NeedsElevation Then why &= Environment.NewLine & "Close the app and start it again with administrative privileges, then try again."
            ShowMessage(why)
            Return
        End If
        LabelMessage.Visible = False
        PanelSummary.Visible = True
        LabelTable.Visible = True
        ListAttributes.Visible = True

        'The whole section hangs off one line of guidance: what the drive is
        'actually doing about its life, and whether anything needs doing.
        Dim explanation = SmartService.Explain(report)
        ' The note is added after Explain, so it is only seen on a pool member's summary.
        If _members.Count > 0 Then explanation.Notes.Add("This is one drive in a Storage Spaces pool. Windows rates the pool on whether every drive is present and in sync, so the pool itself can read Healthy while a drive inside it reports counters like these.")
        PanelSummary.SetExplanation(explanation)

        ListAttributes.BeginUpdate()
        ListAttributes.Items.Clear()

        If report.Nvme IsNot Nothing Then
            'NVMe holds no thresholds or normalised scores, so those columns
            'give way to the actual reading. Raw gets the room they free up.
            ShowNormalisedColumns(False)
            ColumnRaw.Text = "Value"
            FillNvme(report.Nvme)
        Else
            ShowNormalisedColumns(True)
            ColumnRaw.Text = "Raw"
            FillAttributes(report)
        End If

        ListAttributes.EndUpdate()
        FitColumns()
        SizeContent()
    End Sub

    'Hand the window's width to the content, stack it from the top, and grow
    'the drive list down to show every attribute at once. The whole appraisal
    'then scrolls as one page, with the buttons kept clear at the foot.
    Private Sub SizeContent()
        ' Moving children and setting AutoScrollMinSize can resize PanelScroll, which raises
        ' SizeChanged and calls back in here; the flag stops that re-entry.
        If _sizing OrElse IsDisposed Then Return
        _sizing = True
        Try
            Dim margin = Dp(18)
            ' The scroll bar's width is always held back, so content keeps the same width whether
            ' or not the bar is showing. The width never drops below 120 logical pixels.
            Dim width = Math.Max(Dp(120), PanelScroll.Width - SystemInformation.VerticalScrollBarWidth - margin * 2)
            ' AutoScrollPosition reads as zero or negative, so adding it maps page coordinates to
            ' client coordinates. Scrolled 100 down, a control meant for page y 200 is placed at
            ' 100.
            Dim scroll = PanelScroll.AutoScrollPosition
            Dim x = margin + scroll.X
            Dim y = Dp(14)

            ' The message only takes space while it is visible and has text.
            If LabelMessage.Visible AndAlso LabelMessage.Text.Length > 0 Then
                LabelMessage.SetBounds(x, y + scroll.Y, width, Dp(60))
                y += Dp(60)
            End If

            If PanelSummary.Visible Then
                ' The summary measures itself for the given width and is never shorter than 40
                ' logical pixels.
                Dim summaryHeight = Math.Max(Dp(40), PanelSummary.MeasuredHeight(width))
                PanelSummary.SetBounds(x, y + scroll.Y, width, summaryHeight)
                y += summaryHeight
            End If

            If _poolList IsNot Nothing AndAlso _poolList.Visible Then
                y += Dp(8)
                _poolHeading.SetBounds(x, y + scroll.Y, width, Dp(44))
                y += Dp(44) + Dp(8)
                Dim poolHeight = _poolList.WantedHeight
                _poolList.SetBounds(x, y + scroll.Y, width, poolHeight)
                y += poolHeight + Dp(12)
            End If

            If LabelTable.Visible Then
                LabelTable.SetBounds(x, y + scroll.Y, width, Dp(44))
                y += Dp(44) + Dp(10)
            End If

            If ListAttributes.Visible Then
                Dim rowHeight = Math.Max(Dp(18), ListAttributes.Font.Height + Dp(5))
                ' The list has Scrollable = False, so it is made tall enough for a header row plus
                ' every item. At 100% with a 22 px row and 12 items: 22 + 6 + 264 + 4 = 296.
                Dim listHeight = rowHeight + Dp(6) + ListAttributes.Items.Count * rowHeight + Dp(4)
                ListAttributes.SetBounds(x, y + scroll.Y, width, listHeight)
                y += listHeight
            End If

            ' A width of 0 keeps the page from scrolling sideways; the height is everything
            ' stacked above plus a bottom margin.
            PanelScroll.AutoScrollMinSize = New Size(0, y + Dp(18))
        Finally
            _sizing = False
        End Try
    End Sub

    Private Sub LabelTable_Paint(sender As Object, e As PaintEventArgs) Handles LabelTable.Paint
        SectionHeading_Paint(sender, e)
    End Sub

    'Draws a section's heading label with a rule running out of it to the right,
    'so the text leads into the line instead of floating above it. The table's
    'heading and the pool's own heading are each painted by the label
    'they ride on.
    Private Sub SectionHeading_Paint(sender As Object, e As PaintEventArgs)
        Dim label = TryCast(sender, Label)
        If label Is Nothing Then Return
        Dim theme = ThemeManager.Current
        Dim textSize = TextRenderer.MeasureText(label.Text,
                                                label.Font,
                                                New Size(label.ClientSize.Width, Integer.MaxValue),
                                                TextFormatFlags.SingleLine Or TextFormatFlags.NoPadding)
        ' The rule sits at the middle of bottom-aligned text. For a 44 px label and 15 px text
        ' that is 44 - 7 - 2 = 35, starting 10 px past the end of the text.
        Dim lineY = label.ClientSize.Height - textSize.Height \ 2 - Dp(2)
        Using rule As New Pen(ShapePainter.Blend(theme.Border, theme.Surface, 0.55))
            e.Graphics.DrawLine(rule, textSize.Width + Dp(10), lineY, label.ClientSize.Width, lineY)
        End Using
    End Sub

    'The form's window handle owns the wheel: the scroll panel has to be
    'listening under the cursor, and none of the painted children take focus,
    'so a wheel meant for the page arrives here instead of scrolling it.
    Private Sub Child_MouseWheel(sender As Object, e As MouseEventArgs) Handles LabelMessage.MouseWheel, PanelSummary.MouseWheel, LabelTable.MouseWheel, ListAttributes.MouseWheel
        Dim lines = SystemInformation.MouseWheelScrollLines
        If lines <= 0 Then lines = 3
        ' One wheel notch is a delta of 120. With 3 lines at 100% that is 1 × 3 × 20 = 60 px,
        ' positive when the wheel rolls up.
        Dim [step] As Integer = CInt(e.Delta / 120 * lines * Dp(20))
        Dim scroll = PanelScroll.AutoScrollPosition
        ' AutoScrollPosition is set with positive offsets but read back negated, so the current
        ' top is -scroll.Y. The top is clamped at 0.
        Dim top As Integer = -scroll.Y - [step]
        PanelScroll.AutoScrollPosition = New Point(0, Math.Max(0, top))
    End Sub

    'Scales a spacing to this window's DPI; on a screen at 125% every margin and
    'offset has to grow with the rest of it.
    Private Function Dp(ByVal value As Integer) As Integer
        Return LogicalToDeviceUnits(value)
    End Function

    Private Sub PanelScroll_SizeChanged(sender As Object, e As EventArgs) Handles PanelScroll.SizeChanged
        SizeContent()
    End Sub

    'One row per attribute the drive actually reports. The basic descriptions
    'come from SmartService, which owns the vendor-agnostic attribute wording.
    Private Sub FillAttributes(ByVal report As SmartService.SmartReport)
        For Each entry In report.Attributes
            Dim item As New ListViewItem(entry.Id.ToString("000") & "  " & entry.Name)
            item.SubItems.Add(Reading(entry.Value))
            item.SubItems.Add(Reading(entry.Worst))
            item.SubItems.Add(Reading(entry.Threshold))
            item.SubItems.Add(FormatRaw(entry))
            item.SubItems.Add(SmartService.StatusCaption(entry.Status))
            ' Without this the sub-item ForeColor set below is ignored and the row's style wins.
            ' Index 5 is the Status column.
            item.UseItemStyleForSubItems = False
            item.SubItems(5).ForeColor = StatusColour(entry.Status)

            ListAttributes.Items.Add(item)
        Next
    End Sub

    'NVMe reporting is nothing like ATA SMART, but the useful facts map onto
    'rows cleanly: how the drive is feeling, what its wear looks like, and how
    'much use it has seen.
    Private Sub FillNvme(ByVal health As SmartService.NvmeHealth)
        AddReading("Critical warning flags", health.CriticalWarning.ToString(), If(health.CriticalWarning = 0, SmartService.SmartStatus.Good, SmartService.SmartStatus.Critical))

        ' A negative temperature gets no row. Below 60 °C is Good, 60 to 69 is Fair, and 70 or
        ' more is Critical.
        If health.TemperatureC >= 0 Then
            Dim tempStatus As SmartService.SmartStatus = If(health.TemperatureC < 60, SmartService.SmartStatus.Good,
                                                            If(health.TemperatureC < 70, SmartService.SmartStatus.Fair, SmartService.SmartStatus.Critical))
            AddReading("Temperature", Fahrenheit(health.TemperatureC), tempStatus)
        End If

        ' A threshold of 0 never flags. Otherwise spare at or below the threshold is Critical.
        Dim spareStatus As SmartService.SmartStatus = If(health.SpareThreshold > 0 AndAlso health.AvailableSpare <= health.SpareThreshold,
                                                         SmartService.SmartStatus.Critical, SmartService.SmartStatus.Good)
        AddReading("Available spare", health.AvailableSpare.ToString() & " %", spareStatus)
        AddReading("Spare threshold", health.SpareThreshold.ToString() & " %", SmartService.SmartStatus.Good)

        ' Below 90 % used is Good, 90 to 99 is Fair, and 100 or more is Critical.
        Dim wearStatus As SmartService.SmartStatus = If(health.PercentUsed < 90, SmartService.SmartStatus.Good,
                                                        If(health.PercentUsed < 100, SmartService.SmartStatus.Fair, SmartService.SmartStatus.Critical))
        AddReading("Life used", health.PercentUsed.ToString() & " %", wearStatus)

        AddReading("Power-on hours", health.PowerOnHours.ToString("N0"), SmartService.SmartStatus.Good)
        AddReading("Power cycles", health.PowerCycles.ToString("N0"), SmartService.SmartStatus.Good)
        AddReading("Unsafe shutdowns", health.UnsafeShutdowns.ToString("N0"), SmartService.SmartStatus.Good)
        AddReading("Media errors", health.MediaErrors.ToString("N0"), If(health.MediaErrors = 0, SmartService.SmartStatus.Good, SmartService.SmartStatus.Critical))

        AddReading("Data written", FormatUnits(health.DataWrittenUnits), SmartService.SmartStatus.Good)
        AddReading("Data read", FormatUnits(health.DataReadUnits), SmartService.SmartStatus.Good)
    End Sub

    Private Sub AddReading(ByVal caption As String,
                           ByVal value As String,
                           ByVal status As SmartService.SmartStatus)
        Dim item As New ListViewItem(caption)
        ' Three blanks fill the Current, Worst and Threshold cells, which keeps the value in the
        ' Raw column (index 4) and the status at index 5.
        item.SubItems.Add("")
        item.SubItems.Add("")
        item.SubItems.Add("")
        item.SubItems.Add(value)
        item.SubItems.Add(SmartService.StatusCaption(status))
        item.UseItemStyleForSubItems = False
        item.SubItems(5).ForeColor = StatusColour(status)
        ListAttributes.Items.Add(item)
    End Sub

    Private Sub ShowNormalisedColumns(ByVal visible As Boolean)
        ColumnCurrent.Width = If(visible, _normalisedWidths(0), 0)
        ColumnWorst.Width = If(visible, _normalisedWidths(1), 0)
        ColumnThreshold.Width = If(visible, _normalisedWidths(2), 0)
    End Sub

    Private Shared Function Reading(ByVal value As Integer) As String
        ' A zero reading shows as an empty cell rather than "0".
        Return If(value > 0, value.ToString(), "")
    End Function

    'Attributes keep their raw state in different units, which is most of why
    'SMART reads as impenetrable: temperature run together with the word-error
    'count, byte counts next to plain counters. Make each readable in its own
    'right before it is shown.
    Private Shared Function FormatRaw(ByVal entry As SmartService.SmartAttribute) As String
        Select Case entry.Id
            Case 9      'power-on hours
                Return entry.Raw.ToString("N0") & " hours"
            Case 190, 194   'temperature
                ' Only the low byte of the raw value is read as °C; the higher bytes are ignored.
                ' A low byte of 40 shows as 104 °F.
                Dim celsius As Integer = CInt(entry.Raw And &HFF)
                Return Fahrenheit(celsius)
            Case 241, 242   'total written, read: counted in 512 byte sectors
                ' Sectors are multiplied by 512 bytes. 2,000,000,000 sectors is 1.024e12 bytes,
                ' shown as "1.02 TB".
                Return FormatBytes(entry.Raw * 512)
            Case Else
                Return entry.Raw.ToString("N0")
        End Select
    End Function

    Private Shared Function Fahrenheit(ByVal celsius As Integer) As String
        ' CInt rounds to the nearest whole degree, with halves going to even. For example, 37 °C
        ' gives 98.6, which shows as 99 °F.
        Return CInt(celsius * 9 / 5 + 32).ToString() & " °F"
    End Function

    'Vendors report LBAs as 512 byte sectors; NVMe reports thousands of those.
    Private Shared Function FormatUnits(ByVal units As Long) As String
        ' One unit is 512,000 bytes. 1,000,000 units is 5.12e11 bytes, shown as "512.0 GB".
        Return FormatBytes(units * 512 * 1000)
    End Function

    Private Shared Function FormatBytes(ByVal bytes As Long) As String
        ' Zero or a negative count shows as "0 GB".
        If bytes <= 0 Then Return "0 GB"
        ' Decimal units (1000^4, not 1024^4), so the figures match how drives are labelled.
        Dim terabytes As Double = bytes / 1000 ^ 4
        If terabytes >= 1 Then Return terabytes.ToString("0.00") & " TB"
        Return (bytes / 1000 ^ 3).ToString("0.0") & " GB"
    End Function

    Private Shared Function StatusColour(ByVal status As SmartService.SmartStatus) As Color
        Dim theme = ThemeManager.Current
        Select Case status
            Case SmartService.SmartStatus.Critical
                Return theme.DangerText
            Case SmartService.SmartStatus.Fair
                Return theme.WarningText
            Case Else
                Return theme.SuccessText
        End Select
    End Function

    'The Attribute column shares its width with the reading columns; hand it
    'whatever is left so the table fills the window instead of leaving a band
    'of empty list next to short attribute names.
    Private Sub FitColumns()
        If IsDisposed OrElse ListAttributes.IsDisposed Then Return
        If ListAttributes.Width <= 0 Then Return
        Dim fixedWidth As Integer = ColumnCurrent.Width + ColumnWorst.Width + ColumnThreshold.Width + ColumnRaw.Width + ColumnStatus.Width
        ' Two pixels plus the border are kept back. A 664 px list with fixed columns
        ' 58+58+72+112+62 = 362 leaves 660 - 362 = 298 for Attribute, and never less than 140.
        Dim available As Integer = ListAttributes.Width - 2 - ListBorder
        Dim reading As Integer = Math.Max(140, available - fixedWidth)
        ' The width is only written when it differs, so an unchanged layout causes no relayout.
        If ColumnAttribute.Width <> reading Then ColumnAttribute.Width = reading
    End Sub

    Private Sub ListAttributes_SizeChanged(sender As Object, e As EventArgs) Handles ListAttributes.SizeChanged
        FitColumns()
    End Sub

    Private Sub ShowMessage(ByVal text As String)
        ListAttributes.Visible = False
        PanelSummary.Visible = False
        LabelTable.Visible = False
        LabelMessage.Visible = True
        LabelMessage.Text = text
        SizeContent()
    End Sub

    'Read the selected drive; choosing another drive in the pool reads that
    'one in the same shape.
    Private Async Sub LoadReport()
        ' Refresh and a change of pool selection both start a read; a second call while one is
        ' running is held and made once that read ends.
        If _busy Then
            _pending = True
            Return
        End If
        _busy = True
        _pending = False
        ButtonRefresh.Enabled = False
        ' The placeholder only shows before the first report. A refresh leaves the last report on
        ' screen until the new one arrives.
        If _report Is Nothing Then ShowMessage("Reading the drive…")

        Try
            Dim report As SmartService.SmartReport = Await SmartService.ReadAsync(SelectedDisk())
            ' The window may have closed during the await, so no control is touched after that.
            If IsDisposed Then Return

            'A drive that reports nothing, and didn't ask for elevation, may be
            'a Storage Spaces pool; its members settle the list, and the
            'drive selected in it is read in its place.
            If Not report.HasData AndAlso Not report.NeedsElevation AndAlso Not _membersChecked Then
                _membersChecked = True
                ' Members are looked up for the disk the window was opened for, not for the
                ' selected member.
                _members = Await StorageSpacesService.MembersAsync(_diskNumber)
                If IsDisposed Then Return
                If _members.Count > 0 Then
                    FillPoolList()
                    ' The first member is read in place of the pool disk, because the selection
                    ' clamps to index 0.
                    report = Await SmartService.ReadAsync(SelectedDisk())
                    If IsDisposed Then Return
                End If
            End If

            _report = report
            Text = "IXRORIO | Drive Health (SMART) | Disk " & SelectedDisk().ToString()
            ' The page goes back to the top before layout, since SizeContent places controls
            ' relative to the current scroll offset.
            PanelScroll.AutoScrollPosition = New Point(0, 0)
            ShowReport(report)
        Catch ex As Exception
            If IsDisposed Then Return
            ShowMessage("The drive's SMART data could not be read.")
        Finally
            If Not IsDisposed Then
                ButtonRefresh.Enabled = True
                _busy = False
                If _pending Then LoadReport()
            End If
        End Try
    End Sub

End Class
