' Shows a scrolling page of the computer's system, firmware, storage, display, network, Windows
' and status details, with a card of action buttons and a collapsible card of vendor support
' links. BuildSpecs turns a DeviceInfoService snapshot into a flat list of RowSpec entries.
' Rebuild creates one control per spec, while Apply compares a fresh list with the current one and
' updates the existing controls in place when kinds and captions still match. RefreshView loads
' once and the refresh button reloads. While the page is visible and holds a snapshot, a
' five-second timer rechecks free space and up time on each tick and rereads the slower values on
' every twelfth tick. Layout is done by hand: RelayoutRows stacks the rows, WrapButtons flows the
' buttons, and SyncLayout sizes each card and the root panel on load, resize, visibility and DPI
' changes.
Partial Friend Class DeviceInfoView
    Implements IRefreshableView

    ''' <summary>
    ''' With 5,000 ms ticks and TicksPerVolatileRefresh at 12, the slow reread in RefreshVolatile
    ''' runs once every 60 seconds (12 × 5 s).
    ''' </summary>
    Private Const TickIntervalMs As Integer = 5000
    Private Const TicksPerVolatileRefresh As Integer = 12

    ' These hold their DPI-relative size, so they have to be set in run-time
    ' units. The designer saves sizes in design-time DPI.
    Private Const BaseSectionGap As Integer = 20
    Private Const BaseSectionHeight As Integer = 24
    Private Const BaseButtonGap As Integer = 10
    Private Const BaseButtonWidth As Integer = 150
    Private Const BaseRefreshButtonSize As Integer = 30
    ''' <summary>
    ''' Applied as a square in LayoutSupportHeader; 28 becomes 42 device pixels at 144 dpi.
    ''' </summary>
    Private Const BaseToggleSize As Integer = 28
    Private Const BaseButtonHeight As Integer = 36

    ''' <summary>
    ''' Shared by every instance of the view; in the shown code only the placeholder message label
    ''' built in ShowMessage uses it.
    ''' </summary>
    Private Shared ReadOnly RowFont As New Font("Segoe UI", 9.75F)
    ''' <summary>
    ''' Used for the upper-cased section headings that AddSection creates.
    ''' </summary>
    Private Shared ReadOnly SectionFont As Font = UiFonts.Semibold(8.25F)

    ''' <summary>
    ''' Holds only the tips of rows inside PanelRows. ClearRows empties it with RemoveAll whenever
    ''' rows are torn down, so no tip stays attached to a disposed row; the chrome tips below are
    ''' kept apart so they survive every rebuild.
    ''' </summary>
    Private ReadOnly _rowTips As New ToolTip

    ' Explains what a button's own face doesn't.
    Private ReadOnly _chromeTips As New ToolTip

    ' Set by BuildSpecs; the link rows open and tip them.
    Private _driverLink As DriverLinkService.DriverLink
    Private _boardLink As DriverLinkService.DriverLink

    ''' <summary>
    ''' Added to components in the constructor so it is disposed with the view. It is started only
    ''' when the view is visible and holds a snapshot, and LoadSnapshot stops it for the length of
    ''' each reload.
    ''' </summary>
    Private WithEvents LiveTimer As New Timer With {.Interval = TickIntervalMs}
    ''' <summary>
    ''' Makes RefreshView a one-shot; every later reload comes only from the refresh button.
    ''' </summary>
    Private _loaded As Boolean
    ''' <summary>
    ''' Ticks since the last slow reread; reset to 0 after each successful load and after each slow
    ''' reread starts.
    ''' </summary>
    Private _ticks As Integer
    ''' <summary>
    ''' Guards RefreshVolatile against overlapping awaits; a twelfth tick that arrives while a read
    ''' is still pending is simply dropped.
    ''' </summary>
    Private _volatileBusy As Boolean

    ' The panel width the rows were sized for. -1 is a width they never
    ' have, so the first layout always runs.
    Private _rowsWidth As Integer = -1

    ' What the page is showing, and the specs that built it — what more
    ' than one reader compared to know what changed.
    Private _snapshot As DeviceInfoService.DeviceSnapshot
    ''' <summary>
    ''' _specs and _rows are kept parallel: _specs(i) describes the control in _rows(i).
    ''' RelayoutRows reads each row's kind by index from _specs, and Apply updates _rows(i) from the
    ''' fresh spec at the same index. ShowMessage sets _specs to Nothing while one message label
    ''' sits in _rows.
    ''' </summary>
    Private _specs As List(Of RowSpec)
    Private ReadOnly _rows As New List(Of Control)
    ''' <summary>
    ''' The last row added since the latest heading; its divider is hidden so a group never ends
    ''' with a line before the next heading or the panel's end.
    ''' </summary>
    Private _lastRow As InfoRow
    ''' <summary>
    ''' True while LoadSnapshot awaits. It blocks a second load, makes a pending RefreshVolatile
    ''' discard its result, and makes the refresh glyph draw in the muted colour.
    ''' </summary>
    Private _refreshing As Boolean
    ''' <summary>
    ''' Set only for the duration of a Tab key's ProcessDialogKey, so ScrollToControl lets keyboard
    ''' focus scroll the page and nothing else does.
    ''' </summary>
    Private _tabbing As Boolean

    ' 96-dpi sizes; Dp converts them to the current monitor.
    Private Function Dp(ByVal value As Integer) As Integer
        Return LogicalToDeviceUnits(value)
    End Function

    ''' <summary>
    ''' These are recomputed on every read, so they follow a DPI change without any cache. At 144
    ''' dpi each returns 1.5 times its base, e.g. SectionGap 30 and ButtonWidth 225.
    ''' </summary>
    Private ReadOnly Property SectionGap As Integer
        Get
            Return Dp(BaseSectionGap)
        End Get
    End Property

    Private ReadOnly Property SectionHeight As Integer
        Get
            Return Dp(BaseSectionHeight)
        End Get
    End Property

    Private ReadOnly Property ButtonGap As Integer
        Get
            Return Dp(BaseButtonGap)
        End Get
    End Property

    Private ReadOnly Property ButtonWidth As Integer
        Get
            Return Dp(BaseButtonWidth)
        End Get
    End Property

    Private ReadOnly Property ButtonHeight As Integer
        Get
            Return Dp(BaseButtonHeight)
        End Get
    End Property

    Private ReadOnly Property RefreshButtonSize As Integer
        Get
            Return Dp(BaseRefreshButtonSize)
        End Get
    End Property

    ' One atomic description of a page row. The first read and every
    ' refresh compare these, so the renderers can't drift apart.
    Private NotInheritable Class RowSpec
        ''' <summary>
        ''' Section heads a group; Text is a caption and value; Link is a clickable row whose
        ''' Handler runs on click; Drive carries a DriveDetail shown by a DriveStatusRow.
        ''' </summary>
        Friend Enum RowKind
            Section
            Text
            Link
            Drive
        End Enum

        Friend Property Kind As RowKind = RowKind.Text
        Friend Property Caption As String = ""
        Friend Property Value As String = ""
        Friend Property ValueKind As ThemeManager.StatusKind = ThemeManager.StatusKind.Neutral
        ''' <summary>
        ''' Used only by Link rows; AddLinkRow wires it to the row's Click once, and UpdateRow never
        ''' rewires it.
        ''' </summary>
        Friend Property Handler As EventHandler
        ''' <summary>
        ''' Set only for Drive rows; AddDriveRow and UpdateRow read its Text, Health and Encrypted
        ''' values from here.
        ''' </summary>
        Friend Property Drive As DeviceInfoService.DriveDetail
    End Class

    Public Sub New()
        InitializeComponent()
        ' The timer is created in code rather than by the designer, so it is added here to be
        ' disposed along with the designer's components.
        components.Add(LiveTimer)

        ' The browser's refresh glyph, not the “reset” turn, and a Tool tip
        ' that earns its place on a button that only does the page's job.
        AddHandler ButtonRefresh.Paint, AddressOf PaintRefreshGlyph
        _chromeTips.SetToolTip(ButtonRefresh, "Refresh device information")
        _chromeTips.SetToolTip(ButtonExportHardware,
                               "Save this page as a text file on the Desktop")
        _chromeTips.SetToolTip(ButtonDeviceManager, "Open Windows Device Manager")
        _chromeTips.SetToolTip(ButtonSystemInformation, "Open Windows System Information")
        _chromeTips.SetToolTip(ButtonReliability,
                               "Open Reliability Monitor — a timeline of crashes, " &
                               "failed updates and driver problems")

        ' The card's whole title row works the disclosure toggle.
        AddHandler ButtonSupportToggle.Toggled, AddressOf ButtonSupportToggle_Toggled
        ' Both the title label and the card itself take the click and hover. SupportHeader_MouseUp
        ' limits the card's clicks to its top padding strip, so clicks on the link buttons' area
        ' below do not toggle.
        For Each header In New Control() {LabelSupportCardTitle, CardSupport}
            AddHandler header.MouseUp, AddressOf SupportHeader_MouseUp
            AddHandler header.MouseEnter, AddressOf SupportHeader_MouseEnter
            AddHandler header.MouseLeave, AddressOf SupportHeader_MouseLeave
        Next
        LabelSupportCardTitle.Cursor = Cursors.Hand
        _chromeTips.SetToolTip(LabelSupportCardTitle,
                               "Show the manufacturer support links")
        _chromeTips.SetToolTip(ButtonSupportToggle, "Show the manufacturer support links")
        ' The toggle draws its own face, so screen readers get this name instead of any text.
        ButtonSupportToggle.AccessibleName = "Manufacturer Support"

        _chromeTips.SetToolTip(ButtonNvidia, "Open NVIDIA's driver downloads")
        _chromeTips.SetToolTip(ButtonAmd, "Open AMD's driver downloads")
        _chromeTips.SetToolTip(ButtonIntel, "Open Intel's driver downloads")
    End Sub

    ''' <summary>
    ''' Draws the glyph on top of the button's normal paint. Example for a 30-pixel button at 96
    ''' dpi: glyphSize = 30 − 13 = 17, centred with a 6-pixel inset, and the head length is max(3,
    ''' 17 / 3.4) = 5. Below 8 device pixels nothing is drawn.
    ''' </summary>
    Private Sub PaintRefreshGlyph(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim refreshButton = TryCast(sender, Button)
        If refreshButton Is Nothing Then Exit Sub
        With e.Graphics
            .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Dim glyphSize = Math.Min(refreshButton.ClientSize.Width, refreshButton.ClientSize.Height) - Dp(13)
            If glyphSize < Dp(8) Then Exit Sub
            Dim box = New Rectangle((refreshButton.ClientSize.Width - glyphSize) \ 2,
                                    (refreshButton.ClientSize.Height - glyphSize) \ 2, glyphSize, glyphSize)
            ' LoadSnapshot invalidates the button when a load starts and when it ends, so the
            ' colour switch shows at once.
            Dim ink = If(_refreshing, ThemeManager.Current.TextMuted, refreshButton.ForeColor)

            ' Most of a turn, with a solid head mark (not a line) sitting on
            ' the open end.
            Using arcPen As New Pen(ink, Dp(1) + 0.6F)
                ' GDI+ measures angles clockwise from the positive x-axis, so the arc covers 52°
                ' to 352° and leaves a 60° opening between 352° and 52°.
                .DrawArc(arcPen, box, 52.0F, 300.0F)
            End Using
            Dim radius = glyphSize / 2.0#
            Dim centerX = box.Left + radius
            Dim centerY = box.Top + radius
            ' The head's tip is placed at 30°, inside that opening, on the arc's circle.
            Const HeadAngle = Math.PI / 6.0#
            Dim cosHead = Math.Cos(HeadAngle)
            Dim sinHead = Math.Sin(HeadAngle)
            Dim tip = New PointF(CSng(centerX + radius * cosHead),
                                 CSng(centerY + radius * sinHead))
            Dim arrowLength = CSng(Math.Max(CDbl(Dp(3)), glyphSize / 3.4))
            Using headBrush As New SolidBrush(ink)
                ' The first vertex runs from the tip along the tangent toward smaller angles; the
                ' other two lie on the radius through the tip, 0.8 of the head length outward and
                ' inward, so the triangle's base straddles the circle.
                .FillPolygon(headBrush, New PointF() {
                    New PointF(tip.X + CSng(sinHead * arrowLength),
                               tip.Y - CSng(cosHead * arrowLength)),
                    New PointF(tip.X + CSng(cosHead * arrowLength * 0.8),
                               tip.Y + CSng(sinHead * arrowLength * 0.8)),
                    New PointF(tip.X - CSng(cosHead * arrowLength * 0.8),
                               tip.Y - CSng(sinHead * arrowLength * 0.8))})
            End Using
        End With
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' The designer's controls exist by now, so the first hand layout can measure them.
        SyncLayout()
    End Sub

    Protected Overrides Sub OnClientSizeChanged(ByVal e As EventArgs)
        MyBase.OnClientSizeChanged(e)
        SyncLayout()
    End Sub

    ''' <summary>
    ''' Lays out every block by hand. Any change that alters a width, a visibility or a DPI has to
    ''' end here, since the card heights and the root height are set from the bottoms computed in
    ''' this pass.
    ''' </summary>
    Private Sub SyncLayout()
        ' The row panel follows the card's width; then every block is sized
        ' to what it holds.
        Dim railWidth = CardHardware.ClientSize.Width - PanelRows.Left - CardHardware.Padding.Right
        ' Changing PanelRows.Width raises PanelRows_SizeChanged, which relays the rows and calls
        ' back into SyncLayout; _rowsWidth stops that re-entry once the width has settled. A
        ' non-positive width, as before the card has a size, is ignored.
        If railWidth > 0 AndAlso PanelRows.Width <> railWidth Then PanelRows.Width = railWidth

        ' The title row and both button panels are laid out first because the card heights below
        ' are taken from the panel bottoms these calls have just set.
        LayoutTitleRow()
        SetHeight(PanelActions, WrapButtons(PanelActions, ButtonExportHardware,
                                            ButtonDeviceManager, ButtonSystemInformation,
                                            ButtonReliability))
        LayoutSupportHeader()
        SetHeight(PanelSupport, WrapButtons(PanelSupport, ButtonDell, ButtonHp, ButtonLenovo,
                                            ButtonAsus, ButtonAcer, ButtonMsi,
                                            ButtonGigabyte, ButtonDynabook, ButtonNvidia,
                                            ButtonAmd, ButtonIntel))

        SetHeight(CardHardware, PanelRows.Bottom + CardHardware.Padding.Bottom)
        SetHeight(CardActions, PanelActions.Bottom + CardActions.Padding.Bottom)
        If PanelSupport.Visible Then
            SetHeight(CardSupport, PanelSupport.Bottom + CardSupport.Padding.Bottom)
        Else
            ' Collapsed, the card keeps the title plus a bottom gap equal to the title's top
            ' offset: a title at top 12 with height 20 gives 32 + 12 = 44.
            SetHeight(CardSupport, LabelSupportCardTitle.Bottom + LabelSupportCardTitle.Top)
        End If
        ' Runs last, since it sums the card heights set just above.
        SyncRootHeight()
    End Sub

    ' The disclosure pill sits at the card's right edge, centred on the
    ' title line.
    Private Sub LayoutSupportHeader()
        ' The toggle is square and right-aligned inside the card's right padding; its y is the
        ' title's top plus half the height difference, so it stays centred whatever the title's
        ' height.
        Dim toggleSize = Dp(BaseToggleSize)
        ButtonSupportToggle.Size = New Size(toggleSize, toggleSize)
        ButtonSupportToggle.Location = _
            New Point(CardSupport.ClientSize.Width - CardSupport.Padding.Right - toggleSize,
                      LabelSupportCardTitle.Top + (LabelSupportCardTitle.Height - toggleSize) \ 2)
    End Sub

    ''' <summary>
    ''' Left button only. A click on the card itself counts only within its top padding, where the
    ''' title sits; clicks on the label always count. Toggle raises Toggled, handled below.
    ''' </summary>
    Private Sub SupportHeader_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
        Dim source = TryCast(sender, Control)
        If source Is CardSupport Then
            If e.Y > CardSupport.Padding.Top Then Exit Sub
        End If
        ButtonSupportToggle.Toggle()
    End Sub

    ''' <summary>
    ''' Hovering any part of the header lights the toggle, so the whole strip reads as one control.
    ''' </summary>
    Private Sub SupportHeader_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        ButtonSupportToggle.SetHovered(True)
    End Sub

    Private Sub SupportHeader_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        ButtonSupportToggle.SetHovered(False)
    End Sub

    ''' <summary>
    ''' Shows or hides the link panel, swaps both tips between the Show and Hide wording, and reruns
    ''' SyncLayout because the card's height depends on PanelSupport.Visible.
    ''' </summary>
    Private Sub ButtonSupportToggle_Toggled(ByVal sender As Object, ByVal e As EventArgs)
        PanelSupport.Visible = ButtonSupportToggle.Expanded
        Dim tip = If(ButtonSupportToggle.Expanded,
                     "Hide the manufacturer support links",
                     "Show the manufacturer support links")
        _chromeTips.SetToolTip(ButtonSupportToggle, tip)
        _chromeTips.SetToolTip(LabelSupportCardTitle, tip)
        SyncLayout()
    End Sub

    ''' <summary>
    ''' The refresh button is square at RefreshButtonSize. The title line is the taller of label and
    ''' button plus Dp(4), and both are centred in it: with a 25-pixel label at 96 dpi the line is
    ''' 34, the label sits at y 4 and the button at y 2.
    ''' </summary>
    Private Sub LayoutTitleRow()
        ButtonRefresh.Size = New Size(RefreshButtonSize, RefreshButtonSize)
        Dim line = Math.Max(LabelTitle.Height, ButtonRefresh.Height) + Dp(4)
        If PanelTitle.Height <> line Then PanelTitle.Height = line
        LabelTitle.Location = New Point(Dp(3), (line - LabelTitle.Height) \ 2)
        ' The button sits one section gap to the right of the title's text, so it moves with the
        ' title's width.
        ButtonRefresh.Location = New Point(LabelTitle.Right + Dp(BaseSectionGap),
                                           (line - ButtonRefresh.Height) \ 2)
    End Sub

    ''' <summary>
    ''' Flows the buttons left to right and wraps them, returning the height they fill. At 96 dpi
    ''' with a 400-pixel panel: 310 ≤ 400, so 150 × 36 pieces at x 0 and 160, the third wraps
    ''' because 320 + 150 &gt; 400; four buttons give rows at 0 and 46 and return 82. At 300 pixels,
    ''' 310 &gt; 300 gives one centred column of 180 × 34 pieces at x 60, stepping 44 down: four
    ''' return 166.
    ''' </summary>
    Private Function WrapButtons(ByVal host As Panel, ByVal ParamArray items() As Control) _
        As Integer
        ' A host narrower than one button is treated as one button wide, so the result is a single
        ' column of 150-pixel pieces.
        Dim panelWidth = Math.Max(ButtonWidth, host.ClientSize.Width)
        Dim singleColumn = ButtonWidth * 2 + ButtonGap > panelWidth
        Dim pieceWidth = If(singleColumn, Math.Min(LogicalToDeviceUnits(180), panelWidth),
                            ButtonWidth)
        Dim pieceHeight = If(singleColumn, LogicalToDeviceUnits(34), ButtonHeight)
        Dim originX = If(singleColumn, Math.Max(0, (panelWidth - pieceWidth) \ 2), 0)

        Dim pieceX = 0
        Dim rowY = 0
        For Each item In items
            If item Is Nothing Then Continue For
            item.Size = New Size(pieceWidth, pieceHeight)
            ' A new row starts only when the row already holds a button and the next would
            ' overflow, so the first piece of a row is never pushed down.
            If pieceX > 0 AndAlso pieceX + pieceWidth > panelWidth Then
                pieceX = 0
                rowY += pieceHeight + ButtonGap
            End If
            item.Location = New Point(originX + pieceX, rowY)
            pieceX += pieceWidth + ButtonGap
        Next
        ' Nothing entries are skipped; the result is still at least one piece height, even with no
        ' items at all.
        Return rowY + pieceHeight
    End Function

    ''' <summary>
    ''' Skips redundant sets, which would raise resize events, and ignores zero or negative heights
    ''' so a control never collapses before its contents are measured.
    ''' </summary>
    Private Shared Sub SetHeight(ByVal item As Control, ByVal wanted As Integer)
        If item.Height <> wanted AndAlso wanted > 0 Then item.Height = wanted
    End Sub

    ''' <summary>
    ''' Sums each child's height and vertical margins plus the root's padding: padding 10 + 10 and
    ''' cards of 100, 80 and 44 with 8 of vertical margin each give 20 + 224 + 24 = 268.
    ''' </summary>
    Private Sub SyncRootHeight()
        Dim total = RootLayout.Padding.Vertical
        For Each item As Control In RootLayout.Controls
            total += item.Height + item.Margin.Vertical
        Next
        If RootLayout.Height <> total Then RootLayout.Height = total
    End Sub

    ''' <summary>
    ''' _rowsWidth starts at -1, so the first size change always relays; after that, only a real
    ''' width change does, and a height change alone never does.
    ''' </summary>
    Private Sub PanelRows_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles PanelRows.SizeChanged
        If PanelRows.ClientSize.Width = _rowsWidth Then Exit Sub
        _rowsWidth = PanelRows.ClientSize.Width
        RelayoutRows()
    End Sub

    ''' <summary>
    ''' Only the first call loads; later calls are ignored so that revisiting the view doesn't
    ''' reread everything.
    ''' </summary>
    Friend Sub RefreshView() Implements IRefreshableView.RefreshView
        If _loaded Then Exit Sub
        _loaded = True
        LoadSnapshot()
    End Sub

    Private Sub ButtonRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonRefresh.Click
        ' Goes through the same path as the first load, including its guard against a load already
        ' in progress.
        LoadSnapshot()
    End Sub

    ''' <summary>
    ''' WinForms calls this when a child gains focus, to scroll it into view. Outside Tab navigation
    ''' the current scroll position is returned, so focus from a click or from code leaves the page
    ''' where it is.
    ''' </summary>
    Protected Overrides Function ScrollToControl(ByVal activeControl As Control) As Point
        If _tabbing Then Return MyBase.ScrollToControl(activeControl)
        Return DisplayRectangle.Location
    End Function

    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        ' Masking with KeyCode lets Shift+Tab take the same path as Tab.
        If (keyData And Keys.KeyCode) <> Keys.Tab Then Return MyBase.ProcessDialogKey(keyData)
        _tabbing = True
        Try
            Return MyBase.ProcessDialogKey(keyData)
        Finally
            ' Cleared in Finally so an exception in the base call can't leave scrolling switched
            ' on for later focus changes.
            _tabbing = False
        End Try
    End Function

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        ' Layout is rerun on show because sizes may have changed while hidden; the timer runs only
        ' while visible with a snapshot to refresh.
        If Visible Then SyncLayout()
        If Visible AndAlso _snapshot IsNot Nothing Then
            LiveTimer.Start()
        Else
            LiveTimer.Stop()
        End If
    End Sub

    ' Free space and up time are checked every tick; the slower reads run
    ' every twelfth tick.
    Private Sub LiveTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) _
        Handles LiveTimer.Tick
        ' A tick can still arrive after the view hides, is disposed or loses its snapshot to a
        ' failed load; these checks make it a no-op then.
        If IsDisposed OrElse Not Visible OrElse _snapshot Is Nothing Then Exit Sub
        ' OrElse short-circuits: when free space changed, the uptime read is skipped and the rows
        ' are rebuilt anyway. While the tracker has recorded, this rebuilds on every tick, and
        ' Apply keeps that cheap by updating rows in place when the shape is unchanged.
        If DeviceInfoService.RefreshVolumeSpace(_snapshot.Drives) OrElse
           UptimeService.Read().Recorded Then
            Apply(BuildSpecs(_snapshot))
        End If
        ' The slow reread runs on ticks 12, 24, and so on, resetting the count before it starts.
        _ticks += 1
        If _ticks < TicksPerVolatileRefresh Then Exit Sub
        _ticks = 0
        RefreshVolatile()
    End Sub

    ''' <summary>
    ''' Async Sub, so its exceptions would not reach a caller; everything is caught here. The view
    ''' may be disposed during the await, so each continuation checks IsDisposed before touching any
    ''' control.
    ''' </summary>
    Private Async Sub LoadSnapshot()
        If _refreshing Then Exit Sub
        _refreshing = True
        ButtonRefresh.Invalidate()
        ' The timer is stopped so no tick works on the old snapshot while the new one is read.
        LiveTimer.Stop()
        ' ShowMessage clears the rows and _specs, so the Rebuild after the await always starts
        ' from an empty panel.
        ShowMessage("Reading device information…")
        Try
            Dim snapshot = Await DeviceInfoService.GetSnapshotAsync()
            If IsDisposed Then Exit Sub
            _snapshot = snapshot
            Rebuild(BuildSpecs(snapshot))
            ' The tick count restarts so the first slow reread comes a full minute after the fresh
            ' snapshot.
            _ticks = 0
            If Visible Then LiveTimer.Start()
        Catch ex As Exception
            If IsDisposed Then Exit Sub
            ' Clearing the snapshot keeps OnVisibleChanged and the tick handler from restarting
            ' the timer on stale data, and makes a pending RefreshVolatile discard its result.
            _snapshot = Nothing
            ShowMessage("Device information is unavailable.")
        Finally
            If Not IsDisposed Then
                _refreshing = False
                ButtonRefresh.Invalidate()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Rereads drives, monitors and the problem and boot counts and folds them into the current
    ''' snapshot. The snapshot is captured before the await and compared by reference after it, so a
    ''' result from before a reload is never written into the newer snapshot.
    ''' </summary>
    Private Async Sub RefreshVolatile()
        If _volatileBusy Then Exit Sub
        _volatileBusy = True
        Try
            Dim source = _snapshot
            Dim info = Await DeviceInfoService.GetVolatileAsync()
            ' A reload may be running, or may have replaced or cleared _snapshot, while this read
            ' was pending.
            If IsDisposed OrElse _refreshing OrElse _snapshot Is Nothing OrElse
               _snapshot IsNot source Then Exit Sub
            ' The lists are refilled in place rather than replaced, so _snapshot keeps its
            ' identity for any other pending read that compares against it.
            _snapshot.Drives.Clear()
            _snapshot.Drives.AddRange(info.Drives)
            _snapshot.Monitors.Clear()
            _snapshot.Monitors.AddRange(info.Monitors)
            _snapshot.ProblemCount = info.ProblemCount
            _snapshot.BootCount = info.BootCount
            Apply(BuildSpecs(_snapshot))
        Catch ex As Exception
        Finally
            ' Reset in Finally, since failures are swallowed above, so one failed read doesn't
            ' block every later one; the next attempt comes twelve ticks later.
            _volatileBusy = False
        End Try
    End Sub

    ' Every renderer and the timer go through these.

    Private Function BuildSpecs(ByVal snapshot As DeviceInfoService.DeviceSnapshot) _
        As List(Of RowSpec)
        ' Builds the full row list in display order from the snapshot, a fresh UptimeService
        ' reading and the OS build revision. It also sets _driverLink and _boardLink, which the
        ' link rows' tips and click handlers read, so it must run before Rebuild or Apply uses its
        ' result.
        Dim specs As New List(Of RowSpec)
        AddSpecSection(specs, "System")
        AddSpecRow(specs, "Computer Name", snapshot.ComputerName)
        ' The model links to the maker's own download page for its exact
        ' device, when that page exists — we never guess one. The model read
        ' can fail while the maker read works, so the model link is ruled out
        ' when the read gave us nothing to key the page off.
        _driverLink = DriverLinkService.ForDevice(snapshot)
        If snapshot.Model.Length > 0 AndAlso _driverLink.Exists Then
            AddSpecLink(specs, "Model", snapshot.Model, AddressOf OpenDriverPage)
        Else
            AddKnownRow(specs, "Model", snapshot.Model)
        End If
        AddKnownRow(specs, "Manufacturer", snapshot.Manufacturer)
        ' Labelled by the row that came back, as hardware is.
        AddKnownRow(specs, snapshot.SkuCaption, snapshot.SystemSku)
        AddKnownRow(specs, "Serial Number", snapshot.SerialNumber)
        AddSpecRow(specs, "System Type", snapshot.SystemType)

        AddSpecSection(specs, "Firmware")
        AddKnownRow(specs, "BIOS Version", snapshot.BiosVersion)
        AddKnownRow(specs, "BIOS Vendor", snapshot.BiosVendor)
        AddKnownRow(specs, "BIOS Date", snapshot.BiosDate)
        AddKnownRow(specs, "BIOS Mode", snapshot.BiosMode)
        ' The board gets a row only when its maker's page exists.
        _boardLink = DriverLinkService.ForMotherboard(snapshot.Motherboard)
        ' Unlike Model, the board has no plain fallback: without both text and a page it gets no
        ' row at all.
        If snapshot.Motherboard.Length > 0 AndAlso _boardLink.Exists Then
            AddSpecLink(specs, "Motherboard", snapshot.Motherboard, AddressOf OpenBoardPage)
        End If

        AddSpecSection(specs, "Processor and Memory")
        AddKnownRow(specs, "CPU", snapshot.Processor)
        ' Installed RAM is where the memory's faults first show; the row
        ' goes straight to the Windows Memory Diagnostic.
        If snapshot.MemoryGb.Length > 0 Then
            AddSpecLink(specs, "RAM", snapshot.MemoryGb, AddressOf OpenMemoryDiagnostic)
        End If

        AddSpecSection(specs, "Storage")
        ' Storage always gets at least one row here, so its heading is never dropped by
        ' WithoutEmptySections.
        If snapshot.Drives.Count = 0 Then
            AddSpecRow(specs, "Hard Drive", "Unavailable")
        Else
            For Each drive In snapshot.Drives
                ' A Drive spec carries the whole DriveDetail rather than a value string; the row
                ' and its tip are built from it in AddDriveRow and UpdateRow.
                specs.Add(New RowSpec With {.Kind = RowSpec.RowKind.Drive,
                                            .Caption = "Hard Drive",
                                            .Drive = drive})
            Next
        End If
        If snapshot.OpticalDrives.Count = 0 Then
            AddSpecRow(specs, "DVD/CD", "None detected")
        Else
            For Each drive In snapshot.OpticalDrives
                AddSpecRow(specs, "DVD/CD", drive)
            Next
        End If

        AddSpecSection(specs, "Display")
        If snapshot.GraphicsAdapters.Count = 0 Then
            AddSpecRow(specs, "Video Adapter", "None detected")
        Else
            For Each adapter In snapshot.GraphicsAdapters
                ' Each adapter is checked on its own, so a machine with two adapters can show one
                ' as a link and one as plain text.
                If DriverLinkService.ForGraphics(adapter).Exists Then
                    AddSpecLink(specs, "Video Adapter", adapter, AddressOf OpenGraphicsPage)
                Else
                    AddSpecRow(specs, "Video Adapter", adapter)
                End If
            Next
        End If
        ' Monitors have no placeholder row; with none reported, nothing is added.
        For Each monitor In snapshot.Monitors
            AddSpecRow(specs, "Monitor", monitor)
        Next

        AddSpecSection(specs, "Network")
        If snapshot.NetworkAdapters.Count = 0 Then
            AddSpecRow(specs, "Network Adapter", "None detected")
        Else
            For Each adapter In snapshot.NetworkAdapters
                AddSpecRow(specs, "Network Adapter", adapter)
            Next
        End If

        AddSpecSection(specs, "Windows")
        ' The parts are joined as given, so name N, version V, build B and revision R read "N V
        ' (Build B.R)".
        AddSpecRow(specs, "Version",
                   snapshot.OsName & " " & snapshot.OsDisplayVersion &
                   " (Build " & snapshot.OsBuild & "." &
                   DeviceInfoService.GetOsBuildRevision() & ")")
        AddSpecRow(specs, "Edition",
                   snapshot.OsEdition & " | " & snapshot.OsInstallationType)

        AddSpecSection(specs, "Status")
        ' The tracker's own counters come first when it has recorded them;
        ' problems then link to the dates they were recorded.
        Dim reading = UptimeService.Read()
        If reading.Recorded Then
            AddSpecRow(specs, "Up Time", reading.Summary)
            Dim problemKind = If(reading.ProblemCount > 0,
                                 ThemeManager.StatusKind.Warning, ThemeManager.StatusKind.Success)
            ' Only a non-zero count becomes a link; the shape change when it goes from 0 to 1
            ' makes Apply rebuild the rows.
            If reading.ProblemCount > 0 Then
                AddSpecLink(specs, "Problems", reading.ProblemCount.ToString(),
                            AddressOf ShowProblemDates, problemKind)
            Else
                AddSpecRow(specs, "Problems", reading.ProblemCount.ToString(), problemKind)
            End If
            AddSpecRow(specs, "Bootups", reading.BootCount.ToString())
        Else
            ' Otherwise the counts come with the snapshot, when it found them.
            If snapshot.ProblemCount >= 0 Then
                AddSpecRow(specs, "Problems", snapshot.ProblemCount.ToString(),
                           If(snapshot.ProblemCount > 0,
                              ThemeManager.StatusKind.Warning, ThemeManager.StatusKind.Success))
            End If
            If snapshot.BootCount >= 0 Then
                AddSpecRow(specs, "Bootups", snapshot.BootCount.ToString())
            End If
        End If
        ' Always added, so the Status section is never empty.
        AddSpecLink(specs, "Battery", "Create Battery Report", AddressOf CreateBatteryReport)
        ' Only the Firmware and the Processor and Memory groups can end up empty; every other
        ' section always adds a row.
        Return WithoutEmptySections(specs)
    End Function

    ' Only what was reported gets a row. A caption followed by "Unknown"
    ' tells a reader nothing they can act on.
    Private Shared Sub AddKnownRow(ByVal specs As List(Of RowSpec), ByVal caption As String,
                                   ByVal value As String)
        ' Null, empty and whitespace-only values add nothing, and the rest are trimmed, so " X "
        ' shows as "X".
        If String.IsNullOrWhiteSpace(value) Then Exit Sub
        AddSpecRow(specs, caption, value.Trim())
    End Sub

    ' Every row is guaranteed, in place; a section whose group reported
    ' nothing drops its heading instead.
    Private Shared Function WithoutEmptySections(ByVal specs As List(Of RowSpec)) _
        As List(Of RowSpec)
        ' One pass over the original list drops a heading when the next entry is another heading
        ' or the list ends. Example: System, Computer Name, Firmware, Processor and Memory, CPU
        ' keeps everything but Firmware; two empty groups in a row are both dropped.
        Dim kept As New List(Of RowSpec)()
        For index = 0 To specs.Count - 1
            If specs(index).Kind = RowSpec.RowKind.Section AndAlso
               (index + 1 >= specs.Count OrElse specs(index + 1).Kind = RowSpec.RowKind.Section) Then
                Continue For
            End If
            kept.Add(specs(index))
        Next
        Return kept
    End Function

    Private Shared Sub AddSpecSection(ByVal specs As List(Of RowSpec), ByVal title As String)
        specs.Add(New RowSpec With {.Kind = RowSpec.RowKind.Section, .Caption = title})
    End Sub

    Private Shared Sub AddSpecRow(ByVal specs As List(Of RowSpec), ByVal caption As String,
                                  ByVal value As String,
                                  Optional ByVal kind As ThemeManager.StatusKind = _
                                      ThemeManager.StatusKind.Neutral)
        specs.Add(New RowSpec With {.Caption = caption, .Value = value, .ValueKind = kind})
    End Sub

    Private Shared Sub AddSpecLink(ByVal specs As List(Of RowSpec), ByVal caption As String,
                                   ByVal value As String, ByVal handler As EventHandler,
                                   Optional ByVal kind As ThemeManager.StatusKind = _
                                       ThemeManager.StatusKind.Neutral)
        specs.Add(New RowSpec With {.Kind = RowSpec.RowKind.Link, .Caption = caption,
                                    .Value = value, .ValueKind = kind, .Handler = handler})
    End Sub

    Private Sub Apply(ByVal specs As List(Of RowSpec))
        ' With no current list (first load, or after ShowMessage) or a changed shape, every
        ' control is recreated. Otherwise only values change, and the existing controls are
        ' updated in place, keeping their handlers and tips.
        If _specs Is Nothing OrElse Not SameShape(_specs, specs) Then
            Rebuild(specs)
            Return
        End If
        For index = 0 To specs.Count - 1
            UpdateRow(_rows(index), specs(index))
        Next
        _specs = specs
        ' Heights can change with the new values, so the rows are restacked even when nothing was
        ' recreated.
        RelayoutRows()
    End Sub

    Private Shared Function SameShape(ByVal current As List(Of RowSpec),
                                      ByVal fresh As List(Of RowSpec)) As Boolean
        ' Compares only count, kind and caption by ordinal, never values. A free-space change
        ' keeps the shape; Problems going from 0 to 3 turns a Text row into a Link row at the same
        ' index, so the kinds differ and Apply rebuilds.
        If current.Count <> fresh.Count Then Return False
        For index = 0 To current.Count - 1
            If current(index).Kind <> fresh(index).Kind Then Return False
            If Not String.Equals(current(index).Caption, fresh(index).Caption,
                                 StringComparison.Ordinal) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Copies a fresh spec onto its existing control. A control of the wrong type is left untouched
    ''' rather than failing.
    ''' </summary>
    Private Sub UpdateRow(ByVal item As Control, ByVal spec As RowSpec)
        Select Case spec.Kind
            ' Headings never change, since SameShape has already matched their captions.
            Case RowSpec.RowKind.Section
            Case RowSpec.RowKind.Drive
                Dim driveRow = TryCast(item, DriveStatusRow)
                If driveRow Is Nothing Then Exit Sub
                driveRow.SetDrive(spec.Drive.Text, HealthCaption(spec.Drive.Health),
                                  HealthKind(spec.Drive.Health), spec.Drive.Encrypted)
                ' Replacing the stored DriveDetail makes OpenSmart open the disk the row now
                ' shows, not the one it was created with.
                driveRow.Drive = spec.Drive
                SetDriveTip(driveRow, spec.Drive)
            Case Else
                Dim row = TryCast(item, InfoRow)
                If row Is Nothing Then Exit Sub
                row.Text = spec.Value
                row.ValueKind = spec.ValueKind
        End Select
    End Sub

    ''' <summary>
    ''' Suspends layout while controls are swapped, then creates one control per spec in order so
    ''' _rows(i) matches specs(i).
    ''' </summary>
    Private Sub Rebuild(ByVal specs As List(Of RowSpec))
        PanelRows.SuspendLayout()
        ClearRows()
        For Each spec In specs
            Select Case spec.Kind
                Case RowSpec.RowKind.Section
                    AddSection(spec.Caption)
                Case RowSpec.RowKind.Drive
                    AddDriveRow(spec)
                Case RowSpec.RowKind.Link
                    AddLinkRow(spec)
                Case Else
                    AddRow(spec)
            End Select
        Next
        ' Must be set before RelayoutRows, which reads each row's kind by index from _specs.
        _specs = specs
        RelayoutRows()
        ' The new controls only get theme colours once ThemeManager.Apply walks the panel.
        ThemeManager.Apply(PanelRows)
        ' False skips an immediate layout pass, since every row has already been positioned by
        ' hand.
        PanelRows.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Stacks the rows top to bottom at the panel's width, never narrower than 80. At 96 dpi a
    ''' heading after content adds 20 of gap and takes 24; the first heading gets no gap, so the
    ''' page starts flush at the top.
    ''' </summary>
    Private Sub RelayoutRows()
        PanelRows.SuspendLayout()
        Dim rowWidth = Math.Max(80, PanelRows.ClientSize.Width)
        Dim y = 0
        For index = 0 To _rows.Count - 1
            Dim item = _rows(index)
            item.Width = rowWidth
            Dim kind = RowSpec.RowKind.Text
            ' Without a matching spec, as for the message label, the row is treated as Text.
            If _specs IsNot Nothing AndAlso index < _specs.Count Then kind = _specs(index).Kind
            Dim rowHeight As Integer
            If kind = RowSpec.RowKind.Section Then
                If y > 0 Then y += SectionGap
                rowHeight = SectionHeight
            Else
                Dim row = TryCast(item, InfoRow)
                ' Rows that cast to InfoRow take their own preferred height; anything else, such
                ' as the message label, takes Dp(34).
                rowHeight = If(row IsNot Nothing, row.PreferredRowHeight, Dp(34))
            End If
            item.Location = New Point(0, y)
            item.Height = rowHeight
            y += rowHeight
        Next
        ' Hides the divider of the very last row, since AddSection only handles the rows that come
        ' before a heading.
        If _lastRow IsNot Nothing Then _lastRow.ShowDivider = False
        ' The panel never collapses below one row's height, even with no rows.
        PanelRows.Height = Math.Max(Dp(34), y)
        PanelRows.ResumeLayout(False)
        ' The card and root heights depend on PanelRows.Height, so the outer layout is rerun.
        SyncLayout()
    End Sub

    Private Sub ClearRows()
        ' The tips are cleared before their controls are disposed.
        _rowTips.RemoveAll()
        _rows.Clear()
        ' Always removes index 0 instead of looping with For Each, since removing controls from
        ' the collection being enumerated would skip items or throw.
        Do While PanelRows.Controls.Count > 0
            Dim item = PanelRows.Controls(0)
            PanelRows.Controls.Remove(item)
            item.Dispose()
        Loop
        _lastRow = Nothing
    End Sub

    ''' <summary>
    ''' Replaces all rows with one muted label. _specs is cleared so the next Apply takes the
    ''' Rebuild path.
    ''' </summary>
    Private Sub ShowMessage(ByVal messageText As String)
        PanelRows.SuspendLayout()
        ClearRows()
        _specs = Nothing
        Dim message As New Label With {.Font = RowFont,
                                       .Padding = New Padding(Dp(10), 0, 0, 0),
                                       .Tag = "theme:muted",
                                       .Text = messageText, .TextAlign = ContentAlignment.MiddleLeft}
        ' Place puts the label in _rows, so RelayoutRows stacks it like any row.
        Place(message, Dp(34))
        RelayoutRows()
        ThemeManager.Apply(PanelRows)
        PanelRows.ResumeLayout(False)
    End Sub

    Private Sub AddSection(ByVal title As String)
        ' Ends the previous group: its last row loses its divider, and _lastRow is reset so the
        ' heading itself never counts as a last row.
        If _lastRow IsNot Nothing Then _lastRow.ShowDivider = False
        _lastRow = Nothing
        Dim heading As New Label With {.Font = SectionFont,
                                       .Padding = New Padding(Dp(10), 0, 0, 0),
                                       .Tag = "theme:muted",
                                       .Text = title.ToUpperInvariant(),
                                       .TextAlign = ContentAlignment.BottomLeft}
        Place(heading, SectionHeight)
    End Sub

    ''' <summary>
    ''' Plain rows are Dp(34) high. The caption must match BuildSpecs' "Up Time" exactly for the
    ''' right-click handler and tip to be attached.
    ''' </summary>
    Private Sub AddRow(ByVal spec As RowSpec)
        Dim row As New InfoRow With {
            .Caption = spec.Caption, .Text = spec.Value, .ValueKind = spec.ValueKind}
        Place(row, Dp(34))
        _lastRow = row
        If spec.Caption = "Up Time" Then
            AddHandler row.MouseUp, AddressOf UpTimeRow_MouseUp
            _rowTips.SetToolTip(row, "Right-click to open BriroVel Active")
        End If
    End Sub

    ''' <summary>
    ''' Only the right button opens the tracker; left clicks do nothing on this row.
    ''' </summary>
    Private Sub UpTimeRow_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button <> System.Windows.Forms.MouseButtons.Right Then Exit Sub
        OpenTracker()
    End Sub

    ''' <summary>
    ''' ShowTrackerWindow returning True means the window was shown; otherwise the user is told why
    ''' nothing opened.
    ''' </summary>
    Private Sub OpenTracker()
        If UptimeService.ShowTrackerWindow() Then Exit Sub
        MessageBox.Show(Me, "BriroVel Active wasn't found on" &
                        " this computer." & Environment.NewLine & Environment.NewLine &
                        "The up time shown here comes from its counters, which " &
                        "are still on file.", "Up Time",
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Lists up to 25 of the recorded entries. With 30 entries the box reads "Recorded 30
    ''' problems:", then 25 lines, then "…and 5 older."; counts use "#,##0", so 1234 shows as 1,234.
    ''' </summary>
    Private Sub ShowProblemDates(ByVal sender As Object, ByVal e As EventArgs)
        Dim entries = UptimeService.ReadProblemLog()
        If entries.Count = 0 Then
            MessageBox.Show(Me, "No problems have been recorded on this computer.",
                            "Problem Dates", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Take(25) keeps the entries in the order ReadProblemLog returns them.
        Dim shown = entries.Take(25).ToList()
        Dim summary = "Recorded " & entries.Count.ToString("#,##0") &
                      If(entries.Count = 1, " problem:", " problems:") &
                      Environment.NewLine & Environment.NewLine &
                      String.Join(Environment.NewLine, shown)
        If entries.Count > shown.Count Then
            summary = summary & Environment.NewLine & Environment.NewLine &
                      "…and " & (entries.Count - shown.Count).ToString("#,##0") &
                      " older. The full list is in IXRORIOLog.ini."
        End If
        MessageBox.Show(Me, summary, "Problem Dates", MessageBoxButtons.OK,
                        MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Link rows get their Handler on Click once, here; tips are chosen by caption, so the captions
    ''' must match the ones BuildSpecs uses.
    ''' </summary>
    Private Sub AddLinkRow(ByVal spec As RowSpec)
        Dim row As New InfoRow With {.Caption = spec.Caption, .Text = spec.Value,
                                     .ValueKind = spec.ValueKind, .IsLink = True}
        AddHandler row.Click, spec.Handler
        Place(row, Dp(34))
        _lastRow = row
        ' _driverLink and _boardLink were set by the BuildSpecs call that produced this spec, so
        ' the tip matches the page the click will open.
        If spec.Caption = "Model" AndAlso _driverLink IsNot Nothing Then
            _rowTips.SetToolTip(row, _driverLink.Description)
        ElseIf spec.Caption = "Motherboard" AndAlso _boardLink IsNot Nothing Then
            _rowTips.SetToolTip(row, _boardLink.Description)
        ElseIf spec.Caption = "Video Adapter" Then
            ' The graphics tip is looked up from the adapter's own text, since each adapter has
            ' its own link.
            _rowTips.SetToolTip(row, DriverLinkService.ForGraphics(spec.Value).Description)
        ElseIf spec.Caption = "RAM" Then
            _rowTips.SetToolTip(row, "Run the Windows Memory Diagnostic on this computer's memory")
        ElseIf spec.Caption = "Problems" Then
            _rowTips.SetToolTip(row, "See when each problem was recorded")
        End If
    End Sub

    ''' <summary>
    ''' Drive rows are placed at Dp(44), are always clickable, and open the SMART dialog for their
    ''' disk.
    ''' </summary>
    Private Sub AddDriveRow(ByVal spec As RowSpec)
        Dim row As New DriveStatusRow With {.Caption = spec.Caption, .Drive = spec.Drive}
        row.SetDrive(spec.Drive.Text, HealthCaption(spec.Drive.Health),
                     HealthKind(spec.Drive.Health), spec.Drive.Encrypted)
        row.IsLink = True
        AddHandler row.Click, AddressOf OpenSmart
        Place(row, Dp(44))
        _lastRow = row
        SetDriveTip(row, spec.Drive)
    End Sub

    ' The tip names the drive's BitLocker state, when it is encrypted, and
    ' what a click opens.
    Private Sub SetDriveTip(ByVal row As DriveStatusRow,
                            ByVal drive As DeviceInfoService.DriveDetail)
        ' An unencrypted drive gets a one-line tip; an encrypted one gets its BitLocker line
        ' first.
        Dim lines As New List(Of String)
        If drive.Encrypted Then
            lines.Add("BitLocker: " & DescribeEncryption(drive.Encryption))
        End If
        lines.Add("Click to see this drive's SMART health data")
        _rowTips.SetToolTip(row, String.Join(Environment.NewLine, lines))
    End Sub

    ' Every row spans the card's client area always; only the kind of
    ' item decides the height it keeps.
    Private Sub Place(ByVal item As Control, ByVal rowSize As Integer)
        ' Anchored left and right so the row follows PanelRows' width between relayouts;
        ' RelayoutRows still sets the width and position explicitly.
        item.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        item.Size = New Size(Math.Max(80, PanelRows.ClientSize.Width), rowSize)
        PanelRows.Controls.Add(item)
        _rows.Add(item)
    End Sub

    ''' <summary>
    ''' Any health state other than the three named ones gives an empty caption.
    ''' </summary>
    Private Shared Function HealthCaption(ByVal health As DeviceInfoService.DriveHealth) As String
        Select Case health
            Case DeviceInfoService.DriveHealth.Healthy : Return "Healthy"
            Case DeviceInfoService.DriveHealth.Warning : Return "Warning"
            Case DeviceInfoService.DriveHealth.Unhealthy : Return "Unhealthy"
            Case Else : Return ""
        End Select
    End Function

    ' Healthy, Warning and Unhealthy map to the theme's status kinds.
    Private Shared Function HealthKind(ByVal health As DeviceInfoService.DriveHealth) _
        As ThemeManager.StatusKind
        Select Case health
            Case DeviceInfoService.DriveHealth.Healthy : Return ThemeManager.StatusKind.Success
            Case DeviceInfoService.DriveHealth.Warning : Return ThemeManager.StatusKind.Warning
            Case DeviceInfoService.DriveHealth.Unhealthy : Return ThemeManager.StatusKind.Danger
            ' Unknown health is shown as Neutral, with no status colour.
            Case Else : Return ThemeManager.StatusKind.Neutral
        End Select
    End Function

    Private Shared Function DescribeEncryption(ByVal state As BitLockerService.BitLockerState) _
        As String
        Select Case state
            Case BitLockerService.BitLockerState.FullyEncrypted : Return "this volume is encrypted"
            Case BitLockerService.BitLockerState.Suspended : Return "encrypted, protection suspended"
            ' Other states show their enum name as written.
            Case Else : Return state.ToString()
        End Select
    End Function

    ' Shows the SMART data of the drive whose row was clicked.
    Private Sub OpenSmart(ByVal sender As Object, ByVal e As EventArgs)
        Dim row = TryCast(sender, DriveStatusRow)
        ' A click from anything other than a drive row, or a row without a drive, is ignored.
        If row Is Nothing OrElse row.Drive Is Nothing Then Exit Sub
        ' The dialog is modal and is disposed when it closes.
        Using smartDialog As New SmartForm(row.Drive.DiskNumber, row.Drive.Text)
            smartDialog.ShowDialog(Me)
        End Using
    End Sub

    Private Sub OpenDriverPage(ByVal sender As Object, ByVal e As EventArgs)
        ' Checks again at click time, because _driverLink is replaced on every BuildSpecs call.
        If _driverLink Is Nothing OrElse Not _driverLink.Exists Then Exit Sub
        ProcessRunner.OpenUrl(_driverLink.Url)
    End Sub

    ' Asks before sending the click on to the part's maker; no Yes opens
    ' nothing.
    Private Sub OpenGraphicsPage(ByVal sender As Object, ByVal e As EventArgs)
        ' The sender is the clicked row, whose Text is the adapter's value, so the link is looked
        ' up again from what the row shows now.
        Dim caption = TryCast(sender, Control)
        If caption Is Nothing Then Exit Sub
        Dim link = DriverLinkService.ForGraphics(caption.Text)
        If Not link.Exists Then Exit Sub
        Dim choice = MessageBox.Show(Me, caption.Text & Environment.NewLine &
                                     Environment.NewLine &
                                     "Would you like to visit the manufacturer's website to" &
                                     " download the latest drivers?",
                                     "Video Adapter", MessageBoxButtons.YesNo,
                                     MessageBoxIcon.Question)
        ' Only an explicit Yes opens the page; closing the box counts as No.
        If choice = DialogResult.Yes Then ProcessRunner.OpenUrl(link.Url)
    End Sub

    ' Memory faults are tested, not cured by a driver; this asks before
    ' starting the diagnostic.
    Private Sub OpenMemoryDiagnostic(ByVal sender As Object, ByVal e As EventArgs)
        ' Button2 makes No the default, so pressing Enter doesn't start the diagnostic.
        Dim choice = MessageBox.Show(Me, "Are you experiencing a problem?" &
                                     Environment.NewLine & Environment.NewLine &
                                     "Would you like to run the Windows Memory Diagnostic? " &
                                     "It will offer to restart this computer and test the " &
                                     "memory before Windows starts.",
                                     "Memory Diagnostic", MessageBoxButtons.YesNo,
                                     MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If choice = DialogResult.Yes Then SystemToolsService.OpenMemoryDiagnostic()
    End Sub

    Private Sub OpenBoardPage(ByVal sender As Object, ByVal e As EventArgs)
        ' Checks again at click time, because _boardLink is replaced on every BuildSpecs call.
        If _boardLink Is Nothing OrElse Not _boardLink.Exists Then Exit Sub
        ProcessRunner.OpenUrl(_boardLink.Url)
    End Sub

    ' Asks where to save the text; returns the path, or an empty string
    ' when nothing was saved.
    Private Function SaveTextAs(ByVal content As String, ByVal title As String,
                                ByVal suggestedName As String) As String
        Using dialog As New SaveFileDialog
            ' RestoreDirectory puts the process's working directory back after the dialog closes.
            dialog.RestoreDirectory = True
            dialog.Title = "Save the " & title.ToLowerInvariant()
            dialog.Filter = "Text file (*.txt)|*.txt"
            dialog.DefaultExt = "txt"
            dialog.AddExtension = True
            dialog.OverwritePrompt = True
            dialog.FileName = suggestedName
            ' A failure getting or setting the Desktop path only loses the starting folder; the
            ' dialog still opens.
            Try
                dialog.InitialDirectory = AppPaths.DesktopDirectory
            Catch innerEx As Exception
            End Try
            ' Cancel returns an empty string, which the caller reads as nothing saved.
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return ""
            Try
                ' The dialog has already asked about overwriting; a write failure is reported here
                ' and also returns an empty string.
                IO.File.WriteAllText(dialog.FileName, content)
                Return dialog.FileName
            Catch ex As Exception
                MessageBox.Show(Me, "The file could not be saved to that location.",
                                "BriroVel", MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
                Return ""
            End Try
        End Using
    End Function

    ' Windows writes the report itself; this asks where, waits for it and
    ' offers to open it.
    Private Async Sub CreateBatteryReport(ByVal sender As Object, ByVal e As EventArgs)
        ' The dialog is closed and disposed before the await, so only the chosen path is carried
        ' across it.
        Dim path As String
        Using dialog As New SaveFileDialog
            dialog.RestoreDirectory = True
            dialog.Title = "Save the battery report"
            dialog.Filter = "Battery report (*.html)|*.html"
            dialog.DefaultExt = "html"
            dialog.AddExtension = True
            dialog.OverwritePrompt = True
            dialog.FileName = "IXRORIO Battery Report " & Date.Now.ToString("yyyy-MM-dd") & ".html"
            Try
                dialog.InitialDirectory = AppPaths.DesktopDirectory
            Catch innerEx As Exception
            End Try
            ' Cancelling exits before the launcher is disabled, so there is nothing to restore.
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            path = dialog.FileName
        End Using
        Dim launcher = TryCast(sender, Control)
        ' The clicked row is disabled and the wait cursor shown until the report finishes, so it
        ' can't be started twice.
        If launcher IsNot Nothing Then launcher.Enabled = False
        UseWaitCursor = True
        Try
            Dim created = Await DeviceInfoService.CreateBatteryReportAsync(path)
            If IsDisposed Then Exit Sub
            ' False means no report was written; the message names the two conditions under which
            ' Windows writes one.
            If Not created Then
                MessageBox.Show(Me, "No battery report was created." & Environment.NewLine &
                                Environment.NewLine &
                                "Windows writes one only on a computer that has a " &
                                "battery, and it needs permission to write to the " &
                                "folder you chose.",
                                "Battery Report", MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
                Exit Sub
            End If
            Dim choice = MessageBox.Show(Me, "Saved to " & path & Environment.NewLine &
                                         Environment.NewLine & "Open it now?",
                                         "Battery Report", MessageBoxButtons.YesNo,
                                         MessageBoxIcon.Information)
            ' The report is opened by passing its path to explorer.exe.
            If choice = DialogResult.Yes Then ProcessRunner.LaunchTool("explorer.exe", path)
        Catch ex As Exception
            If IsDisposed Then Exit Sub
            MessageBox.Show(Me, "The battery report could not be created on this " &
                            "computer.", "Battery Report", MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
        Finally
            ' Restored in Finally on every path unless the view was disposed during the await.
            If Not IsDisposed Then
                UseWaitCursor = False
                If launcher IsNot Nothing Then launcher.Enabled = True
            End If
        End Try
    End Sub

    Private Async Sub ButtonExportHardware_Click(ByVal sender As Object,
                                                 ByVal e As EventArgs) _
        Handles ButtonExportHardware.Click
        ' Disabled while the list is built and saved so the export can't run twice at once.
        ButtonExportHardware.Enabled = False
        Try
            ' The list is built before the save dialog opens, so a cancelled save still pays for
            ' the build.
            Dim listing = Await DeviceInfoService.BuildHardwareListAsync()
            If IsDisposed Then Exit Sub
            Dim path = SaveTextAs(listing, "Hardware List",
                                  "IXRORIO Hardware " & Date.Now.ToString("yyyy-MM-dd") & ".txt")
            ' A non-empty path is the only sign the file was written; cancel and write failure
            ' both return an empty string.
            If path.Length > 0 Then
                MessageBox.Show(Me, "Saved to " & path, "BriroVel",
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            If IsDisposed Then Exit Sub
            MessageBox.Show(Me, "The hardware list could not be exported.",
                            "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            If Not IsDisposed Then ButtonExportHardware.Enabled = True
        End Try
    End Sub

    Private Sub ButtonDeviceManager_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonDeviceManager.Click
        ' These three buttons open Windows tools through SystemToolsService without asking first.
        SystemToolsService.OpenDeviceManager()
    End Sub

    Private Sub ButtonSystemInformation_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonSystemInformation.Click
        SystemToolsService.OpenSystemInformation()
    End Sub

    Private Sub ButtonReliability_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonReliability.Click
        SystemToolsService.OpenReliabilityMonitor()
    End Sub

    Private Sub ButtonDell_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonDell.Click
        ' Each of the support-card buttons from here on opens a fixed page directly, with no
        ' confirmation.
        ProcessRunner.OpenUrl("https://www.dell.com/support/home/en-us")
    End Sub

    Private Sub ButtonHp_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonHp.Click
        ProcessRunner.OpenUrl("https://support.hp.com/us-en/drivers")
    End Sub

    Private Sub ButtonLenovo_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonLenovo.Click
        ProcessRunner.OpenUrl("https://support.lenovo.com/us/en/?menu-id=Technical_Support")
    End Sub

    Private Sub ButtonAsus_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonAsus.Click
        ProcessRunner.OpenUrl("https://www.asus.com/us/support/Download-Center/")
    End Sub

    Private Sub ButtonAcer_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonAcer.Click
        ProcessRunner.OpenUrl("https://www.acer.com/us-en/support")
    End Sub

    Private Sub ButtonMsi_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonMsi.Click
        ProcessRunner.OpenUrl("https://us.msi.com/support")
    End Sub

    Private Sub ButtonGigabyte_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonGigabyte.Click
        ProcessRunner.OpenUrl("https://www.gigabyte.com/us/Support")
    End Sub

    Private Sub ButtonDynabook_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonDynabook.Click
        ProcessRunner.OpenUrl("https://support.dynabook.com/")
    End Sub

    Private Sub ButtonNvidia_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonNvidia.Click
        ' The graphics vendor buttons go through DriverLinkService, like the Video Adapter rows,
        ' instead of a fixed page.
        OpenGraphicsVendor("NVIDIA")
    End Sub

    Private Sub ButtonAmd_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonAmd.Click
        OpenGraphicsVendor("AMD")
    End Sub

    Private Sub ButtonIntel_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonIntel.Click
        OpenGraphicsVendor("Intel")
    End Sub

    Private Sub OpenGraphicsVendor(ByVal vendor As String)
        ' A vendor name with no known page makes the click do nothing.
        Dim link = DriverLinkService.ForGraphics(vendor)
        If link.Exists Then ProcessRunner.OpenUrl(link.Url)
    End Sub

    ''' <summary>
    ''' The base handler runs first, so the new DPI is in effect when SyncLayout recomputes every
    ''' Dp-based size.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        If m.Msg <> &H2E3 Then Return ' WM_DPICHANGED_AFTERPARENT
        SyncLayout()
    End Sub
End Class
