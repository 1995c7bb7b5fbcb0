''' <summary>
''' The Warranty page: a countdown gauge with the set date and status pill,
''' plus the date editor (calendar picker, free typing, and quick chips).
''' </summary>
''' <remarks>
''' AppSettings stores the date and WarrantyInfo picks the status colour.
''' </remarks>
Friend Class WarrantyView
    Implements IRefreshableView

    ''' <summary>
    ''' These are RootLayout's row indices for the two cards; row 0 holds the title.
    ''' </summary>
    Private Const RowCoverage As Integer = 1
    Private Const RowSetDate As Integer = 2
    Private Const Pad As Integer = 22
    Private Const HeadlineBottomGap As Integer = 10

    ' Stacked layout when the card is narrower than this.
    Private Const StackedWidth As Integer = 620
    Private Const NarrowEditorWidth As Integer = 560

    Private Const GaugeSize As Integer = 146
    Private Const PillHeight As Integer = 28
    Private Const ChipHeight As Integer = 32
    Private Const ChipGap As Integer = 8
    Private Const EntryGap As Integer = 10
    Private Const ButtonHeight As Integer = 34
    Private Const DateBoxWidth As Integer = 168

    ' Clear-glyph inset from the date box's right edge.
    Private Const ClearGlyphInset As Integer = 4

    Private ReadOnly _layout As ResponsiveLayout
    Private ReadOnly _chips As PillButton()
    Private ReadOnly _tips As New ToolTip()

    Private _datePicker As ToolStripDropDown
    Private _calendar As MonthCalendar

    ' Most recent natural (wrapped) height of each card; the row heights follow.
    Private _coverageHeight As Integer = 220
    Private _setHeight As Integer = 300

    ' Re-entrancy guard for Remeasure.
    Private _measuring As Boolean
    Private _remeasure As Boolean

    Public Sub New()
        InitializeComponent()

        ' Double-buffer to avoid flicker while the cards reflow.
        DoubleBuffered = True

        ' This replaces the font the designer set on the headline.
        LabelHeadline.Font = UiFonts.Semibold(14.25F)

        ' All quick chips share one handler; collect them for responsive layout.
        _chips = {ChipDays30, ChipDays90, ChipMonths6, ChipYear1, ChipYear2, ChipYear3}

        ' The clear glyph floats over the input's right edge; keep it raised.
        ButtonClearDate.BringToFront()
        _tips.SetToolTip(ButtonClearDate, "Clear the warranty date")

        _layout = ResponsiveLayout.Attach(Me, RootLayout, 0)

        UpdateStatus()
        Remeasure()
    End Sub

    ''' <summary>Reloads the saved date and refreshes the status and layout.</summary>
    Friend Sub RefreshView()
        ' Reloading overwrites the editor, so unsaved typing is lost on every refresh and after
        ' every save or clear. The status is updated before Remeasure because the headline text
        ' sets its measured height.
        ShowSavedDate()
        UpdateStatus()
        Remeasure()
    End Sub

    Private Sub IRefreshableView_RefreshView() Implements IRefreshableView.RefreshView
        Me.RefreshView()
    End Sub

    ''' <summary>Shows the saved date in the editor, blank when none is stored.</summary>
    Private Sub ShowSavedDate()
        Dim [set] As Date? = AppSettings.WarrantyExpiration
        TextWarrantyDate.Text = If([set].HasValue, [set].Value.ToString("MM/dd/yyyy"), "")
    End Sub

    ''' <summary>Refreshes the gauge, pill, and headline from the saved date.</summary>
    Private Sub UpdateStatus()
        Dim [set] As Date? = AppSettings.WarrantyExpiration
        If Not [set].HasValue Then
            GaugeDays.SetValue(Nothing, ThemeManager.StatusKind.Neutral)
            PillStatus.SetState("Not tracked", ThemeManager.StatusKind.Neutral)
            LabelHeadline.Text = "No warranty date saved"
            Return
        End If

        Dim expiresOn As Date = [set].Value.Date
        ' Both values are midnight dates, so this counts whole calendar days: expiring on the 10th
        ' with today the 7th gives 3, the 10th itself gives 0, and any later day is negative.
        Dim days As Integer = (expiresOn - Date.Today).Days
        Dim kind As ThemeManager.StatusKind = WarrantyInfo.StatusFor(days)
        GaugeDays.SetValue(days, kind)

        If days < 0 Then
            PillStatus.SetState("Expired", kind)
            LabelHeadline.Text = "Expired " & expiresOn.ToString("D")
        ElseIf days = 0 Then
            PillStatus.SetState("Last day", kind)
            LabelHeadline.Text = "Expires today, " & expiresOn.ToString("D")
        Else
            ' Expiring soon: the windows are those where the gauge is yellow
            ' (WarrantyInfo.StatusFor).
            PillStatus.SetState(If(kind = ThemeManager.StatusKind.Warning, "Expiring soon", "Covered"), kind)
            LabelHeadline.Text = "Expires " & expiresOn.ToString("D")
        End If
    End Sub

    ''' <summary>Fills the editor with today plus the chip's length.</summary>
    Private Sub Chip_Click(sender As Object, e As EventArgs) Handles ChipDays30.Click,
                                                                     ChipDays90.Click, ChipMonths6.Click, ChipYear1.Click,
                                                                     ChipYear2.Click, ChipYear3.Click
        Dim clicked As PillButton = TryCast(sender, PillButton)
        If clicked Is Nothing Then Return

        Dim setDate As Date
        Select Case True
            Case clicked Is ChipDays30 : setDate = Date.Today.AddDays(30)
            Case clicked Is ChipDays90 : setDate = Date.Today.AddDays(90)
            ' AddMonths and AddYears clamp to the month's last day: 31 August plus 6 months gives
            ' the end of February, and 29 February plus a year gives 28 February.
            Case clicked Is ChipMonths6 : setDate = Date.Today.AddMonths(6)
            Case clicked Is ChipYear1 : setDate = Date.Today.AddYears(1)
            Case clicked Is ChipYear2 : setDate = Date.Today.AddYears(2)
            ' Any clicked chip not matched above gets three years.
            Case Else : setDate = Date.Today.AddYears(3)
        End Select

        ' Fill the editor; the date is not saved until Save is clicked.
        TextWarrantyDate.Text = setDate.ToString("MM/dd/yyyy")
        TextWarrantyDate.Focus()
        TextWarrantyDate.SelectionStart = TextWarrantyDate.TextLength
    End Sub

    ''' <summary>Opens a calendar that fills the editor.</summary>
    Private Sub ButtonPickDate_Click(sender As Object, e As EventArgs) Handles ButtonPickDate.Click
        ' The picker and calendar are built on first use and reused on every later open.
        If _datePicker Is Nothing Then
            _calendar = New MonthCalendar With {.MaxSelectionCount = 1}
            AddHandler _calendar.DateSelected, AddressOf Calendar_DateSelected

            Dim host As New ToolStripControlHost(_calendar) With {
                .Margin = Padding.Empty,
                .Padding = Padding.Empty,
                .AutoSize = True
            }
            _datePicker = New ToolStripDropDown With {
                .Padding = Padding.Empty,
                .AutoClose = True,
                .DropShadowEnabled = True
            }
            _datePicker.Items.Add(host)
        End If

        ' Show the current date when it parses; otherwise the calendar's default today.
        Dim current As Date
        If Date.TryParse(TextWarrantyDate.Text.Trim(), current) Then
            ' A parsed date outside the calendar's range makes SetDate throw. The picker then
            ' opens on the date it already shows.
            Try
                _calendar.SetDate(current)
            Catch
            End Try
        End If

        _datePicker.Show(TextWarrantyDate, New Point(0, TextWarrantyDate.Height + 2))
    End Sub

    ''' <summary>Closes the picker and copies the picked date into the editor.</summary>
    Private Sub Calendar_DateSelected(sender As Object, e As DateRangeEventArgs)
        _datePicker.Close()
        TextWarrantyDate.Text = e.Start.ToString("MM/dd/yyyy")
    End Sub

    ''' <summary>Pressing Enter in the editor saves the warranty date.</summary>
    Private Sub TextWarrantyDate_KeyDown(sender As Object, e As KeyEventArgs) Handles TextWarrantyDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            ' This keeps the Enter keystroke from reaching the single-line text box.
            e.SuppressKeyPress = True
            SaveWarranty()
        End If
    End Sub

    ''' <summary>Shows the clear glyph only when the editor holds text.</summary>
    Private Sub TextWarrantyDate_TextChanged(sender As Object, e As EventArgs) Handles TextWarrantyDate.TextChanged
        ' The handler is wired as soon as TextWarrantyDate is assigned, and ButtonClearDate is
        ' created after it in InitializeComponent.
        If ButtonClearDate Is Nothing Then Return
        ButtonClearDate.Visible = TextWarrantyDate.TextLength > 0
    End Sub

    Private Sub ButtonSaveWarranty_Click(sender As Object, e As EventArgs) Handles ButtonSaveWarranty.Click
        SaveWarranty()
    End Sub

    ''' <summary>
    ''' Parses the editor's date and saves it as app setting
    ''' <c>WarrantyExpiration</c>. An unparseable editor gets a message and focus.
    ''' </summary>
    Private Sub SaveWarranty()
        Dim [set] As Date
        If Not Date.TryParse(TextWarrantyDate.Text.Trim(), [set]) Then
            MessageBox.Show(Me, "Enter the warranty expiration date as MM/DD/YYYY, or choose Pick a date.",
                            "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TextWarrantyDate.Focus()
            TextWarrantyDate.SelectAll()
            Return
        End If

        ' Only the date part is stored, so any time of day in the typed text is dropped before
        ' saving.
        AppSettings.WarrantyExpiration = [set].Date
        RefreshView()
    End Sub

    ''' <summary>Clears the editor when no date is saved; otherwise asks, then removes the saved date.</summary>
    Private Sub ButtonClearDate_Click(sender As Object, e As EventArgs) Handles ButtonClearDate.Click
        ' With nothing saved there is nothing to confirm, so only the editor is emptied.
        If Not AppSettings.WarrantyExpiration.HasValue Then
            TextWarrantyDate.Clear()
            TextWarrantyDate.Focus()
            Return
        End If

        Dim answer As DialogResult = MessageBox.Show(Me, "Clear the saved warranty date?",
                                                     "BriroVel",
                                                     MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If answer <> DialogResult.Yes Then Return

        AppSettings.WarrantyExpiration = Nothing
        RefreshView()
    End Sub

    ''' <summary>Measures the cards at the real width and updates the grid.</summary>
    Private Sub Remeasure()
        ' SizeChanged can fire inside InitializeComponent before _layout is assigned in the
        ' constructor.
        If _layout Is Nothing Then Return
        If _measuring Then
            ' A size change arrived during measurement; remeasure once more.
            _remeasure = True
            Return
        End If

        _measuring = True
        Try
            Dim passes As Integer = 0
            ' Setting row heights can resize a card and re-enter through Card_SizeChanged, which
            ' only raises _remeasure. Passes stop at four so a layout that keeps changing size
            ' cannot loop forever.
            Do
                _remeasure = False
                LayoutCards()
                passes += 1
            Loop While _remeasure AndAlso passes < 4
        Finally
            _measuring = False
        End Try
    End Sub

    ''' <summary>Reflows both cards to the current width and fixes their rows.</summary>
    Private Sub LayoutCards()
        LayoutCoverageCard()
        LayoutSetDateCard()

        ' Row heights include the card margins: a 220 px card with a 12 px vertical margin gets a
        ' 232 px row.
        _layout.SetRowHeight(RowCoverage, _coverageHeight + CardCoverage.Margin.Vertical)
        _layout.SetRowHeight(RowSetDate, _setHeight + CardSetDate.Margin.Vertical)
    End Sub

    ''' <summary>Arranges the Coverage card: gauge beside the status; stacked when narrow.</summary>
    Private Sub LayoutCoverageCard()
        Dim w As Integer = CardCoverage.ClientSize.Width
        If w <= 0 Then Return

        Dim pillW As Integer = PillStatus.PreferredWidth()
        ' Stacked layout when the card is too narrow for side-by-side.
        If w < StackedWidth Then
            ' The content width leaves Pad on both sides (44), but never drops below 140. A 400 px
            ' card gives 356.
            Dim contentW As Integer = Math.Max(140, w - 44)
            LabelHeadline.TextAlign = ContentAlignment.TopCenter
            Dim y As Integer = Pad

            GaugeDays.SetBounds((w - GaugeSize) \ 2, y, GaugeSize, GaugeSize)
            y += GaugeSize + 18

            PillStatus.SetBounds((w - pillW) \ 2, y, pillW, PillHeight)
            y += PillHeight + 14

            Dim headlineH As Integer = MeasuredHeight(LabelHeadline, contentW)
            LabelHeadline.SetBounds(Pad, y, contentW, headlineH)

            _coverageHeight = y + headlineH + Pad + HeadlineBottomGap
            Return
        End If

        ' Side-by-side layout: gauge left, the status stacked beside as a group.
        LabelHeadline.TextAlign = ContentAlignment.TopLeft
        ' The text column starts 28 px right of the gauge: 22 + 146 + 28 = 196.
        Dim textLeft As Integer = 196
        Dim textW As Integer = Math.Max(160, w - textLeft - Pad)
        Dim headlineH2 As Integer = MeasuredHeight(LabelHeadline, textW)
        Dim groupH As Integer = PillHeight + 14 + headlineH2
        ' The gauge and the pill-plus-headline group are both centred in the taller of the two. A
        ' 30 px headline makes the group 72 px, so the slot stays 146 and the group starts at 22 +
        ' 37 = 59.
        Dim gaugeSlot As Integer = Math.Max(GaugeSize, groupH)
        GaugeDays.SetBounds(Pad, Pad + (gaugeSlot - GaugeSize) \ 2, GaugeSize, GaugeSize)

        Dim groupY As Integer = Pad + (gaugeSlot - groupH) \ 2
        PillStatus.SetBounds(textLeft, groupY, pillW, PillHeight)
        LabelHeadline.SetBounds(textLeft, groupY + PillHeight + 14, textW, headlineH2)

        _coverageHeight = Pad + Pad + gaugeSlot
    End Sub

    ''' <summary>Arranges the Set-Date card's title, help, entry row, and chips.</summary>
    Private Sub LayoutSetDateCard()
        Dim w As Integer = CardSetDate.ClientSize.Width
        If w <= 0 Then Return

        Dim inner As Integer = Math.Max(140, w - 44)
        Dim narrow As Boolean = w < NarrowEditorWidth
        Dim y As Integer = 18

        LabelSetTitle.SetBounds(Pad, y, inner, 26)
        y += 30

        Dim helpH As Integer = MeasuredHeight(LabelSetHelp, inner)
        LabelSetHelp.SetBounds(Pad, y, inner, helpH)
        y += helpH + 18

        y = LayoutEntryRow(y, inner, narrow) + 24
        ' This must follow LayoutEntryRow because it reads the date box's new bounds.
        PositionClearGlyph()
        ' The caption's 22 px height reuses Pad.
        LabelQuickCaption.SetBounds(Pad, y, inner, Pad)

        ' The caption is centered in the narrow layout and left-aligned otherwise.
        LabelQuickCaption.TextAlign =
            If(narrow, ContentAlignment.MiddleCenter, ContentAlignment.MiddleLeft)
        y += 26

        y = LayoutChips(y, inner, narrow)

        _setHeight = y + Pad
    End Sub

    ''' <summary>Arranges the date box, Pick, and Save; wraps when narrow.</summary>
    ''' <returns>The y just below the entry row.</returns>
    Private Function LayoutEntryRow(rowTop As Integer, inner As Integer, centered As Boolean) As Integer
        Dim entryControls As Control() = {TextWarrantyDate, ButtonPickDate, ButtonSaveWarranty}
        Dim wants As Integer() = {
            Math.Min(DateBoxWidth, inner),
            Math.Min(inner, ButtonPickDate.PreferredWidth()),
            Math.Min(inner, ButtonSaveWarranty.PreferredWidth())}

        ' Greedy-wrap the controls into rows that fit the inner width.
        Dim rows As New List(Of List(Of Integer))()
        Dim widths As New List(Of Integer)()
        Dim current As New List(Of Integer)()
        Dim currentW As Integer = 0
        For i As Integer = 0 To entryControls.Length - 1
            ' A control wraps to a new row only when the row already holds one. Every width is
            ' clamped to inner, so a single control never overflows. With inner 300, the box (168)
            ' + 10 + Pick (120) = 298 fits, and Save moves to the next row.
            Dim tentative As Integer = If(current.Count = 0, wants(i), currentW + EntryGap + wants(i))
            If current.Count > 0 AndAlso tentative > inner Then
                rows.Add(current)
                widths.Add(currentW)
                current = New List(Of Integer)()
                tentative = wants(i)
            End If
            current.Add(i)
            currentW = tentative
        Next
        rows.Add(current)
        widths.Add(currentW)

        Dim y As Integer = rowTop
        For r As Integer = 0 To rows.Count - 1
            Dim x As Integer = If(centered, Pad + Math.Max(0, (inner - widths(r)) \ 2), Pad)
            For Each i As Integer In rows(r)
                Dim c As Control = entryControls(i)
                Dim h As Integer = If(c Is TextWarrantyDate, TextWarrantyDate.Height, ButtonHeight)
                ' The text box is vertically centred within the 34 px button row.
                c.SetBounds(x, y + (ButtonHeight - h) \ 2, wants(i), h)
                x += wants(i) + EntryGap
            Next
            y += ButtonHeight + 10
        Next

        ' This removes the gap after the last row.
        Return y - 10
    End Function

    ''' <summary>Holds the clear glyph inside the date box's right edge.</summary>
    Private Sub PositionClearGlyph()
        Dim d As Integer = ButtonClearDate.Height
        ButtonClearDate.Location = New Point(
            TextWarrantyDate.Right - d - ClearGlyphInset,
            TextWarrantyDate.Top + (TextWarrantyDate.Height - d) \ 2)
        ' This keeps the glyph above the date box after every reposition.
        ButtonClearDate.BringToFront()
    End Sub

    ''' <summary>Arranges the quick chips in as many rows as needed; returns the y past them.</summary>
    Private Function LayoutChips(chipTop As Integer, inner As Integer, centered As Boolean) As Integer
        Dim chipW As Integer = 0
        For Each chip As PillButton In _chips
            chipW = Math.Max(chipW, chip.PreferredWidth())
        Next
        chipW = Math.Min(inner, chipW)

        ' n chips fit when n*chipW + (n-1)*ChipGap <= inner, which gives this division. With inner
        ' 600 and chips 96 wide: 608 \ 104 = 5 per row. There is always at least one per row.
        Dim perRow As Integer = Math.Max(1, (inner + ChipGap) \ (chipW + ChipGap))
        Dim y As Integer = chipTop
        Dim chipIndex As Integer = 0
        While chipIndex < _chips.Length
            Dim count As Integer = Math.Min(perRow, _chips.Length - chipIndex)
            Dim rowW As Integer = count * chipW + (count - 1) * ChipGap
            Dim x As Integer = If(centered, Pad + Math.Max(0, (inner - rowW) \ 2), Pad)
            For i As Integer = 0 To count - 1
                _chips(chipIndex + i).SetBounds(x, y, chipW, ChipHeight)
                x += chipW + ChipGap
            Next
            chipIndex += count
            y += ChipHeight + ChipGap
        End While

        ' The row step above adds ChipGap, so this removes the trailing gap.
        Return y - ChipGap
    End Function

    ''' <summary>The label's desired height when wrapped to width.</summary>
    Private Shared Function MeasuredHeight(label As Label, width As Integer) As Integer
        ' The unbounded height lets only the width limit wrapping. A width floor of 60 keeps very
        ' narrow cards measurable.
        Dim proposed As Size = New Size(Math.Max(60, width - 2), Integer.MaxValue)
        Dim flags As TextFormatFlags = TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding
        Return TextRenderer.MeasureText(label.Text, label.Font, proposed, flags).Height + 2
    End Function

    Private Sub WarrantyView_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        Remeasure()
    End Sub

    ''' <summary>Each card's middle can wrap at its own pace; follow both heights.</summary>
    Private Sub Card_SizeChanged(sender As Object, e As EventArgs) Handles CardCoverage.SizeChanged,
                                                                        CardSetDate.SizeChanged
        Remeasure()
    End Sub
End Class
