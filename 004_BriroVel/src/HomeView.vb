' Dashboard user control that shows status cards for the boot drive, Windows and Office support,
' system upkeep, internet, security and a Desktop downloads folder with a version check. The
' constructor wires card clicks, context menus, in-card chevrons, a Desktop folder watcher and a
' 10-second timer. The first RefreshView runs LoadStatus, and later calls refresh each card on its
' own. Each refresh updates a label, stores a state field, invalidates the card so its Paint
' handler draws a border from that field, and calls ReorderCards to move red cards to the front.
' Async refreshers drop calls that overlap a running one through busy flags, and check IsDisposed
' after each await before touching controls.
Partial Friend Class HomeView
    Implements IRefreshableView

    ''' <summary>Below this much free space on the boot drive, the free-space
    ''' line is flagged red.</summary>
    Private Const LowSpaceThresholdBytes As Long = 20 * 1000L * 1000L * 1000L

    ''' <summary>Card-level red threshold: more than this many days since the
    ''' last upkeep run and the whole System Upkeep card is flagged red.</summary>
    Private Const UpkeepOverdueDays As Integer = 16

    ''' <summary>Label-level red threshold: more than this many days since the
    ''' last upkeep run (or never run) turns the status label red.</summary>
    Private Const LastRunRedDays As Integer = 7

    ''' <summary>
    ''' Stays Nothing if the Desktop path cannot be watched; the timer tick then keeps the
    ''' downloads-folder line current.
    ''' </summary>
    Private _desktopWatcher As System.IO.FileSystemWatcher
    ''' <summary>
    ''' False until the first RefreshView. Before then timer ticks do nothing, and the first
    ''' RefreshView runs the full LoadStatus instead of the per-card refreshes.
    ''' </summary>
    Private _loaded As Boolean
    ''' <summary>
    ''' Nothing until the first connectivity probe finishes. While Nothing, the internet card draws
    ''' no border and IsCardRed treats it as not red.
    ''' </summary>
    Private _internetOnline As Boolean?
    ''' <summary>
    ''' Busy flags for the async refreshers: a call that arrives while one is running returns at
    ''' once and is not queued.
    ''' </summary>
    Private _internetCheckBusy As Boolean
    Private _antivirusCheckBusy As Boolean
    ''' <summary>
    ''' Tri-state results: Nothing means unknown, and only an explicit False makes a card red.
    ''' </summary>
    Private _firewallOn As Boolean?
    Private _antivirusOk As Boolean?
    Private _ixrorioCurrent As Boolean?
    ''' <summary>
    ''' Starts at DateTime.MinValue, so the first version check always runs; later checks are
    ''' throttled to one every 30 minutes.
    ''' </summary>
    Private _lastVersionCheck As DateTime
    ''' <summary>
    ''' Set only in LoadStatus, so the Windows card's border and red status reflect the first load
    ''' only.
    ''' </summary>
    Private _windowsSupportState As WindowsLifecycleService.SupportState?
    ''' <summary>
    ''' Controls whether the legend shows the ESU note, which changes both its single-line width and
    ''' its wrapped line count.
    ''' </summary>
    Private _windowsUsingEsu As Boolean
    Private _upkeepOverdue As Boolean
    ''' <summary>
    ''' True for FullyEncrypted or Suspended states; the drive card then gets a purple border and is
    ''' never counted as red.
    ''' </summary>
    Private _bootDriveEncrypted As Boolean
    Private _driveRefreshBusy As Boolean
    ''' <summary>
    ''' Retry bookkeeping for encryption reads: at most one retry waits at a time, and at most
    ''' MaxEncryptionRetries run before a non-NotSupported reading resets the count.
    ''' </summary>
    Private _encryptionRetryPending As Boolean
    Private _encryptionRetryCount As Integer
    Private Const MaxEncryptionRetries As Integer = 3
    Private ReadOnly _driveRefreshTimer As Timer
    ''' <summary>
    ''' Built in code in the constructor, not by the designer, and added as an extra auto-sized row
    ''' of TableWindows.
    ''' </summary>
    Private LabelOfficeSupport As Label
    Private ReadOnly _driveMenu As ContextMenuStrip
    Private ReadOnly _securityMenu As ContextMenuStrip
    Private ReadOnly _responsive As ResponsiveLayout
    ''' <summary>
    ''' Row indexes inside the responsive layout whose heights are set by MeasureWelcome and
    ''' UpdateLegendHeight.
    ''' </summary>
    Private Const WelcomeRowIndex As Integer = 0

    ''' <summary>
    ''' Raised at most once per control, after the first drive-status read finishes, whether it
    ''' succeeded or failed.
    ''' </summary>
    Public Event DriveEncryptionResolved As EventHandler

    Private _encryptionResolved As Boolean
    ''' <summary>
    ''' End of the window after FocusFirstCard during which ReorderCards moves focus back to the
    ''' first chevron if card order changes.
    ''' </summary>
    Private _focusSettleUntil As DateTime
    ''' <summary>
    ''' Legend layout values in raw pixels, used both to measure the single-line width and to paint.
    ''' Measuring and painting must use the same values or the line-wrap decision will not match the
    ''' drawing.
    ''' </summary>
    Private Const ChevronInset As Integer = 4
    Private Const LegendSwatchArea As Integer = 20
    Private Const LegendColGap As Integer = 18
    Private Const LegendLineH As Integer = 20
    Private Const LegendRowIndex As Integer = 3
    Private Const LegendContentLeft As Integer = 40
    Private Const LegendRightPad As Integer = 12
    Private Const LegendEsuNote As String = "(ESU) Extended Security Updates"
    ''' <summary>
    ''' Reentrancy flags for UpdateWelcomeHeight. Setting the row height can resize the welcome
    ''' label, which raises Resize and calls back in.
    ''' </summary>
    Private _sizingWelcome As Boolean
    Private _welcomePending As Boolean
    Private _networkWindow As NetworkInfoForm
    ''' <summary>
    ''' Counts timer ticks so the slower drive and antivirus checks run on every third tick.
    ''' </summary>
    Private _timerTickCount As Integer
    Private _dataUsageBusy As Boolean

    Private Shared ReadOnly BorderRed As Color = Color.FromArgb(196, 43, 28)
    Private Shared ReadOnly BorderGreen As Color = Color.FromArgb(16, 124, 16)
    Private Shared ReadOnly BorderPurple As Color = Color.FromArgb(136, 23, 152)
    Private Shared ReadOnly LegendBlue As Color = Color.FromArgb(0, 120, 215)
    ''' <summary>
    ''' One shared client for the connectivity probe; the 5-second timeout bounds how long a probe
    ''' can keep _internetCheckBusy set.
    ''' </summary>
    Friend Shared ReadOnly InternetProbe As New System.Net.Http.HttpClient() With {.Timeout = TimeSpan.FromSeconds(5)}
    Private Shared ReadOnly FocusSettleWindow As TimeSpan = TimeSpan.FromSeconds(3)
    ''' <summary>
    ''' Parallel arrays: colour i is the swatch for label i, so both must keep the same length and
    ''' order.
    ''' </summary>
    Private Shared ReadOnly LegendColors As Color() = {BorderGreen, BorderRed, BorderPurple, LegendBlue}
    Private Shared ReadOnly LegendLabels As String() = {"Good", "Needs attention", "Encrypted", "Right-click"}

    Public ReadOnly Property IsEncryptionResolved As Boolean
        Get
            Return _encryptionResolved
        End Get
    End Property

    ''' <summary>
    ''' Idempotent: only the first call flips the flag and raises DriveEncryptionResolved, so
    ''' repeated drive refreshes do not raise it again.
    ''' </summary>
    Private Sub MarkEncryptionResolved()
        If _encryptionResolved Then Return
        _encryptionResolved = True
        RaiseEvent DriveEncryptionResolved(Me, EventArgs.Empty)
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Created before anything below can trigger UpdateWelcomeHeight, UpdateLegendHeight or
        ' ReorderCards; the first two return early while this is Nothing.
        _responsive = ResponsiveLayout.Attach(Me, RootLayout, 840)

        ' Ticks every 10 seconds. Owned by components, so it is disposed with the control.
        _driveRefreshTimer = New Timer(components) With {.Interval = 10000}
        AddHandler _driveRefreshTimer.Tick, AddressOf DriveRefreshTimer_Tick
        _driveRefreshTimer.Start()

        ' Placeholder text until RefreshIxrorioVersionStatus finishes its first check.
        LabelVersionInfo.Text = "Version: Checking…"

        'Watch the Desktop for a freshly copied "Contoso Downloads" folder so
        'the Downloads card flips to Found without waiting for the timer tick.
        Try
            ' If getting the path or creating the watcher throws, the Catch below leaves
            ' _desktopWatcher unset and the control still works.
            Dim desktopPath = AppPaths.DesktopDirectory
            ' The filter matches only the downloads folder's exact name and only directory-name
            ' changes. SynchronizingObject = Me marshals the events onto the UI thread.
            _desktopWatcher = New System.IO.FileSystemWatcher(desktopPath) With {
                .Filter = "Contoso Downloads",
                .NotifyFilter = System.IO.NotifyFilters.DirectoryName,
                .SynchronizingObject = Me
            }
            AddHandler _desktopWatcher.Created, AddressOf DesktopFolderChanged
            AddHandler _desktopWatcher.Deleted, AddressOf DesktopFolderChanged
            AddHandler _desktopWatcher.Renamed, AddressOf DesktopFolderRenamed
            ' Added to components after events are enabled, so the watcher is disposed along with
            ' the control.
            _desktopWatcher.EnableRaisingEvents = True
            components.Add(_desktopWatcher)
        Catch ex As Exception
            'No desktop to watch (e.g. redirected profile): periodic refresh still covers it.
        End Try

        ' Reads the stored install date, creating one first if none exists yet, via
        ' AppSettings.EnsureInstallDate.
        ShowInstallDate()

        'Drive-info card actions.
        _driveMenu = New ContextMenuStrip(components)
        ' Each menu item calls its handler directly; the BitLocker and boot-policy items ask for
        ' confirmation where shown below.
        _driveMenu.Items.Add("Encryption Settings", Nothing, AddressOf DriveMenuOpenSettings_Click)
        _driveMenu.Items.Add("Suspend BitLocker…", Nothing, AddressOf DriveMenuSuspend_Click)
        _driveMenu.Items.Add("Enable BitLocker", Nothing, AddressOf DriveMenuEnable_Click)
        _driveMenu.Items.Add(New ToolStripSeparator())
        _driveMenu.Items.Add("bootshutdowndisabled (Yes)", Nothing, AddressOf DriveMenuBootShutdownYes_Click)
        _driveMenu.Items.Add("bootshutdowndisabled (No)", Nothing, AddressOf DriveMenuBootShutdownNo_Click)
        'A left-click anywhere on the card opens the same menu as its chevron.
        For Each c As Control In New Control() {
                CardDrive, TableDrive, LabelDriveCardTitle, LabelDriveType,
                LabelDriveCapacity, LabelDriveFree, LabelDriveEncryption}
            ' Uses MouseClick rather than Click so the handler can ignore buttons other than the
            ' left one.
            AddHandler c.MouseClick, AddressOf DriveCard_MouseClick
            c.Cursor = Cursors.Hand
        Next

        'Whole-card clicks route to the same action as the chevron.
        For Each c As Control In New Control() {
                CardWindows, TableWindows, LabelWindowsCardTitle, LabelWindowsStatus,
                LabelWindowsDetail}
            ' These cards use Click, so clicking any listed child label does the same as clicking
            ' the card.
            AddHandler c.Click, AddressOf WindowsCard_Click
            c.Cursor = Cursors.Hand
        Next

        For Each c As Control In New Control() {
                CardSoftware, TableSoftware, LabelSoftwareCardTitle, LabelSoftwareLastRun}
            AddHandler c.Click, AddressOf UpkeepCard_Click
            c.Cursor = Cursors.Hand
        Next

        For Each c As Control In New Control() {
                CardInternet, TableInternet, LabelInternetTitle, LabelInternetStatus,
                LabelDataUsage}
            AddHandler c.Click, AddressOf InternetCard_Click
            c.Cursor = Cursors.Hand
        Next

        'Security card opens a menu of the Windows Firewall and Windows Security settings pages.
        _securityMenu = New ContextMenuStrip(components)
        ' Each security menu item only launches a Windows settings page through
        ' SystemToolsService.
        _securityMenu.Items.Add("Open Windows Firewall from Control Panel", Nothing, AddressOf SecurityMenuFirewallControlPanel_Click)
        _securityMenu.Items.Add("Allow an App Through Windows Firewall", Nothing, AddressOf SecurityMenuAllowApp_Click)
        _securityMenu.Items.Add("Windows Defender Firewall with Advanced Security", Nothing, AddressOf SecurityMenuAdvancedSecurity_Click)
        _securityMenu.Items.Add("Firewall and Network Protection", Nothing, AddressOf SecurityMenuNetworkProtection_Click)
        _securityMenu.Items.Add("Windows Security", Nothing, AddressOf SecurityMenuWindowsSecurity_Click)
        For Each c As Control In New Control() {
                CardSecurity, TableSecurity, LabelSecurityTitle, LabelFirewallStatus,
                LabelAntivirusStatus}
            AddHandler c.Click, AddressOf SecurityCard_Click
            c.Cursor = Cursors.Hand
        Next

        'Each card gets an in-card chevron for its primary action.
        AddCardChevron(CardDrive, "Drive Info options",
            Sub(c) _driveMenu.Show(c, New Point(0, c.Height)))

        'The Windows card also carries the Office support line, shown when
        'Office is installed.
        LabelWindowsCardTitle.UseMnemonic = False
        LabelOfficeSupport = New Label With {
            .Anchor = AnchorStyles.None,
            .AutoSize = True,
            .Font = New Font("Segoe UI", 9.75!, FontStyle.Bold),
            .Padding = New Padding(12, 3, 12, 3),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Visible = False
        }
        ' Adds a row for the Office line, placed at column 0, row 6.
        TableWindows.RowCount += 1
        TableWindows.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        TableWindows.Controls.Add(LabelOfficeSupport, 0, 6)
        LabelOfficeSupport.UseMnemonic = False
        AddHandler LabelOfficeSupport.Click, AddressOf OfficeSupport_Click
        LabelOfficeSupport.Cursor = Cursors.Hand

        ' These chevrons call the card click handlers directly, with the chevron as sender.
        AddCardChevron(CardWindows, "Windows support information",
            Sub(c) WindowsCard_Click(c, EventArgs.Empty))
        AddCardChevron(CardSoftware, "Open System Upkeep",
            Sub(c) UpkeepCard_Click(c, EventArgs.Empty))
        AddCardChevron(CardInternet, "Open Network Information",
            Sub(c) InternetCard_Click(c, EventArgs.Empty))
        AddCardChevron(CardSecurity, "Security options",
            Sub(c) _securityMenu.Show(c, New Point(0, c.Height)))
        ' Tab order follows the grid's reading order, not the order controls were added.
        SyncCardTabOrder()

        ' The responsive layout can move cards when the size changes, so tab order is rebuilt each
        ' time.
        AddHandler SizeChanged, AddressOf SyncCardTabOrder
    End Sub

    Private Sub ShowInstallDate()
        ' Refreshed on every RefreshView, so a later change to the stored date shows up.
        LabelInstallDate.Text = "IXRORIO Install Date: " & AppSettings.EnsureInstallDate().ToShortDateString()
    End Sub

    ''' <summary>
    ''' Sorts RootLayout's children by row, then by column. For example, cells (row 1, col 0), (row
    ''' 0, col 1) and (row 0, col 0) come out as (0,0), (0,1), (1,0).
    ''' </summary>
    Private Function CardsInReadingOrder() As List(Of Control)
        Dim cards As New List(Of Control)
        For Each c As Control In RootLayout.Controls
            cards.Add(c)
        Next
        cards.Sort(Function(first As Control, second As Control)
                       Dim firstRow = RootLayout.GetRow(first)
                       Dim secondRow = RootLayout.GetRow(second)
                       If firstRow <> secondRow Then
                           Return firstRow.CompareTo(secondRow)
                       Else
                           Return RootLayout.GetColumn(first).CompareTo(RootLayout.GetColumn(second))
                       End If
                   End Function)
        Return cards
    End Function

    ''' <summary>
    ''' Gives each child a TabIndex equal to its reading-order position. It writes only values that
    ''' differ, to avoid needless property changes.
    ''' </summary>
    Private Sub SyncCardTabOrder()
        Dim cards = CardsInReadingOrder()
        For i = 0 To cards.Count - 1
            If cards(i).TabIndex <> i Then cards(i).TabIndex = i
        Next
    End Sub

    ''' <summary>
    ''' Looks for the first visible ChevronButton among the direct children of visible cards, in
    ''' reading order. Returns Nothing when no card has one.
    ''' </summary>
    Private Function FirstChevron() As ChevronButton
        For Each card In CardsInReadingOrder()
            If Not card.Visible Then Continue For
            For Each child As Control In card.Controls
                Dim chevron = TryCast(child, ChevronButton)
                If chevron IsNot Nothing AndAlso chevron.Visible Then Return chevron
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Scans only direct children of each RootLayout child, the same place AddCardChevron puts
    ''' chevrons.
    ''' </summary>
    Private Function ChevronHasFocus() As Boolean
        For Each card As Control In RootLayout.Controls
            For Each child As Control In card.Controls
                Dim chevron = TryCast(child, ChevronButton)
                If chevron IsNot Nothing AndAlso chevron.Focused Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Opens the settle window before focusing, so reorders that finish in the next 3 seconds keep
    ''' focus on the new first chevron. Returns False when there is no visible chevron.
    ''' </summary>
    Friend Function FocusFirstCard() As Boolean
        _focusSettleUntil = DateTime.UtcNow + FocusSettleWindow
        Dim chevron = FirstChevron()
        If chevron Is Nothing Then Return False
        Return chevron.Focus()
    End Function

    ''' <summary>
    ''' Adds a chevron to the card with TabIndex 0 so it is the first tab stop inside the card. It
    ''' brings the chevron in front of the card's table and keeps it in the top-right corner on
    ''' every resize.
    ''' </summary>
    Private Sub AddCardChevron(card As Panel, accessibleName As String, action As Action(Of ChevronButton))
        Dim chevron As New ChevronButton With {.AccessibleName = accessibleName, .TabIndex = 0}
        AddHandler chevron.Invoked, Sub(sender, e) action(chevron)
        card.Controls.Add(chevron)
        chevron.BringToFront()
        PositionCardChevron(card, chevron)
        AddHandler card.Resize, Sub() PositionCardChevron(card, chevron)
    End Sub

    ''' <summary>
    ''' The inset is scaled by the card's DPI. Example: a card 300 wide with a 24-wide chevron and
    ''' an inset scaled to 6 puts the chevron at (270, 6).
    ''' </summary>
    Private Shared Sub PositionCardChevron(card As Control, chevron As Control)
        Dim inset = card.LogicalToDeviceUnits(ChevronInset)
        chevron.Location = New Point(card.ClientSize.Width - chevron.Width - inset, inset)
    End Sub

    Private ReadOnly Property ShowEsuNote As Boolean
        Get
            Return _windowsUsingEsu
        End Get
    End Property

    ''' <summary>
    ''' Width of the whole legend on one line: "Key:" plus pad, then swatch area, text and gap for
    ''' each label (no gap after the last), then the ESU note if shown. UpdateLegendHeight and
    ''' LegendPanel_Paint both compare it to the same available width.
    ''' </summary>
    Private Function LegendSingleLineWidth(f As Font, bold As Font) As Integer
        Dim width = TextRenderer.MeasureText("Key:", bold).Width + LegendRightPad
        For i = 0 To LegendLabels.Length - 1
            width += LegendSwatchArea + TextRenderer.MeasureText(LegendLabels(i), f).Width
            If i < LegendLabels.Length - 1 Then width += LegendColGap
        Next
        If ShowEsuNote Then width += LegendColGap + TextRenderer.MeasureText(LegendEsuNote, f).Width
        Return width
    End Function

    Private Shared Function LegendFillColor(t As Theme) As Color
        Return If(t.IsDark, t.SurfaceAlt, Color.FromArgb(239, 244, 251))
    End Function

    Private Shared Function LegendBorderColor(t As Theme) As Color
        Return If(t.IsDark, t.Border, Color.FromArgb(210, 222, 237))
    End Function

    ''' <summary>
    ''' If a row-height change re-enters through LabelWelcome.Resize, it only sets _welcomePending.
    ''' The outer call then measures again, up to 4 passes, so the height settles without recursion
    ''' or an endless loop.
    ''' </summary>
    Private Sub UpdateWelcomeHeight()
        If _responsive Is Nothing Then Return
        If _sizingWelcome Then
            _welcomePending = True
        Else
            _sizingWelcome = True
            Try
                Dim passes = 0
                Do
                    _welcomePending = False
                    passes += 1
                    MeasureWelcome()
                Loop While _welcomePending AndAlso passes < 4
            Finally
                _sizingWelcome = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Uses RootLayout's inner width when the label has no width yet. It measures the wrapped text
    ''' two ways, keeps the taller result, and never sets the row below 92. Example: text 40 high
    ''' with margins of 6 gives 54, so the row becomes 92.
    ''' </summary>
    Private Sub MeasureWelcome()
        Dim available = LabelWelcome.ClientSize.Width
        If available <= 0 Then available = RootLayout.ClientSize.Width - RootLayout.Padding.Horizontal - LabelWelcome.Margin.Horizontal
        If available <= 0 Then Return
        ' The wrap width is at least 60 and 2 less than the space available, so the measured
        ' wrapping is slightly narrower than the label.
        Dim wrapWidth = Math.Max(60, available - 2)
        Dim measured = TextRenderer.MeasureText(LabelWelcome.Text, LabelWelcome.Font, New Size(wrapWidth, Integer.MaxValue), TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix).Height
        Dim preferred = LabelWelcome.GetPreferredSize(New Size(wrapWidth, 0)).Height
        Dim textHeight = Math.Max(measured, preferred)
        _responsive.SetRowHeight(WelcomeRowIndex, Math.Max(92, textHeight + LabelWelcome.Margin.Vertical + 8))
    End Sub

    ''' <summary>
    ''' A single line needs 1 line. When wrapped, there is a "Key:" line plus one line per label
    ''' (5), plus one for the ESU note. Height is lines × 20 + 16, so wrapped with the note gives 6
    ''' × 20 + 16 = 136.
    ''' </summary>
    Private Sub UpdateLegendHeight()
        If _responsive Is Nothing OrElse LegendPanel.ClientSize.Width <= 0 Then Return
        Using f As New Font("Segoe UI", 9.0F)
            Using bold As New Font("Segoe UI", 9.0F, FontStyle.Bold)
                Dim available = LegendPanel.ClientSize.Width - LegendContentLeft - LegendRightPad
                Dim singleLine = LegendSingleLineWidth(f, bold) <= available
                Dim lines = If(singleLine, 1, 1 + LegendLabels.Length)
                If Not singleLine AndAlso ShowEsuNote Then lines += 1
                _responsive.SetRowHeight(LegendRowIndex, lines * LegendLineH + 16)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Paints the fill, a 1-pixel border and a 4-pixel accent strip on the left, then the icon and
    ''' "Key:". The items follow either on one line or stacked, and the line-wrap decision is the
    ''' same one UpdateLegendHeight makes.
    ''' </summary>
    Private Sub LegendPanel_Paint(sender As Object, e As PaintEventArgs) Handles LegendPanel.Paint
        Dim g = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim t = ThemeManager.Current
        Dim textColor = t.TextSecondary
        Dim w = LegendPanel.ClientSize.Width
        Dim h = LegendPanel.ClientSize.Height
        Using fill As New SolidBrush(LegendFillColor(t))
            g.FillRectangle(fill, 0, 0, w, h)
        End Using
        Using border As New Pen(LegendBorderColor(t))
            g.DrawRectangle(border, 0, 0, w - 1, h - 1)
        End Using
        Using accent As New SolidBrush(t.Accent)
            g.FillRectangle(accent, 0, 0, 4, h)
        End Using
        Dim available = w - LegendContentLeft - LegendRightPad
        Using f As New Font("Segoe UI", 9.0F)
            Using bold As New Font("Segoe UI", 9.0F, FontStyle.Bold)
                Dim keySize = TextRenderer.MeasureText("Key:", bold)
                Dim singleLine = LegendSingleLineWidth(f, bold) <= available
                ' On a single line the content is centred vertically, with at least 1 pixel of
                ' margin; when wrapped it starts 6 pixels from the top.
                Dim top = If(singleLine, Math.Max(1, (h - LegendLineH) \ 2), 6)
                Try
                    ' Creating or drawing with this icon font can fail; the exception is swallowed
                    ' so the rest of the legend still paints.
                    Using icon As New Font("Segoe MDL2 Assets", 11.0F)
                        TextRenderer.DrawText(g, ChrW(&HE946), icon, New Rectangle(11, top, 22, LegendLineH), t.Accent, TextFormatFlags.NoPrefix Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
                    End Using
                Catch ex As Exception
                End Try
                TextRenderer.DrawText(g, "Key:", bold, New Rectangle(LegendContentLeft, top + (LegendLineH - keySize.Height) \ 2, keySize.Width, keySize.Height), textColor, TextFormatFlags.NoPrefix)
                If singleLine Then
                    ' Items start after "Key:" plus the same pad used in LegendSingleLineWidth, so
                    ' painting matches the measured width.
                    Dim x = LegendContentLeft + keySize.Width + LegendRightPad
                    For i = 0 To LegendLabels.Length - 1
                        DrawLegendItem(g, x, top, LegendColors(i), LegendLabels(i), f, textColor)
                        x += LegendSwatchArea + TextRenderer.MeasureText(LegendLabels(i), f).Width + LegendColGap
                    Next
                    If ShowEsuNote Then DrawLegendNote(g, x, top, f, textColor)
                Else
                    Dim y = top
                    For i = 0 To LegendLabels.Length - 1
                        ' y is advanced before each item, so "Key:" keeps the first line alone and
                        ' items fill the lines below. The ESU note goes one line under the last
                        ' item.
                        y += LegendLineH
                        DrawLegendItem(g, LegendContentLeft, y, LegendColors(i), LegendLabels(i), f, textColor)
                    Next
                    If ShowEsuNote Then DrawLegendNote(g, LegendContentLeft, y + LegendLineH, f, textColor)
                End If
            End Using
        End Using
    End Sub

    Private Shared Sub DrawLegendNote(g As Graphics, x As Integer, y As Integer, f As Font, textColor As Color)
        Dim noteSize = TextRenderer.MeasureText(LegendEsuNote, f)
        TextRenderer.DrawText(g, LegendEsuNote, f, New Rectangle(x, y + (LegendLineH - noteSize.Height) \ 2, noteSize.Width, noteSize.Height), textColor, TextFormatFlags.NoPrefix)
    End Sub

    Private Shared Sub DrawLegendItem(g As Graphics, x As Integer, y As Integer, swColor As Color, label As String, f As Font, textColor As Color)
        ' The swatch is 14 × 14, 3 pixels below the line top, and centred in the 20-pixel line
        ' height; its label starts LegendSwatchArea pixels to the right.
        Dim swatch As New Rectangle(x, y + 3, 14, 14)
        Using fill As New SolidBrush(swColor)
            g.FillRectangle(fill, swatch)
        End Using
        Using border As New Pen(ControlPaint.Dark(swColor, 0.05F))
            g.DrawRectangle(border, swatch)
        End Using
        Dim textSize = TextRenderer.MeasureText(label, f)
        TextRenderer.DrawText(g, label, f, New Rectangle(x + LegendSwatchArea, y + (LegendLineH - textSize.Height) \ 2, textSize.Width, textSize.Height), textColor, TextFormatFlags.NoPrefix)
    End Sub

    Private Sub LabelWelcome_Resize(sender As Object, e As EventArgs) Handles LabelWelcome.Resize
        UpdateWelcomeHeight()
    End Sub

    Private Sub LegendPanel_Resize(sender As Object, e As EventArgs) Handles LegendPanel.Resize
        UpdateLegendHeight()
        ' Repaints after the height update, because a width change can switch between single-line
        ' and wrapped layout.
        LegendPanel.Invalidate()
    End Sub

    Private Sub SecurityCard_Click(sender As Object, e As EventArgs)
        ' Opens at the pointer because the click can land anywhere on the card or its labels.
        _securityMenu.Show(Cursor.Position)
    End Sub

    Private Sub SecurityMenuFirewallControlPanel_Click(sender As Object, e As EventArgs)
        SystemToolsService.OpenFirewallControlPanel()
    End Sub

    Private Sub SecurityMenuAllowApp_Click(sender As Object, e As EventArgs)
        SystemToolsService.OpenFirewallAllowedApps()
    End Sub

    Private Sub SecurityMenuAdvancedSecurity_Click(sender As Object, e As EventArgs)
        SystemToolsService.OpenFirewallAdvancedSecurity()
    End Sub

    Private Sub SecurityMenuNetworkProtection_Click(sender As Object, e As EventArgs)
        SystemToolsService.OpenFirewallNetworkProtection()
    End Sub

    Private Sub SecurityMenuWindowsSecurity_Click(sender As Object, e As EventArgs)
        SystemToolsService.OpenWindowsSecurity()
    End Sub

    ''' <summary>
    ''' Shows the Office line only when OfficeService returns non-empty text. A thrown exception
    ''' counts as empty and also hides the line. The line turns green only when AllSupported is
    ''' true.
    ''' </summary>
    Private Sub ShowOfficeSupport()
        Dim summary As String
        Try
            summary = OfficeService.SummaryText()
        Catch ex As Exception
            summary = ""
        End Try
        If summary.Length = 0 Then
            LabelWindowsCardTitle.Text = "Windows Support"
            LabelOfficeSupport.Visible = False
        Else
            LabelWindowsCardTitle.Text = "Windows & Office Support"
            LabelOfficeSupport.Text = summary
            LabelOfficeSupport.Visible = True
            ThemeManager.SetStatus(LabelOfficeSupport, If(OfficeService.AllSupported(), ThemeManager.StatusKind.Success, ThemeManager.StatusKind.Danger))
        End If
    End Sub

    ''' <summary>
    ''' If any Office release is unsupported, a warning appears and no page opens. Otherwise the
    ''' support page opens in the browser. Exceptions are swallowed.
    ''' </summary>
    Private Sub OfficeSupport_Click(sender As Object, e As EventArgs)
        Try
            If Not OfficeService.AllSupported() Then
                MessageBox.Show(Me, "Your current version of Microsoft Office is no longer supported by Microsoft. Security and feature updates are no longer available." & vbCrLf & vbCrLf & "Please contact Contoso Tech for assistance with upgrading to a supported version.", "Microsoft Office End of Support Notice", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
            ProcessRunner.OpenUrl(OfficeService.GetSupportInfoUrl())
        Catch ex As Exception
        End Try
    End Sub

    Private Sub UpkeepCard_Click(sender As Object, e As EventArgs)
        ' Does nothing when the control is not hosted inside MainForm.
        Dim mainWindow = TryCast(FindForm(), MainForm)
        mainWindow?.NavigateTo(AppSection.SystemUpkeep)
    End Sub

    Private Sub InternetCard_Click(sender As Object, e As EventArgs)
        OpenNetworkWindow(Nothing)
    End Sub

    ''' <summary>
    ''' Keeps at most one network window. An existing, undisposed window is restored if minimized
    ''' and activated; otherwise a new one is created. Either way, a non-blank searchTitle is passed
    ''' to RevealSearchTarget.
    ''' </summary>
    Friend Sub OpenNetworkWindow(Optional searchTitle As String = Nothing)
        If _networkWindow IsNot Nothing AndAlso Not _networkWindow.IsDisposed Then
            If _networkWindow.WindowState = FormWindowState.Minimized Then _networkWindow.WindowState = FormWindowState.Normal
            _networkWindow.Activate()
            If Not String.IsNullOrWhiteSpace(searchTitle) Then _networkWindow.RevealSearchTarget(searchTitle)
        Else
            _networkWindow = New NetworkInfoForm()
            _networkWindow.CenterOn = FindForm()
            ' When the window closes, the field is cleared so the next call creates a new window,
            ' and the internet status is probed again unless this control is already disposed.
            AddHandler _networkWindow.FormClosed, Sub(s, ev)
                                                      _networkWindow = Nothing
                                                      If Not IsDisposed Then RefreshInternetStatus()
                                                  End Sub
            _networkWindow.Show()
            If Not String.IsNullOrWhiteSpace(searchTitle) Then _networkWindow.RevealSearchTarget(searchTitle)
        End If
    End Sub

    Private Sub DriveCard_MouseClick(sender As Object, e As MouseEventArgs)
        ' Only the left button opens the menu here.
        If e.Button <> MouseButtons.Left Then Return
        _driveMenu.Show(Cursor.Position)
    End Sub

    Private Sub DriveMenuOpenSettings_Click(sender As Object, e As EventArgs)
        SystemToolsService.OpenEncryptionSettings()
    End Sub

    Private Sub DriveMenuSuspend_Click(sender As Object, e As EventArgs)
        Dim answer = MessageBox.Show(Me, "This suspends BitLocker protection on drive C: until you manually turn it back on — it will NOT re-enable itself after a restart." & vbCrLf & vbCrLf & "The drive stays encrypted, but data is accessible without the key." & vbCrLf & vbCrLf & "Suspend BitLocker now?", "Suspend BitLocker", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If answer = DialogResult.Yes Then
            ' After confirmation, drive status is re-read 5 seconds later so the encryption line
            ' can show the new state.
            BitLockerService.SuspendProtection(0)
            RefreshDriveStatusSoon()
        End If
    End Sub

    Private Sub DriveMenuEnable_Click(sender As Object, e As EventArgs)
        ' Runs without confirmation, then schedules the same delayed drive refresh.
        BitLockerService.ResumeProtection()
        RefreshDriveStatusSoon()
    End Sub

    Private Sub DriveMenuBootShutdownYes_Click(sender As Object, e As EventArgs)
        Dim answer = MessageBox.Show(Me, "This stops the computer from being shut down at the BitLocker password screen if no password is entered." & vbCrLf & vbCrLf & "Set bootshutdowndisabled to Yes?", "Boot Shutdown Policy", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' The policy is changed only on an explicit Yes; the drive card is not refreshed
        ' afterwards.
        If answer = DialogResult.Yes Then SystemToolsService.SetBootShutdownDisabled(True)
    End Sub

    Private Sub DriveMenuBootShutdownNo_Click(sender As Object, e As EventArgs)
        Dim answer = MessageBox.Show(Me, "This allows the computer to shut down at the BitLocker password screen if no password is entered (the Windows default)." & vbCrLf & vbCrLf & "Set bootshutdowndisabled to No?", "Boot Shutdown Policy", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If answer = DialogResult.Yes Then SystemToolsService.SetBootShutdownDisabled(False)
    End Sub

    ''' <summary>
    ''' Layout sizing and tab order are refreshed every time. The first call runs LoadStatus, which
    ''' also reads the Windows lifecycle and Office state. Later calls only refresh the cards that
    ''' change while running.
    ''' </summary>
    Friend Sub RefreshView() Implements IRefreshableView.RefreshView
        UpdateWelcomeHeight()
        UpdateLegendHeight()
        SyncCardTabOrder()
        ShowInstallDate()
        If Not _loaded Then
            _loaded = True
            LoadStatus()
        Else
            ' False skips reading the drive type and health, which only the first load and the
            ' encryption retries include.
            RefreshDriveStatus(False)
            RefreshUpkeepStatus()
            RefreshInternetStatus()
            RefreshSecurityStatus()
            RefreshAntivirusStatus()
            RefreshDownloadFolderStatus()
            RefreshIxrorioVersionStatus()
        End If
    End Sub

    ''' <summary>
    ''' Returns while hidden or before the first RefreshView. Internet, security and downloads
    ''' refresh every tick (10 s); drive and antivirus refresh every third tick (30 s).
    ''' </summary>
    Private Sub DriveRefreshTimer_Tick(sender As Object, e As EventArgs)
        If Not Visible OrElse Not _loaded Then Return
        RefreshInternetStatus()
        RefreshSecurityStatus()
        RefreshDownloadFolderStatus()
        _timerTickCount += 1
        ' Example: ticks 3, 6 and 9 pass the Mod test, so the slower checks run at 30, 60 and 90
        ' seconds.
        If _timerTickCount Mod 3 = 0 Then
            RefreshDriveStatus(False)
            RefreshAntivirusStatus()
        End If
    End Sub

    ''' <summary>
    ''' Runs once from the first RefreshView. It reads drive (including type), Windows and Office
    ''' support synchronously, starts the Office lifecycle refresh in the background, then reorders
    ''' and starts the other card refreshes.
    ''' </summary>
    Private Sub LoadStatus()
        RefreshDriveStatus(True)
        Dim status = WindowsLifecycleService.GetCurrentStatus()
        LabelWindowsStatus.Text = status.DashboardText
        LabelWindowsDetail.Text = status.StatusText
        ShowOfficeSupport()
        RefreshOfficeLifecycleAsync()
        Select Case status.State
            Case WindowsLifecycleService.SupportState.InSupport
                ThemeManager.SetStatus(LabelWindowsStatus, ThemeManager.StatusKind.Success)
            Case WindowsLifecycleService.SupportState.Expired
                ThemeManager.SetStatus(LabelWindowsStatus, ThemeManager.StatusKind.Danger)
            Case WindowsLifecycleService.SupportState.PreRelease
                ThemeManager.SetStatus(LabelWindowsStatus, ThemeManager.StatusKind.Warning)
            Case Else
                ThemeManager.SetStatus(LabelWindowsStatus, ThemeManager.StatusKind.Neutral)
        End Select
        ' Compared before the fields are overwritten, so the legend is re-measured only when the
        ' ESU note appears or disappears.
        Dim esuChanged = _windowsUsingEsu <> status.UsingEsu
        _windowsSupportState = status.State
        _windowsUsingEsu = status.UsingEsu
        CardWindows.Invalidate()
        If esuChanged Then
            UpdateLegendHeight()
            LegendPanel.Invalidate()
        End If
        ' Reorders right after the Windows state is known. Each later refresh reorders again once
        ' its own state lands.
        ReorderCards()
        RefreshUpkeepStatus()
        RefreshInternetStatus()
        RefreshSecurityStatus()
        RefreshAntivirusStatus()
        RefreshDownloadFolderStatus()
        RefreshIxrorioVersionStatus()
    End Sub

    Private Sub RefreshSecurityStatus()
        ' A null result shows "unknown" with a neutral colour and does not turn the security card
        ' red.
        Dim firewallOn = DeviceInfoService.GetFirewallEnabled()
        If firewallOn.HasValue Then
            LabelFirewallStatus.Text = If(firewallOn.Value, "Firewall is turned on", "Firewall is turned off")
            ThemeManager.SetStatus(LabelFirewallStatus, If(firewallOn.Value, ThemeManager.StatusKind.Success, ThemeManager.StatusKind.Danger))
        Else
            LabelFirewallStatus.Text = "Firewall status unknown"
            ThemeManager.SetStatus(LabelFirewallStatus, ThemeManager.StatusKind.Neutral)
        End If
        _firewallOn = firewallOn
        CardSecurity.Invalidate()
        ReorderCards()
    End Sub

    ''' <summary>
    ''' Uses binary units. Examples: 1536 bytes gives "1.5 KB", 5368709120 gives "5.0 GB", and
    ''' values under 1024 print as whole bytes.
    ''' </summary>
    Private Shared Function FormatBytes(bytes As Long) As String
        If bytes >= 1099511627776.0 Then
            Return (bytes / 1099511627776.0).ToString("0.00") & " TB"
        ElseIf bytes >= 1073741824.0 Then
            Return (bytes / 1073741824.0).ToString("0.0") & " GB"
        ElseIf bytes >= 1048576.0 Then
            Return (bytes / 1048576.0).ToString("0.0") & " MB"
        ElseIf bytes >= 1024.0 Then
            Return (bytes / 1024.0).ToString("0.0") & " KB"
        Else
            Return CStr(bytes) & " B"
        End If
    End Function

    Private Sub CardInternet_Paint(sender As Object, e As PaintEventArgs) Handles CardInternet.Paint
        ' No border until the first probe has finished.
        If Not _internetOnline.HasValue Then Return
        DrawCardBorder(CardInternet, e.Graphics, If(_internetOnline.Value, BorderGreen, BorderRed))
    End Sub

    ''' <summary>
    ''' The Tag string selects the theme colour that ThemeManager.Apply uses. Unknown health clears
    ''' the tag. It returns early when the tag is unchanged, so the label is not re-themed every
    ''' refresh.
    ''' </summary>
    Private Sub HighlightDriveHealth(health As DeviceInfoService.DriveHealth)
        Dim healthTag As String
        Select Case health
            Case DeviceInfoService.DriveHealth.Healthy
                healthTag = "theme:success"
            Case DeviceInfoService.DriveHealth.Warning, DeviceInfoService.DriveHealth.Unhealthy
                healthTag = "theme:alert"
            Case Else
                healthTag = Nothing
        End Select
        If String.Equals(TryCast(LabelDriveType.Tag, String), healthTag, StringComparison.Ordinal) Then Return
        LabelDriveType.Tag = healthTag
        LabelDriveType.BackColor = Color.Transparent
        ThemeManager.Apply(LabelDriveType)
    End Sub

    Private Function ShortEncryptionText(state As BitLockerService.BitLockerState) As String
        Select Case state
            Case BitLockerService.BitLockerState.FullyEncrypted
                Return "BitLocker On"
            Case BitLockerService.BitLockerState.FullyDecrypted
                Return "Off"
            Case BitLockerService.BitLockerState.Suspended
                Return "Suspended"
            Case BitLockerService.BitLockerState.EncryptionInProgress
                Return "Encrypting…"
            Case BitLockerService.BitLockerState.DecryptionInProgress
                Return "Decrypting…"
            Case BitLockerService.BitLockerState.NotSupported
                Return "Not available"
            Case Else
                Return "Unknown"
        End Select
    End Function

    ''' <summary>
    ''' A card is red only for a known bad state. Unknown (Nothing) values never count, and the
    ''' drive card is never red because its only border means encrypted.
    ''' </summary>
    Private Function IsCardRed(card As Control) As Boolean
        If card Is CardSoftware Then
            Return _upkeepOverdue
        ElseIf card Is CardWindows Then
            Return _windowsSupportState.HasValue AndAlso _windowsSupportState.Value <> WindowsLifecycleService.SupportState.InSupport
        ElseIf card Is CardInternet Then
            Return _internetOnline.HasValue AndAlso Not _internetOnline.Value
        ElseIf card Is CardSecurity Then
            Return (_firewallOn.HasValue AndAlso Not _firewallOn.Value) OrElse (_antivirusOk.HasValue AndAlso Not _antivirusOk.Value)
        ElseIf card Is CardDownloads Then
            Return _ixrorioCurrent.HasValue AndAlso Not _ixrorioCurrent.Value
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Stable partition: red cards first, then the rest, each group in the fixed base order.
    ''' Example: with Internet and Security red the order is Internet, Security, Software, Drive,
    ''' Windows, Downloads.
    ''' </summary>
    Private Sub ReorderCards()
        Dim cards As Control() = {CardSoftware, CardDrive, CardWindows, CardInternet, CardSecurity, CardDownloads}
        Dim ordered As New List(Of Control)
        For Each card In cards
            If IsCardRed(card) Then ordered.Add(card)
        Next
        For Each card In cards
            If Not ordered.Contains(card) Then ordered.Add(card)
        Next
        _responsive.Reorder(ordered)
        SyncCardTabOrder()
        ' Inside the settle window after FocusFirstCard, if a chevron already has focus, focus
        ' moves to whatever chevron is now first.
        If DateTime.UtcNow < _focusSettleUntil AndAlso ChevronHasFocus() Then
            Dim chevron = FirstChevron()
            If chevron IsNot Nothing Then chevron.Focus()
        End If
    End Sub

    Private Sub DrawCardBorder(card As Panel, g As Graphics, borderColor As Color)
        Using borderPen As New Pen(borderColor, 2.0F)
            Dim bounds = card.ClientRectangle
            ' Shrinks the rectangle by 1 pixel so the 2-pixel pen stays inside the client area.
            bounds.Inflate(-1, -1)
            g.DrawRectangle(borderPen, bounds)
        End Using
    End Sub

    Private Sub CardWindows_Paint(sender As Object, e As PaintEventArgs) Handles CardWindows.Paint
        If Not _windowsSupportState.HasValue Then Return
        ' Any state other than InSupport, including PreRelease, draws a red border.
        Dim inSupport = _windowsSupportState.Value = WindowsLifecycleService.SupportState.InSupport
        DrawCardBorder(CardWindows, e.Graphics, If(inSupport, BorderGreen, BorderRed))
    End Sub

    Private Sub CardSoftware_Paint(sender As Object, e As PaintEventArgs) Handles CardSoftware.Paint
        ' Always draws a border, because _upkeepOverdue is a plain Boolean with no unknown state.
        DrawCardBorder(CardSoftware, e.Graphics, If(_upkeepOverdue, BorderRed, BorderGreen))
    End Sub

    Private Sub CardDrive_Paint(sender As Object, e As PaintEventArgs) Handles CardDrive.Paint
        If _bootDriveEncrypted Then DrawCardBorder(CardDrive, e.Graphics, BorderPurple)
    End Sub

    Private Sub CardDownloads_Paint(sender As Object, e As PaintEventArgs) Handles CardDownloads.Paint
        If Not _ixrorioCurrent.HasValue Then Return
        DrawCardBorder(CardDownloads, e.Graphics, If(_ixrorioCurrent.Value, BorderGreen, BorderRed))
    End Sub

    Private Sub CardSecurity_Paint(sender As Object, e As PaintEventArgs) Handles CardSecurity.Paint
        Dim firewallOff = _firewallOn.HasValue AndAlso Not _firewallOn.Value
        Dim antivirusBad = _antivirusOk.HasValue AndAlso Not _antivirusOk.Value
        If firewallOff OrElse antivirusBad Then
            DrawCardBorder(CardSecurity, e.Graphics, BorderRed)
        ElseIf _firewallOn.GetValueOrDefault() AndAlso _antivirusOk.GetValueOrDefault() Then
            DrawCardBorder(CardSecurity, e.Graphics, BorderGreen)
        End If
    End Sub

    Private Sub Card_Resize(sender As Object, e As EventArgs) Handles CardWindows.Resize, CardSoftware.Resize, CardDrive.Resize, CardInternet.Resize, CardSecurity.Resize, CardDownloads.Resize
        ' Repaints the whole card on resize; otherwise a border drawn at the old size would
        ' remain.
        DirectCast(sender, Control).Invalidate()
    End Sub

    ''' <summary>
    ''' Two thresholds from the same date. Example: last run 10 days ago gives 10 &gt; 7, so the
    ''' label is red, but 10 is not &gt; 16, so the card stays green. Never run makes both red.
    ''' </summary>
    Private Sub RefreshUpkeepStatus()
        Dim lastRun = AppSettings.LastSoftwareAuditDate
        LabelSoftwareLastRun.Text = If(lastRun.HasValue, "Last clean run: " & lastRun.Value.ToShortDateString(), "Not run on this device yet")
        _upkeepOverdue = Not lastRun.HasValue OrElse (DateTime.Today - lastRun.Value).TotalDays > UpkeepOverdueDays
        Dim lastRunRed = Not lastRun.HasValue OrElse (DateTime.Today - lastRun.Value).TotalDays > LastRunRedDays
        ThemeManager.SetStatus(LabelSoftwareLastRun, If(lastRunRed, ThemeManager.StatusKind.Danger, ThemeManager.StatusKind.Success))
        CardSoftware.Invalidate()
        ReorderCards()
    End Sub

    Private Shared Function DownloadsFolderPath() As String
        Return System.IO.Path.Combine(AppPaths.DesktopDirectory, "Contoso Downloads")
    End Function

    ''' <summary>
    ''' Sets the hand cursor only when the folder exists, matching the click handler, which does
    ''' nothing otherwise.
    ''' </summary>
    Private Sub RefreshDownloadFolderStatus()
        Dim found = System.IO.Directory.Exists(DownloadsFolderPath())
        If found Then
            LabelDownloadsStatus.Text = "Contoso Downloads: Found"
            LabelDownloadsStatus.Cursor = Cursors.Hand
        Else
            LabelDownloadsStatus.Text = "Contoso Downloads: Not Found"
            LabelDownloadsStatus.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub DesktopFolderChanged(sender As Object, e As System.IO.FileSystemEventArgs)
        ' Events already arrive on the UI thread through SynchronizingObject; this guard skips
        ' updates before the handle exists or after disposal.
        If IsHandleCreated AndAlso Not IsDisposed Then RefreshDownloadFolderStatus()
    End Sub

    Private Sub DesktopFolderRenamed(sender As Object, e As System.IO.RenamedEventArgs)
        If IsHandleCreated AndAlso Not IsDisposed Then RefreshDownloadFolderStatus()
    End Sub

    ''' <summary>
    ''' Deletes the folder and everything in it only after a Yes. The status is refreshed even if
    ''' deletion fails, since part of the folder may already be gone.
    ''' </summary>
    Private Sub LabelDownloadsStatus_Click(sender As Object, e As EventArgs) Handles LabelDownloadsStatus.Click
        Dim folder = DownloadsFolderPath()
        If Not System.IO.Directory.Exists(folder) Then Return
        Dim answer = MessageBox.Show(Me, "Would you like to delete the folder?" & vbCrLf & folder, "Contoso Download Folder", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If answer <> DialogResult.Yes Then Return
        Try
            System.IO.Directory.Delete(folder, True)
        Catch ex As Exception
            MessageBox.Show(Me, "The folder could not be deleted. Close any programs or files using it and try again.", "Contoso Download Folder", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        RefreshDownloadFolderStatus()
    End Sub

    ''' <summary>
    ''' Asks OfficeLifecycleService for newer lifecycle data for the installed releases. Only when
    ''' it reports a change, and the control is still alive, is the Office cache reset and the line
    ''' rebuilt. All exceptions are swallowed.
    ''' </summary>
    Private Async Sub RefreshOfficeLifecycleAsync()
        Try
            Dim releases = OfficeService.InstalledReleases()
            If releases.Count = 0 Then Return
            Dim changed = Await OfficeLifecycleService.RefreshAsync(releases)
            If Not changed OrElse IsDisposed Then Return
            OfficeService.ResetCache()
            ShowOfficeSupport()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the Windows support page. If an ESU page address is returned, it opens that too, 400
    ''' ms later, unless the control was disposed in between. Failures to open either page are
    ''' ignored.
    ''' </summary>
    Private Async Sub WindowsCard_Click(sender As Object, e As EventArgs)
        Try
            ProcessRunner.OpenUrl(WindowsLifecycleService.GetSupportInfoUrl())
        Catch ex As Exception
        End Try
        Dim esuUrl = WindowsLifecycleService.GetEsuInfoUrl()
        If esuUrl.Length = 0 Then Return
        Try
            Await Task.Delay(400)
            If IsDisposed Then Return
            ProcessRunner.OpenUrl(esuUrl)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Gives the BitLocker change time to take effect before the drive card re-reads its state.
    ''' </summary>
    Private Async Sub RefreshDriveStatusSoon()
        Await Task.Delay(5000)
        If Not IsDisposed Then RefreshDriveStatus(False)
    End Sub

    Private Async Sub RefreshIxrorioVersionStatus()
        ' The timestamp is set before the await, so a failed or slow check also waits 30 minutes
        ' before the next try.
        If (DateTime.Now - _lastVersionCheck).TotalMinutes < 30 Then Return
        _lastVersionCheck = DateTime.Now
        Try
            Dim result = Await UpdateService.CheckForUpdateAsync(False, Nothing)
            If IsDisposed Then Return
            ' Any exception makes the state unknown: the label shows "Unknown" and the downloads
            ' card shows no border and is not red.
            _ixrorioCurrent = Not result.UpdateAvailable
        Catch ex As Exception
            If IsDisposed Then Return
            _ixrorioCurrent = Nothing
        End Try
        If _ixrorioCurrent.HasValue Then
            LabelVersionInfo.Text = If(_ixrorioCurrent.Value, "Version: Current", "Version: Not Current")
            ThemeManager.SetStatus(LabelVersionInfo, If(_ixrorioCurrent.Value, ThemeManager.StatusKind.Success, ThemeManager.StatusKind.Danger))
        Else
            LabelVersionInfo.Text = "Version: Unknown"
            ThemeManager.SetStatus(LabelVersionInfo, ThemeManager.StatusKind.Neutral)
        End If
        CardDownloads.Invalidate()
        ReorderCards()
    End Sub

    Private Async Sub RefreshAntivirusStatus()
        If _antivirusCheckBusy Then Return
        _antivirusCheckBusy = True
        Try
            ' Found, Enabled and UpToDate are checked in that order, so a missing product shows
            ' "Not Detected" whatever the other flags are.
            Dim status = Await DeviceInfoService.GetAntivirusStatusAsync()
            If IsDisposed Then Return
            If Not status.Found Then
                LabelAntivirusStatus.Text = "Anti-Virus: Not Detected"
                ThemeManager.SetStatus(LabelAntivirusStatus, ThemeManager.StatusKind.Danger)
            ElseIf Not status.Enabled Then
                LabelAntivirusStatus.Text = "Anti-Virus: Off"
                ThemeManager.SetStatus(LabelAntivirusStatus, ThemeManager.StatusKind.Danger)
            ElseIf status.UpToDate Then
                LabelAntivirusStatus.Text = "Anti-Virus: On | Up to Date"
                ThemeManager.SetStatus(LabelAntivirusStatus, ThemeManager.StatusKind.Success)
            Else
                LabelAntivirusStatus.Text = "Anti-Virus: On | Out of Date"
                ThemeManager.SetStatus(LabelAntivirusStatus, ThemeManager.StatusKind.Warning)
            End If
            ' An out-of-date but enabled product counts as OK here, so it shows a warning label
            ' without turning the card red.
            _antivirusOk = status.Found AndAlso status.Enabled
            CardSecurity.Invalidate()
            ReorderCards()
        Finally
            _antivirusCheckBusy = False
        End Try
    End Sub

    Private Async Sub RefreshInternetStatus()
        ' Together with the 5-second timeout, this flag keeps at most one probe running even
        ' though the timer fires every 10 seconds.
        If _internetCheckBusy Then Return
        _internetCheckBusy = True
        Try
            Dim online As Boolean
            Try
                ' Completes once response headers arrive. Any HTTP status counts as online; only
                ' an exception such as a timeout or DNS failure marks the device offline.
                Using response = Await InternetProbe.GetAsync(JalraRen.AppPaths.ServerUrl("https://www.contosotech.example"), System.Net.Http.HttpCompletionOption.ResponseHeadersRead)
                    online = True
                End Using
            Catch ex As Exception
                online = False
            End Try
            If IsDisposed Then Return
            LabelInternetStatus.Text = If(online, "Your device is online", "Your device is offline")
            ThemeManager.SetStatus(LabelInternetStatus, If(online, ThemeManager.StatusKind.Success, ThemeManager.StatusKind.Danger))
            ' The card repaints and reorders only when the state changes; the label is rewritten
            ' on every probe.
            If Not _internetOnline.HasValue OrElse _internetOnline.Value <> online Then
                _internetOnline = online
                CardInternet.Invalidate()
                ReorderCards()
            End If
            ' Data usage is refreshed after every probe, online or not, with its own busy flag.
            RefreshDataUsage()
        Finally
            _internetCheckBusy = False
        End Try
    End Sub

    Private Async Sub RefreshDataUsage()
        If _dataUsageBusy Then Return
        _dataUsageBusy = True
        Try
            Dim usage = Await NetworkInfoService.GetLast30DaysUsageAsync()
            If IsDisposed Then Return
            ' Sent and received bytes are added together before formatting. When usage is not
            ' found, "Not Available" is shown.
            LabelDataUsage.Text = If(usage.Found, "Data usage (last 30 days): " & FormatBytes(usage.BytesSent + usage.BytesReceived), "Data usage: Not Available")
        Finally
            _dataUsageBusy = False
        End Try
    End Sub

    ''' <summary>
    ''' The capacity and free-space lines are filled synchronously first. The slower status query is
    ''' then awaited. Both the success and failure paths mark encryption as resolved and may
    ''' schedule a retry.
    ''' </summary>
    Private Async Sub RefreshDriveStatus(includeDriveType As Boolean)
        If _driveRefreshBusy Then Return
        _driveRefreshBusy = True
        Try
            Dim info = DeviceInfoService.GetBootDriveInfo()
            LabelDriveCapacity.Text = "Capacity: " & info.CapacityText
            LabelDriveFree.Text = "Free space: " & info.FreeText
            ' A negative FreeBytes never flags low space. Example: 15,000,000,000 free is under
            ' the 20,000,000,000 threshold, so the line is tagged as an alert.
            Dim lowSpace = info.FreeBytes >= 0 AndAlso info.FreeBytes < LowSpaceThresholdBytes
            Dim freeTag = If(lowSpace, "theme:alert", Nothing)
            ' The label is re-themed only when the alert tag changes.
            If Not String.Equals(TryCast(LabelDriveFree.Tag, String), freeTag, StringComparison.Ordinal) Then
                LabelDriveFree.Tag = freeTag
                ThemeManager.Apply(LabelDriveFree)
            End If
            Try
                Dim status = Await DeviceInfoService.GetBootDriveStatusAsync(includeDriveType)
                If IsDisposed Then Return
                If includeDriveType Then
                    LabelDriveType.Text = "Boot drive: " & status.DriveType
                    HighlightDriveHealth(status.Health)
                End If
                LabelDriveEncryption.Text = "Encryption: " & ShortEncryptionText(status.Encryption)
                MarkEncryptionResolved()
                ' Suspended still counts as encrypted, so the purple border stays while protection
                ' is suspended.
                Dim encrypted = status.Encryption = BitLockerService.BitLockerState.FullyEncrypted OrElse status.Encryption = BitLockerService.BitLockerState.Suspended
                If encrypted <> _bootDriveEncrypted Then
                    _bootDriveEncrypted = encrypted
                    CardDrive.Invalidate()
                End If
                ' A NotSupported reading schedules a retry, and any other reading resets the retry
                ' count. The exception path below retries without resetting it.
                If status.Encryption = BitLockerService.BitLockerState.NotSupported Then
                    RetryEncryptionSoon()
                Else
                    _encryptionRetryCount = 0
                End If
            Catch ex As Exception
                If includeDriveType Then
                    LabelDriveType.Text = "Boot drive: Unknown"
                    HighlightDriveHealth(DeviceInfoService.DriveHealth.Unknown)
                End If
                LabelDriveEncryption.Text = "Encryption: Unknown"
                MarkEncryptionResolved()
                RetryEncryptionSoon()
            End Try
        Finally
            _driveRefreshBusy = False
        End Try
    End Sub

    ''' <summary>
    ''' Only one retry waits at a time. The count goes up before the 10-second wait, so after three
    ''' tries in a row that end in NotSupported or an exception, retries stop until a reading
    ''' returns some other state.
    ''' </summary>
    Private Async Sub RetryEncryptionSoon()
        If _encryptionRetryPending OrElse _encryptionRetryCount >= MaxEncryptionRetries Then Return
        _encryptionRetryPending = True
        _encryptionRetryCount += 1
        Try
            Await Task.Delay(10000)
            ' Retries include the drive type and health, so a first load that failed also fills in
            ' the drive type line.
            If Not IsDisposed Then RefreshDriveStatus(True)
        Finally
            _encryptionRetryPending = False
        End Try
    End Sub
End Class
