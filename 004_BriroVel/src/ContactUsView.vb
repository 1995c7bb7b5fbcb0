Friend Class ContactUsView
    Inherits UserControl

    ' ─────────────────────────────────────────────────────────────────────────
    ' Layout metrics, spec'd for a Classic 96 DPI screen and stored as named
    ' constants so the arithmetic below reads as "the design" instead of
    ' scattered magic numbers.  Every value that depends on screen resolution
    ' is converted with Dp() at the point of use rather than baked into the
    ' constant.
    ' ─────────────────────────────────────────────────────────────────────────

    ''' <summary>Padding inside the card (Classic 96 DPI).</summary>
    Private Const BaseCardPadding As Integer = 12
    ''' <summary>Horizontal gap between the two columns (spec'd in Classic 96 DPI).</summary>
    Private Const BaseColumnGap As Integer = 12
    ''' <summary>Vertical gap between row cells and the rows separator (spec'd in Classic 96 DPI).</summary>
    Private Const BaseRowGap As Integer = 10
    ''' <summary>Width of a button in the feedback layer (Classic 96 DPI, fits "Leave us a Google Review").</summary>
    Private Const BaseButtonWidth As Integer = 210
    ''' <summary>Height of a button in the feedback layer (Classic 96 DPI).</summary>
    Private Const BaseButtonHeight As Integer = 36
    ''' <summary>Vertical gap between stacked feedback buttons (Classic 96 DPI).</summary>
    Private Const BaseButtonGap As Integer = 10
    ''' <summary>Width at which the rows switch from one column to two (Classic 96 DPI).</summary>
    Private Const BaseTwoColumnWidth As Integer = 620

    ''' <summary>
    ''' Row-separator hairlines, one per potential gap between rows.
    ''' </summary>
    Private ReadOnly _rules As New List(Of HairlinePanel)()

    ''' <summary>
    ''' Reentrancy guard.  <see cref="SyncLayoutCore"/> resizes elements whose own
    ''' <c>ClientSizeChanged</c> may fire back here; without this guard the sync
    ''' could recurse before the measurement settles.
    ''' </summary>
    Private _syncing As Boolean

    ''' <summary>Grid row of the contact card.</summary>
    Private Const RowContact As Integer = 1
    Private ReadOnly _layout As ResponsiveLayout
    Private _pendingSync As Boolean

    Public Sub New()
        InitializeComponent()
        _layout = ResponsiveLayout.Attach(Me, RootLayout, 0)

        ' The tiles are static, so their glyphs are chosen once on the
        ' designer-instantiated instances declared on the form.
        TilePhone.Glyph = ContactTile.TileGlyph.Phone
        TilePhone.Caption = "Phone"
        TilePhone.Value = "555.010.0199"
        TilePhone.ActionText = "Copy number"

        TileAddress.Glyph = ContactTile.TileGlyph.Location
        TileAddress.Caption = "Office Address"
        TileAddress.Value = "100 Main Street Springfield, ST 00000"
        TileAddress.ActionText = "Open in Google Maps"

        TileWebsite.Glyph = ContactTile.TileGlyph.Web
        TileWebsite.Caption = "Web"
        TileWebsite.Value = "www.helpdesk.example"
        TileWebsite.ActionText = "Open website"

        TileEmail.Glyph = ContactTile.TileGlyph.Mail
        TileEmail.Caption = "eMail"
        TileEmail.Value = "help@helpdesk.example"
        TileEmail.ActionText = "Copy address"

        TileHours.Glyph = ContactTile.TileGlyph.Hours
        TileHours.Caption = "Hours"
        Dim lines = ParseHours("Monday - Friday: 10am - 7pm" & vbCrLf &
                           "Saturday: 9am - 5pm" & vbCrLf &
                           "Sunday: Closed")
        ' Evaluated once here, so the highlighted row stays on the day the view was constructed.
        TileHours.SetSchedule(lines, TodayIndex(lines))

        ' The copied text is this literal, not the tile's Value; keep both in step.
        AddHandler TilePhone.Activated, Sub() CopyFrom(TilePhone, "555.010.0199")
        AddHandler TileEmail.Activated, Sub() CopyFrom(TileEmail, "help@helpdesk.example")
        AddHandler TileWebsite.Activated, Sub() ProcessRunner.OpenUrl("https://www.helpdesk.example/")
        AddHandler TileAddress.Activated, AddressOf OpenDirections

        ' ── Tab order ────────────────────────────────────────────────────────
        ' Rows read left-to-right, top-to-bottom.
        TilePhone.TabIndex = 0
        TileAddress.TabIndex = 1
        TileWebsite.TabIndex = 2
        TileEmail.TabIndex = 3
        ' Feedback buttons follow the contact tiles.
        ButtonContactForm.TabIndex = 4
        ' TabIndex is per container: these three order only among themselves inside
        ' PanelFeedbackButtons, which follows TileHours in PanelRows.
        ButtonSendFile.TabIndex = 5
        ButtonGoogleReview.TabIndex = 6

        ' One separator line per potential row gap, generously sized — the layout
        ' only consumes the number it needs and hides the surplus.
        For n = 1 To 5
            Dim rule As New HairlinePanel()
            _rules.Add(rule)
            PanelRows.Controls.Add(rule)
        Next
    End Sub
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' The first pass runs once the control is loaded.
        SyncLayout()
    End Sub
    Protected Overrides Sub OnClientSizeChanged(e As EventArgs)
        MyBase.OnClientSizeChanged(e)
        SyncLayout()
    End Sub

    ''' <summary>
    ''' Scales a <b>Classic 96 DPI</b> metric to the current device DPI via the
    ''' standard WinForms conversion, so the layout only ever computes in Classic
    ''' units while still mapping to true screen pixels.
    ''' </summary>
    Private Function Dp(value As Integer) As Integer
        ' Scales by DeviceDpi / 96; for example 12 becomes 18 at 144 DPI.
        Return LogicalToDeviceUnits(value)
    End Function

    ''' <summary>
    ''' Performs the layout.  Re-entrancy safe: a resize triggered by
    ''' <see cref="SyncLayoutCore"/> only asks for one more pass, bounded at three
    ''' passes so a pathological pair of responses can never spin indefinitely.
    ''' </summary>
    Private Sub SyncLayout()
        If IsDisposed Then Return
        If _syncing Then
            ' A nested call only raises the flag and the outer loop runs another pass; a request
            ' still pending after three passes is dropped.
            _pendingSync = True
            Return
        End If

        _syncing = True
        Try
            Dim passes As Integer = 0
            Do
                _pendingSync = False
                passes += 1
                SyncLayoutCore()
            Loop While _pendingSync AndAlso passes < 3
        Finally
            ' Cleared in Finally so an exception in one pass does not block every later layout.
            _syncing = False
        End Try
    End Sub

    ''' <summary>
    ''' The actual geometry: card width → column count → cell width → rows →
    ''' separators → actions panel → card height → root height.  Every distance
    ''' is <c>Dp(ClassicValue)</c>, popped to the screen's DPI by the standard
    ''' WinForms path.
    ''' </summary>
    Private Sub SyncLayoutCore()
        ' _rules is filled last in the constructor, so this also skips the ClientSizeChanged
        ' passes raised during InitializeComponent, before _layout exists.
        If _rules.Count = 0 Then Return

        ' ── 1. Card geometry ────────────────────────────────────────────────
        ' Reading ClientSize.Width here is safe: it's the horizontal
        ' axis, which the table layout already knows.
        Dim availableWidth = CardContact.ClientSize.Width _
                    - PanelRows.Left _
                    - Dp(BaseCardPadding)
        ' Before the card has any width there is nothing to lay out, and a non-positive width
        ' would give negative cells.
        If availableWidth <= 0 Then Return

        ' ── 2. Responsive column count ──────────────────────────────────────
        ' 2 columns once the card is wide enough (spec’d in Classic 96 DPI),
        ' 1 column below that threshold.
        Dim columnThreshold = Dp(BaseTwoColumnWidth)
        Dim gap = Dp(BaseColumnGap)
        ' The threshold scales with DPI: 620 at 96 DPI, 930 at 144 DPI.
        Dim columns = If(availableWidth >= columnThreshold, 2, 1)

        ' ── 3. Cell width ───────────────────────────────────────────────────
        ' Column width = (available - (gaps × separators)) / columns.
        Dim cellWidth As Integer = (availableWidth - (gap * (columns - 1))) \ columns

        ' ── 4. Sort cells and touch them ────────────────────────────────────
        ' Assigning each tile its width up front lets any word-wrapping label
        ' inside it settle before anyone asks PreferredTileHeight.
        Dim tiles() As ContactTile = {TilePhone, TileAddress, TileWebsite, TileEmail, TileHours}
        For Each tile In tiles
            tile.Width = cellWidth
        Next

        Dim cells As New List(Of Control)()
        cells.AddRange(tiles)
        cells.Add(PanelFeedbackButtons)

        ' ── 5. Lay the feedback buttons first ───────────────────────────────
        ' They resize themselves with their width (see LayoutFeedbackButtons)
        ' and only then can the panel report its real height.
        Dim buttonsHeight = LayoutFeedbackButtons(cellWidth, columns = 1)

        ' ── 6. Walk the grid, one `columns`-wide row at a time ──────────────
        Dim y As Integer = 0
        Dim ruleIndex As Integer = 0
        Dim itemIndex As Integer = 0

        Do While itemIndex < cells.Count
            Dim rowCount = Math.Min(columns, cells.Count - itemIndex)

            ' The row is as tall as its tallest cell; cells shorter than that
            ' are vertically centred so every baseline breathes the same way.
            Dim rowHeight As Integer = 0
            For i = 0 To rowCount - 1
                rowHeight = Math.Max(rowHeight, HeightOf(cells(itemIndex + i), buttonsHeight))
            Next

            For i = 0 To rowCount - 1
                Dim cell = cells(itemIndex + i)
                ' Only the feedback panel keeps its own height and is centred in the row; tiles
                ' take the full row height at offset zero.
                Dim h As Integer = If(cell Is PanelFeedbackButtons, buttonsHeight, rowHeight)
                cell.SetBounds(i * (cellWidth + gap), y + (rowHeight - h) \ 2, cellWidth, h)
            Next

            itemIndex += rowCount
            y += rowHeight

            ' A hairline always separates one row from the next.
            If itemIndex < cells.Count Then
                y += Dp(BaseRowGap)
                ' The index is clamped, so if gaps ever outnumber rules the last rule is moved
                ' again and the earlier gap keeps no line.
                Dim rule = _rules(Math.Min(ruleIndex, _rules.Count - 1))
                rule.SetBounds(0, y, availableWidth, 1)
                rule.Visible = True
                ruleIndex += 1
                y += Dp(BaseRowGap)
            End If
        Loop

        ' Rules left over from a layout with more rows are hidden here.
        For k = ruleIndex To _rules.Count - 1
            _rules(k).Visible = False
        Next

        ' ── 7. Square up the rows panel, then let the card hug it ───────────
        Dim stacked As Integer = y
        For Each cell In cells
            stacked = Math.Max(stacked, cell.Bottom)
        Next
        ' The panel is at least 40 Classic units tall, even if every cell collapses.
        PanelRows.Size = New Size(availableWidth, Math.Max(Dp(40), stacked))

        Dim cardHeight As Integer = PanelRows.Bottom + Dp(BaseCardPadding)
        CardContact.Height = cardHeight
        ' The row height covers the card plus its top and bottom margin.
        _layout.SetRowHeight(RowContact, cardHeight + CardContact.Margin.Vertical)
        EnsureRootHeight(CardContact.Top + cardHeight + CardContact.Margin.Bottom)
    End Sub

    ''' <summary>
    ''' The root only grows to fit its content, never shrinks.  Lifting the
    ''' root to the card's bottom keeps the card from being clipped.
    ''' </summary>
    Private Sub EnsureRootHeight(contentBottom As Integer)
        Dim rootHeight = contentBottom + RootLayout.Padding.Bottom
        ' Only grows; a layout that needs less height leaves the root at its tallest size so far.
        If RootLayout.Height < rootHeight Then RootLayout.Height = rootHeight
    End Sub

    ''' <summary>
    ''' The height a cell claims in the grid: its own natural height for the
    ''' tile (<see cref="ContactTile.PreferredTileHeight"/>), or the supplied
    ''' button-strip height for the feedback panel.
    ''' </summary>
    Private Function HeightOf(cell As Control, buttonsHeight As Integer) As Integer
        Dim tile = TryCast(cell, ContactTile)
        If tile IsNot Nothing Then Return tile.PreferredTileHeight
        Return buttonsHeight
    End Function

    ''' <summary>
    ''' Arranges the three feedback buttons <b>inside</b> the dedicated actions
    ''' panel, then sizes that panel to the exact footprint they need.  Keeping
    ''' them in their own nested layer is what lets the tiles beside them and the
    ''' card’s outer padding stay visually untouched when the column count
    ''' changes.  <paramref name="stacked"/> is honoured by giving the buttons a
    ''' narrower, shorter footprint.
    ''' </summary>
    Private Function LayoutFeedbackButtons(cellWidth As Integer, stacked As Boolean) As Integer
        ' This order, not the designer locations, sets the top-to-bottom stacking.
        Dim buttons() As Button = {ButtonContactForm, ButtonSendFile, ButtonGoogleReview}
        ' Stacked buttons are 34 Classic units tall and 180 wide; only the chosen width is scaled
        ' below, so both widths are Classic units.
        Dim buttonHeight As Integer = Dp(If(stacked, StackedButtonHeight, BaseButtonHeight))
        Dim buttonGap As Integer = Dp(BaseButtonGap)
        Dim buttonWidth As Integer = If(stacked, StackedButtonWidth, BaseButtonWidth)
        ' Buttons never exceed the cell, and Max(0) keeps them from starting left of the panel.
        Dim width As Integer = Math.Min(Dp(buttonWidth), cellWidth)
        Dim buttonLeft As Integer = Math.Max(0, (cellWidth - width) \ 2)

        Dim y As Integer = 0
        For Each button In buttons
            button.SetBounds(buttonLeft, y, width, buttonHeight)
            y += buttonHeight + buttonGap
        Next

        ' The trailing gap is removed: unstacked at 96 DPI, 3 × 36 + 2 × 10 = 128.
        Dim buttonsHeight = y - buttonGap
        PanelFeedbackButtons.Size = New Size(cellWidth, buttonsHeight)
        Return buttonsHeight
    End Function

    ' ── Parsing & Copy-to-clipboard Toasts ───────────────────────────

    Private Shared Function ParseHours(text As String) As List(Of KeyValuePair(Of String, String))
        Dim result As New List(Of KeyValuePair(Of String, String))
        If String.IsNullOrWhiteSpace(text) Then Return result

        ' vbCrLf is listed first so a CRLF pair is taken as one separator; blank lines are
        ' dropped.
        For Each line In text.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' Only the first colon splits, so "Monday: 9:30am" keeps "9:30am" whole. A line with
            ' no colon, or starting with one, becomes a key with an empty value.
            Dim index = line.IndexOf(":"c)
            If index > 0 Then
                result.Add(New KeyValuePair(Of String, String)(
                           line.Substring(0, index).Trim(),
                           line.Substring(index + 1).Trim()))
            Else
                result.Add(New KeyValuePair(Of String, String)(line.Trim(), ""))
            End If
        Next

        Return result
    End Function

    Private Shared Function TodayIndex(lines As List(Of KeyValuePair(Of String, String))) As Integer
        ' DateTime.Today uses the local clock.
        Dim today = DateTime.Today.DayOfWeek
        Dim names = System.Enum.GetNames(GetType(DayOfWeek))

        For i = 0 To lines.Count - 1
            Dim day = lines(i).Key
            ' Only the first two parts are read, so any further hyphen in a key is ignored.
            Dim parts = day.Split("-"c)

            If parts.Length = 1 Then
                ' Single-day row (ex: "Sunday: Closed")
                If day.Trim().Equals(names(today), StringComparison.OrdinalIgnoreCase) Then
                    Return i
                End If
            Else
                ' Range row (ex: "Monday - Friday")
                Dim startIndex = System.Array.FindIndex(names,
                                 Function(name) name.Equals(parts(0).Trim(), StringComparison.OrdinalIgnoreCase))
                Dim endIndex = System.Array.FindIndex(names,
                               Function(name) name.Equals(parts(1).Trim(), StringComparison.OrdinalIgnoreCase))

                ' Rows whose day names are not DayOfWeek names are skipped.
                If startIndex < 0 OrElse endIndex < 0 Then Continue For

                ' GetNames lists the days in DayOfWeek value order, Sunday = 0 to Saturday = 6, so
                ' a name's position equals its day number. A range whose end comes before its
                ' start in that order, such as "Friday - Monday", matches no day.
                If today >= startIndex AndAlso today <= endIndex Then
                    Return i
                End If
            End If
        Next

        ' -1 means no line names today, which is also the result for an empty schedule.
        Return -1
    End Function

    Private Sub CopyFrom(source As ContactTile, text As String)
        ' The copied feedback shows only after the clipboard accepted the text.
        If Not ClipboardHelper.TrySetText(text) Then Return
        source.ShowCopied()
    End Sub

    Private Sub OpenDirections(sender As Object, e As EventArgs)
        ProcessRunner.OpenUrl(AppInfo.MapsUrl)
    End Sub

    Private Sub ButtonGoogleReview_Click(sender As Object, e As EventArgs) Handles ButtonGoogleReview.Click
        ProcessRunner.OpenUrl("https://search.google.com/local/writereview?placeid=YOUR_PLACE_ID")
    End Sub

    Private Sub ButtonContactForm_Click(sender As Object, e As EventArgs) Handles ButtonContactForm.Click
        ProcessRunner.OpenUrl("https://www.helpdesk.example/#contactus")
    End Sub

    Private Sub ButtonSendFile_Click(sender As Object, e As EventArgs) Handles ButtonSendFile.Click
        ProcessRunner.OpenUrl("https://www.dropbox.com/request/YOUR_REQUEST_ID")
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        If m.Msg <> &H2E3 Then Return ' WM_DPICHANGED_AFTERPARENT
        ' Every scaled distance is reprogrammed from the Classic baseline; the
        ' guard and post-pass loop in SyncLayout keep the settled result
        ' independent of delivery order.
        SyncLayout()
    End Sub
End Class
