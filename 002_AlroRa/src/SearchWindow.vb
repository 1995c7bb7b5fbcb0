Imports System.Collections.Concurrent
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Security.Principal

''' <summary>
''' The search window: a borderless bar that grows a live list of results as
''' you type.
''' </summary>
Friend Class SearchWindow
    Inherits Form

    ' How many result rows are shown before the list starts scrolling.
    Private Const MaxVisibleRows As Integer = 12

    Private Const HintPointSize As Single = 11

    ' Sizes are given for a standard 96-dpi screen and scaled to the display
    ' the window is on.
    Private Function Scaled(ByVal value As Integer) As Integer
        ' Rounds to the nearest whole pixel. For example, 86 at 120 dpi is 107.5 and becomes 108,
        ' and 86 at 144 dpi becomes 129.
        Return CInt(value * DeviceDpi / 96.0)
    End Function

    Private ReadOnly Property BarHeight() As Integer
        Get
            Return Scaled(86)
        End Get
    End Property

    Private ReadOnly Property RowHeight() As Integer
        Get
            Return Scaled(30)
        End Get
    End Property

    Private ReadOnly Property ColumnHeaderHeight() As Integer
        Get
            Return Scaled(26)
        End Get
    End Property

    Private Shared ReadOnly HeaderBack As Color = Color.FromArgb(36, 86, 164)
    Private Shared ReadOnly RowSelected As Color = Color.FromArgb(226, 236, 249)
    Private Shared ReadOnly RowHot As Color = Color.FromArgb(243, 246, 251)
    Private Shared ReadOnly RowText As Color = Color.FromArgb(28, 28, 28)
    Private Shared ReadOnly RowDim As Color = Color.FromArgb(96, 96, 96)

    ' The column labels are drawn in a bold Segoe UI.
    Private Shared ReadOnly HeaderFont As New Font("Segoe UI", 8.5F, FontStyle.Bold)

    ' The little buttons that appear on a hovered result row.
    Private Enum RowAction
        None
        Folder
        Copy
        Console
    End Enum

    Private ReadOnly _header As New Panel()
    Private ReadOnly _title As New Label()
    Private ReadOnly _buttons As New CaptionButtons(False)
    Private ReadOnly _info As New GlyphButton()

    ' The well that holds the search box and its clear button.
    Private ReadOnly _well As New SearchWell()
    ''' <summary>
    ''' Zero until a rebuild has finished. The help view then shows "-" in place of a time.
    ''' </summary>
    Private _indexMilliseconds As Long
    ''' <summary>
    ''' While this is set, FitToResults sizes the window to the help view and not to the result
    ''' list.
    ''' </summary>
    Private _helpShowing As Boolean
    Private ReadOnly _help As New HelpView()

    Private ReadOnly _input As New HintBox()
    Private ReadOnly _predictItem As New ToolStripMenuItem()
    ' Repeated inserts into a list view flicker; double buffering stops that.
    Private NotInheritable Class BufferedList
        Inherits ListView

        Friend Sub New()
            Me.DoubleBuffered = True
            Me.SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
        End Sub
    End Class

    Private ReadOnly _results As New BufferedList()
    Private ReadOnly _status As New Label()

    ' Where the pointer sits over the results: -1 none, otherwise a row index.
    Private _hotIndex As Integer = -1
    ''' <summary>
    ''' The hover button under the pointer on the hot row. Only that button is drawn highlighted.
    ''' </summary>
    Private _hotAction As RowAction = RowAction.None

    ' The description currently being offered, so the tip is raised once per
    ' button rather than every time the pointer nudges across its surface.
    Private _tipShown As RowAction = RowAction.None
    Private ReadOnly _tips As New ToolTip()
    ''' <summary>
    ''' Copied from FileIndex.IsElevated on each rebuild. It decides whether the file table is read
    ''' at all, and how the console commands are worded.
    ''' </summary>
    Private _elevated As Boolean

    ' Shown when the results are right clicked, so each row has the same
    ' commands the hover buttons offer, plus the usual editing shortcuts.
    Private ReadOnly _rowMenu As New ContextMenuStrip()
    ''' <summary>
    ''' Kept as fields so the Opening handler can enable, disable or reword them for each selected
    ''' row.
    ''' </summary>
    Private _openFolderItem As ToolStripMenuItem
    Private _copyPathItem As ToolStripMenuItem
    Private _copyNameItem As ToolStripMenuItem
    Private _consoleItem As ToolStripMenuItem

    ' One keystroke fires a Changed event per character; waiting for a pause in
    ' typing is what keeps the index search from running once per pass.
    Private ReadOnly _debounce As New Timer() With {.Interval = 120}


    ''' <summary>
    ''' Released and refilled by Rebuild, and released again when the window closes.
    ''' </summary>
    Private ReadOnly _index As New FileIndex()
    Private ReadOnly _apps As New AppCatalog()

    ' Where the apps stop and the files start in the current results, or -1 when
    ' they are all one kind. It places the divider between them.
    Private _divideAt As Integer = -1

    ' Cancels whatever background work is still running when the window closes.
    Private ReadOnly _cancel As New System.Threading.CancellationTokenSource()

    ' Looking inside files is cancelled again the moment the query changes, so a
    ' stale pass never repaints over a newer one.
    Private _contentCancel As System.Threading.CancellationTokenSource

    ' From this many files on, the progress line warns that looking inside takes
    ' a while; the ceiling caps how many files are looked inside at all.
    Private Const ContentChatty As Integer = 400
    ''' <summary>
    ''' Also caps how many index hits are fetched while a phrase is present, so a content pass can
    ''' see up to this many listed files.
    ''' </summary>
    Private Const ContentCeiling As Integer = 25000

    ''' <summary>
    ''' False until the file table has been read. Until then RunSearch does not ask the index, so
    ''' only apps are listed.
    ''' </summary>
    Private _ready As Boolean
    ''' <summary>
    ''' False until the app catalogue is built. Debounced searches are dropped until then.
    ''' </summary>
    Private _appsReady As Boolean


    ' Refreshes the progress message while the file table is still being read.
    Private WithEvents _indexTick As New Timer() With {.Interval = ContentChatty}

    ' True while the window is being moved or sized, so a display change that
    ' arrives mid grab does not rebuild the layout underfoot.
    Private _inSizeMove As Boolean

    ' The last scale factor applied, so a display change that reports the same
    ' DPI twice does not rebuild the layout a second time.
    Private _appliedDpi As Integer

    ' Guards against the re entrant size changes a change of scale can raise.
    Private _scaling As Boolean

    ' A single deferred pass that follows a scale change scheduled while the
    ' window was far from the display it finally settles on.
    Private WithEvents _settleTick As New Timer() With {.Interval = 150}

    Public Sub New()
        Text = "Calsarex Computers Support | Search"
        StartPosition = FormStartPosition.CenterScreen
        FormBorderStyle = FormBorderStyle.None
        ControlBox = False
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = True

        ' Width is fixed; only the height grows with the results.
        SetBarSize(DefaultWidth, BarHeight)
        ' A height of 0 sets no minimum height. The width is replaced by BarWidth once the display
        ' scale is applied.
        MinimumSize = New Size(Scaled(460), 0)
        BackColor = Color.White
        Font = New Font("Segoe UI", 9)

        ' The icon resource is compiled straight from the build's image file.
        ' A failure here never matters -- the title bar will carry the default
        ' application icon instead -- so the exception is deliberately swallowed
        ' rather than logged anywhere.
        Try
            ' If the name does not match an embedded resource exactly, the stream is Nothing and
            ' the Icon constructor throws into the catch below.
            Me.Icon = New Icon(GetType(SearchWindow).Assembly.GetManifestResourceStream("AlroRa.AppIcon.ico"))
        Catch ex As Exception
        End Try

        ' The header, list and footer must exist before placement and docking refer to them.
        BuildHeader()
        BuildResults()
        BuildStatus()

        ' The list and its footer only appear once there is something worth
        ' showing; the footer hides again whenever its message clears.
        _results.Visible = False
        _status.Visible = False

        _help.Dock = DockStyle.Fill
        _help.Visible = False
        AddHandler _help.SyntaxChosen, AddressOf OnSyntaxChosen

        ' Runs before the handle exists. A Manual start position only takes effect if it is set
        ' before the first show.
        RestorePlacement()

        ' The help view is added first so that, like the results, it fills only what the header
        ' and footer leave.
        Controls.Add(_help)

        ' Docking works in reverse addition order, so the header is added last
        ' and is laid out first, with the results filling the space below it.
        Controls.Add(_results)
        Controls.Add(_status)
        Controls.Add(_header)

        AddHandler _debounce.Tick, AddressOf OnDebounceTick

        AddHandler Load, AddressOf OnWindowLoad
        AddHandler FormClosing, AddressOf OnWindowClosing
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' No caption, system menu or minimise and maximise boxes, but a
            ' sizing frame so the edges can still be grabbed.
            cp.Style = cp.Style And Not &HCB0000
            ' Adds WS_THICKFRAME back, after the mask above removed WS_CAPTION, WS_SYSMENU and
            ' both box styles.
            cp.Style = cp.Style Or &H40000
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' DeviceDpi reflects the display the handle was created on. Recording it before any resizing
    ''' makes the EnsureDisplayScale calls raised by the following size changes return at once.
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        Native.RoundCorners(Me.Handle)
        _appliedDpi = DeviceDpi
        ApplyDisplayScale()
        ' The constructor sized the bar before the handle's DPI applied. This repeats the sizing
        ' for the real display.
        SetBarSize(BarWidth, Me.Height)
        PlaceCaption()
        FitToResults()
        FitColumns()
    End Sub

    ''' <summary>
    ''' The base handler moves and sizes the window to the rectangle Windows suggests. The rescale
    ''' is posted so it runs after that, and the settle timer catches any layout that arrives later
    ''' still.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        ' While the user moves or resizes the window the scale check waits, and runs at the end.
        If m.Msg = Native.WmEnterSizeMove Then _inSizeMove = True
        If m.Msg = Native.WmExitSizeMove Then
            _inSizeMove = False
            EnsureDisplayScale()
        End If
        If m.Msg <> Native.WmDpiChanged Then Return
        If IsHandleCreated Then BeginInvoke(New Action(AddressOf EnsureDisplayScale))
        SettleAfterDisplayChange()
    End Sub

    ''' <summary>
    ''' Reached from OnResize, OnActivated and WM_DPICHANGED. It does nothing while a move is in
    ''' progress or while a scale pass is already running.
    ''' </summary>
    Private Sub EnsureDisplayScale()
        If Not IsHandleCreated Then Return
        If _inSizeMove OrElse _scaling Then Return

        ' Nothing to do unless the DPI differs from the one the layout was last
        ' built for.
        Dim appliedScale As Integer = _appliedDpi
        If DeviceDpi = appliedScale Then
            Return
        End If

        ' ApplyDisplayScale and the fits resize controls, which raises OnResize and calls back in
        ' here. The flag turns that nested call into a no-op.
        _scaling = True
        Try
            _appliedDpi = DeviceDpi
            ApplyDisplayScale()
            PlaceCaption()
            FitToResults()
            FitColumns()
        Finally
            _scaling = False
        End Try
        ' Posted after the flag clears, because ApplyBarWidth returns at once while _scaling is
        ' set.
        PostBarWidth()
        ' Posted again so the height is measured from row bounds after the list has re-laid itself
        ' at the new scale.
        If IsHandleCreated Then BeginInvoke(New Action(AddressOf FitToResults))
        SettleAfterDisplayChange()
    End Sub

    Private Sub SetBarSize(ByVal width As Integer, ByVal height As Integer)
        Size = New Size(width, height)
    End Sub

    Private ReadOnly Property BarWidth() As Integer
        Get
            Return Scaled(640)
        End Get
    End Property

    ''' <summary>
    ''' Windows can finish the handoff between two monitors after the application
    ''' has handled WM_DPICHANGED. This bounded debounce gives that late layout
    ''' its own pass, then stops; it does not poll or watch anything afterwards.
    ''' </summary>
    Private Sub SettleAfterDisplayChange()
        ' Stopping before starting restarts the 150 ms wait. A burst of display changes therefore
        ' yields a single pass 150 ms after the last one.
        If Not IsHandleCreated Then Return
        _settleTick.Stop()
        _settleTick.Start()
    End Sub

    Private Sub OnSettleTick(
        ByVal sender As Object,
        ByVal e As EventArgs) _
    Handles _settleTick.Tick

        ' Stopped first so the timer fires only once per SettleAfterDisplayChange.
        _settleTick.Stop()
        If Not IsHandleCreated Then Return
        ApplyBarWidth()
        FitToResults()
        FitColumns()
    End Sub

    Private Sub PostBarWidth()
        If Not IsHandleCreated Then Return
        BeginInvoke(New Action(AddressOf ApplyBarWidth))
    End Sub

    ''' <summary>
    ''' MinimumSize is refreshed even when the width already matches. Without that, a drag could
    ''' narrow the bar below the current scaled width.
    ''' </summary>
    Private Sub ApplyBarWidth()
        If Not IsHandleCreated OrElse _scaling Then Return
        MinimumSize = New Size(BarWidth, 0)
        ' Skipping an unchanged width avoids a full caption, height and column pass on every
        ' settle tick.
        If Width = BarWidth Then Return

        _scaling = True
        Try
            SetBarSize(BarWidth, Height)
            PlaceCaption()
            FitToResults()
            FitColumns()
        Finally
            _scaling = False
        End Try
    End Sub

    ''' <summary>
    ''' The well's width comes from the header's current width. For example, a 960 px header at 144
    ''' dpi gives 960 - 42 = 918.
    ''' </summary>
    Private Sub ApplyDisplayScale()
        _well.ApplyScale()
        MinimumSize = New Size(BarWidth, 0)
        _header.Height = BarHeight
        _buttons.ApplyScale()
        _info.ApplyScale()
        _well.Location = New Point(Scaled(14), Scaled(40))
        _well.Size = New Size(_header.Width - Scaled(28), Scaled(36))
        _title.Location = New Point(Scaled(16), Scaled(9))
        _status.Height = Scaled(26)
        _status.Padding = New Padding(Scaled(MaxVisibleRows), 0, Scaled(MaxVisibleRows), 0)
        ' A fresh image list is the only way the row height changes. Its 1 px width keeps any icon
        ' slot to a sliver.
        _results.SmallImageList = New ImageList() With {.ImageSize = New Size(1, RowHeight)}
    End Sub

    Private ReadOnly Property DefaultWidth() As Integer
        Get
            Return BarWidth
        End Get
    End Property

    ''' <summary>
    ''' Puts the bar back where the user last left it. A window that had been
    ''' dragged to another monitor comes back on the same one, so long as that
    ''' monitor is still attached; otherwise it falls back to the centre.
    ''' </summary>
    Private Sub RestorePlacement()
        ' The height varies with the results, so only the position is restored
        ' while the current height is kept.
        SetBarSize(BarWidth, Me.Height)

        ' Integer.MinValue marks a value that was never written. Both coordinates must have been
        ' saved for either to be used.
        Dim saved As Integer = Settings.ReadNumber("LEFT", Integer.MinValue)
        Dim savedTop As Integer = Settings.ReadNumber("TOP", Integer.MinValue)

        If saved = Integer.MinValue OrElse savedTop = Integer.MinValue Then Return

        ' The saved spot is only used while some display still shows it.
        Dim placed As Rectangle = New Rectangle(saved, savedTop, Me.Width, Me.Height)
        ' Overlapping any display's working area is enough, so a bar left half off a monitor is
        ' still restored there. The test uses the current size, which is only the bar at this
        ' point.
        For Each display As Screen In Screen.AllScreens
            If display.WorkingArea.IntersectsWith(placed) Then
                ' Without Manual, the CenterScreen set in the constructor would override Location
                ' on first show.
                StartPosition = FormStartPosition.Manual
                Location = New Point(saved, savedTop)
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Records where the bar is sitting now. Only worth doing while restored,
    ''' or the saved position would be the maximized rectangle.
    ''' </summary>
    Private Sub SavePlacement()
        ' A minimised window reports off-screen coordinates. Skipping every state except Normal
        ' keeps those and the maximised rectangle out of the settings.
        If WindowState <> FormWindowState.Normal Then Return
        Settings.WriteNumber("LEFT", Left)
        Settings.WriteNumber("TOP", Top)
    End Sub

    ' The top strip carrying the title and the two window buttons. It is a
    ' borderless window, so every pixel a drag starts on moves the bar.
    Private Sub BuildHeader()
        _header.Dock = DockStyle.Top
        _header.Height = BarHeight
        _header.BackColor = HeaderBack

        _title.Text = "Calsarex Computers Support  |  Search"
        _title.Font = New Font("Segoe UI Semibold", 10)
        _title.ForeColor = Color.FromArgb(219, 230, 246)
        _title.BackColor = Color.Transparent

        _title.AutoSize = True
        _title.Location = New Point(Scaled(16), Scaled(9))

        _buttons.BackColor = HeaderBack
        _buttons.ForeColor = Color.White
        ' The header has no docked width yet, so these spots are provisional. PlaceCaption moves
        ' the buttons flush right once it does.
        _buttons.Location = New Point(_header.Width - _buttons.Width, 0)
        _buttons.Anchor = AnchorStyles.Top Or AnchorStyles.Right

        AddHandler _buttons.MinimiseClicked, Sub() WindowState = FormWindowState.Minimized
        AddHandler _buttons.CloseClicked, Sub() Close()

        ' The information glyph opens the syntax guide. It sits just left of
        ' the caption buttons.
        _info.BackColor = HeaderBack
        _info.ForeColor = Color.FromArgb(214, 226, 244)
        _info.Location = New System.Drawing.Point(_header.Width - _buttons.Width - _info.Width, 0)
        _info.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        AddHandler _info.Click, AddressOf OnInfoClicked

        ' ApplyScale changes both buttons' sizes. Re-placing on every size change keeps them
        ' touching the right edge.
        AddHandler _buttons.SizeChanged, Sub() PlaceCaption()
        AddHandler _info.SizeChanged, Sub() PlaceCaption()

        ' Provisional for the same reason as the caption buttons. The right anchor then stretches
        ' the well with the header.
        _well.Location = New System.Drawing.Point(Scaled(14), Scaled(40))
        _well.Size = New System.Drawing.Size(_header.Width - Scaled(28), Scaled(36))
        _well.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        AddHandler _well.ClearClicked, AddressOf OnClearClicked

        _input.Font = New Font("Segoe UI", HintPointSize)
        _input.BorderStyle = BorderStyle.None
        _input.BackColor = Color.White
        ' The hint shows while the box is empty.
        _input.Hint = "Search files, folders and apps"
        _input.Dock = DockStyle.Fill
        _well.Controls.Add(_input)

        _header.Controls.Add(_title)
        _header.Controls.Add(_info)
        _header.Controls.Add(_buttons)
        _header.Controls.Add(_well)

        ' Grabbing the header moves the bar. The title is a child control that
        ' paints its own surface, so it never falls through to the header --
        ' it forwards the drag itself.
        AddHandler _header.MouseDown, AddressOf OnCaptionDown
        AddHandler _header.MouseMove, AddressOf OnFrameMove
        AddHandler _title.MouseDown, AddressOf OnCaptionDown
        AddHandler _title.MouseMove, AddressOf OnFrameMove

        AddHandler _input.TextChanged, AddressOf OnQueryChanged
        AddHandler _input.KeyDown, AddressOf OnQueryKey

        BuildInputMenu()
    End Sub

    ' The caption buttons ride on the caption's top right corner, so they are
    ' repositioned whenever the header changes width.
    Private Sub PlaceCaption()
        If _header Is Nothing Then Return
        ' ClientSize is used so a border could never push the buttons past the visible edge.
        _buttons.Location = New Point(_header.ClientSize.Width - _buttons.Width, 0)
        _info.Location = New System.Drawing.Point(_header.ClientSize.Width - _buttons.Width - _info.Width, 0)
    End Sub

    ' How close to an edge the pointer must be to treat as a resize grab.
    Private ReadOnly Property Grip() As Integer
        Get
            Return Scaled(6)
        End Get
    End Property

    ' Which resize hit test lies under a point in client coordinates of this form.
    ' The corners come first, then the left and right edges, then the top and
    ' bottom.
    Private Function EdgeAt(ByVal spot As Point) As Integer
        ' At 96 dpi the grip is 6 px. On a 640 px wide bar, X of 6 or less is the left edge and X
        ' of 634 or more is the right.
        Dim onLeft As Boolean = spot.X <= Grip
        Dim onRight As Boolean = spot.X >= Width - Grip
        Dim onTop As Boolean = spot.Y <= Grip
        Dim onBottom As Boolean = spot.Y >= Height - Grip

        ' Corners are tested first so a point inside two strips gets the diagonal resize.
        If onTop AndAlso onLeft Then Return Native.HitTopLeft
        If onTop AndAlso onRight Then Return Native.HitTopRight
        If onBottom AndAlso onLeft Then Return Native.HitBottomLeft
        If onBottom AndAlso onRight Then Return Native.HitBottomRight
        If onLeft Then Return Native.HitLeft
        If onRight Then Return Native.HitRight
        If onTop Then Return Native.HitTop
        If onBottom Then Return Native.HitBottom
        Return Native.HitNowhere
    End Function

    ' The resize hit test under the pointer, given where it sits in some other
    ' control. Each control reports its own coordinates, so this turns them
    ' into this form's space before asking.
    Private Function EdgeUnder(ByVal source As Control, ByVal e As MouseEventArgs) As Integer
        ' Each control reports its own coordinates. Going through screen space lets the header,
        ' the title and the status strip share one edge test.
        Return EdgeAt(PointToClient(source.PointToScreen(e.Location)))
    End Function

    Private Shared Function CursorFor(ByVal edge As Integer) As System.Windows.Forms.Cursor
        Select Case edge
            Case Native.HitLeft, Native.HitRight
                Return Cursors.SizeWE
            Case Native.HitTop, Native.HitBottom
                Return Cursors.SizeNS
            ' Opposite corners resize along the same diagonal, so they share a cursor.
            Case Native.HitTopLeft, Native.HitBottomRight
                Return Cursors.SizeNWSE
            Case Native.HitTopRight, Native.HitBottomLeft
                Return Cursors.SizeNESW
            Case Else
                Return Cursors.Default
        End Select
    End Function

    ' Shows the resize cursor while the pointer is over an edge.
    Private Sub OnFrameMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' The sender may be the header, the title or the status strip. Each keeps its own cursor.
        Dim source As Control = TryCast(sender, Control)
        If source Is Nothing Then Return
        source.Cursor = CursorFor(EdgeUnder(source, e))
    End Sub

    Private Sub OnClearClicked(ByVal sender As Object, ByVal e As EventArgs)
        _input.Clear()
        _input.Focus()
    End Sub

    Private Sub OnCaptionDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Return
        Dim source As Control = TryCast(sender, Control)
        If source Is Nothing Then Return
        Dim edge As Integer = EdgeUnder(source, e)
        ' Away from the edges the whole caption moves the bar. Within the grip, the same press
        ' resizes instead.
        If edge = Native.HitNowhere Then
            Native.DragWindow(Me)
        Else
            Native.BeginResize(Me, edge)
        End If
    End Sub

    ' Grabbing an edge with the left button resizes; anywhere else is left alone.
    Private Sub OnEdgeDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Return
        Dim source As Control = TryCast(sender, Control)
        If source Is Nothing Then Return
        Dim edge As Integer = EdgeUnder(source, e)
        If edge <> Native.HitNowhere Then Native.BeginResize(Me, edge)
    End Sub

    ' The status strip exists to carry a message, so it follows the message:
    ' shown whenever there is one to show and gone again the moment it clears,
    ' giving the bar back to the results.
    Private Sub OnStatusChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Visibility only flips when the message appears or clears. A changed message while shown
        ' still refits, because its wrapped height may differ.
        Dim wanted As Boolean = _status.Text.Length > 0
        If _status.Visible <> wanted Then
            _status.Visible = wanted
            FitToResults()
        ElseIf wanted Then
            FitToResults()
        End If
    End Sub

    ' How tall the status strip wants to be right now. With a single line of
    ' text it is one row, and a message that wraps makes it taller, up to two
    ' rows, so the bar grows just enough to show the message.
    Private Function StatusHeight() As Integer
        ' A hidden strip takes no height in the bar.
        If Not _status.Visible Then Return 0

        Dim minimum As Integer = Scaled(26)

        If _status.Text.Length = 0 Then
            _status.Height = minimum
            Return minimum
        End If

        ' Before layout the strip's client width can be 0. The form width is then used as an
        ' estimate.
        Dim textWidth As Integer = _status.ClientSize.Width - _status.Padding.Horizontal
        If textWidth <= 0 Then textWidth = Width - _status.Padding.Horizontal

        If textWidth <= 0 Then
            _status.Height = minimum
            Return minimum
        End If

        ' An unbounded height lets the measurement report the full wrapped height of the message.
        Dim available As New Size(textWidth, Integer.MaxValue)

        Dim textHeight As Integer = TextRenderer.MeasureText(_status.Text, _status.Font, available, TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix).Height
        ' At 96 dpi the minimum is 26 and the cap is 52. A 15 px line gives 26, a 30 px wrap gives
        ' 40, and a 60 px wrap is capped at 52.
        Dim wanted As Integer = Math.Max(minimum, textHeight + Scaled(10))

        ' Never taller than two lines, whatever the message says.
        wanted = Math.Min(wanted, minimum * 2)

        ' Only assigned on a real change, so repeated fits do not relayout the docked controls.
        If _status.Height <> wanted Then _status.Height = wanted

        Return wanted
    End Function

    ' Resize the bar to fit the current results. How tall a row comes out
    ' depends on the scaling setting and is only known once an item has been
    ' painted once, so row height is read off the live bounds rather than
    ' assumed. The cap leaves no half visible row.

    Private Sub FitToResults()
        If _helpShowing Then
            Dim helpNaturalHeight As Integer = BarHeight + _help.RequiredHeight + StatusHeight() + 0
            ' The room from the window's top to the bottom of its screen's working area. Growth
            ' stops there, not off the display.
            Dim helpScreenBottom As Integer = Screen.FromControl(Me).WorkingArea.Bottom - Top
            ' The outer Max keeps at least the bar and the footer, even when the window sits so
            ' low that the room below is smaller.
            Height = Math.Max(BarHeight + StatusHeight() + 0, Math.Min(helpNaturalHeight, helpScreenBottom))
            Return
        End If

        Dim count As Integer = _results.Items.Count

        ' With no items the list is hidden, and the bar shrinks to the header plus any message.
        If count = 0 Then
            _results.Visible = False
            Height = BarHeight + StatusHeight() + 0
            Return
        End If

        _results.Visible = True

        ' Safe only because count is at least 1 here. The first row's Top is the height of the
        ' column header as the list actually laid it out.
        Dim firstRow As Rectangle = _results.Items(0).Bounds
        Dim rowSize As Integer = Math.Max(RowHeight, firstRow.Height)
        Dim headerHeight As Integer = Math.Max(ColumnHeaderHeight, firstRow.Top)
        ' For example, 30 hits at 96 dpi with 30 px rows and a 26 px header give 12 * 30 + 26 =
        ' 386. The natural height is then 86 + 386 + 26 = 498 with a message showing.
        Dim resultTotal As Integer = Math.Min(count, MaxVisibleRows) * rowSize + headerHeight
        Dim naturalHeight As Integer = BarHeight + resultTotal + StatusHeight() + 0
        Dim screenBottom As Integer = Screen.FromControl(Me).WorkingArea.Bottom - Top

        Height = Math.Max(BarHeight + StatusHeight() + 0, Math.Min(naturalHeight, screenBottom))
        FitColumns()
    End Sub

    Private Sub FitColumns()
        Dim available As Integer = _results.ClientSize.Width
        ' A client width under 200 scaled pixels is left alone rather than squeezing the columns
        ' to nothing.
        If available < Scaled(200) Then Return

        ' This width goes to column 2, the Size column. The Name column takes 42% of the rest and
        ' Location the remainder. At a 620 px client width that is 222, 306 and 90, with 2 px to
        ' spare.
        Dim locationWidth As Integer = Scaled(90)
        Dim nameWidth As Integer = available - locationWidth - 2
        Dim minimumNameWidth As Integer = CInt(nameWidth * 0.42)

        _results.Columns(0).Width = minimumNameWidth
        _results.Columns(1).Width = nameWidth - minimumNameWidth
        _results.Columns(2).Width = locationWidth
    End Sub

    ' Keep the scale, the columns and the height in step with the new size.
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' A resize can be the first sign of a changed DPI, so the scale is checked before anything
        ' is measured.
        EnsureDisplayScale()
        If _results.IsHandleCreated Then FitColumns()
        ' Posted so the list has re-laid its rows before FitToResults reads their bounds. It is
        ' skipped during a scale pass, which fits on its own.
        If Not _inSizeMove AndAlso Not _scaling AndAlso IsHandleCreated Then BeginInvoke(New Action(AddressOf FitToResults))

    End Sub

    ' A window moved to another display may only pick up the new DPI here.
    Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        MyBase.OnActivated(e)
        EnsureDisplayScale()
    End Sub
    ' The results list, with the name, location and size of each hit.
    Private Sub BuildResults()
        _results.Dock = DockStyle.Fill
        _results.View = View.Details
        _results.FullRowSelect = True
        _results.MultiSelect = False
        _results.HideSelection = False
        _results.BorderStyle = BorderStyle.None

        ' The fitting and drawing code address these columns as 0, 1 and 2 in this order. The
        ' widths here are replaced by FitColumns once the list has a width.
        _results.Columns.Add("Name", 280)
        _results.Columns.Add("Location", 380)
        _results.Columns.Add("Size", 90, HorizontalAlignment.Right)

        ' The list scrolls once there are more rows than fit.
        _results.Scrollable = True

        ' An image list is attached purely to set the row height; a plain
        ' details view never draws icons. The height actually used is read back
        ' in FitToResults() once a row has been laid out.
        _results.SmallImageList = New ImageList() With {.ImageSize = New Size(1, RowHeight)}

        ' The whole list is custom drawn: a flat header and gridlines pinned to
        ' the column edges read considerably better than the beveled default.
        _results.OwnerDraw = True

        AddHandler _results.DrawColumnHeader, AddressOf OnDrawHeader
        AddHandler _results.DrawItem, AddressOf OnDrawItem
        AddHandler _results.DrawSubItem, AddressOf OnDrawSubItem

        ' Owner drawing does not hand back hovering, the hand cursor or clicks by
        ' itself; these sit on top of the normal list behaviour.
        AddHandler _results.MouseMove, AddressOf OnResultMouseMove
        AddHandler _results.MouseLeave, AddressOf OnResultMouseLeave
        ' MouseDown handles the right button, so a right click selects before the menu opens.
        ' MouseClick handles left clicks on the hover buttons.
        AddHandler _results.MouseDown, AddressOf OnResultMouseDown
        AddHandler _results.MouseClick, AddressOf OnResultMouseClick
        AddHandler _results.DoubleClick, AddressOf OnResultActivated
        AddHandler _results.KeyDown, AddressOf OnResultKey
        AddHandler _results.ItemSelectionChanged, AddressOf OnResultSelected

        BuildRowMenu()
        _results.ContextMenuStrip = _rowMenu
    End Sub

    ' The commands available against a result row, built once and trimmed to the
    ' selected item each time it opens.
    Private Sub BuildRowMenu()
        ' Items.Add with a handler returns a ToolStripItem, hence the casts. Building the items
        ' once lets Opening adjust them.
        _openFolderItem = CType(_rowMenu.Items.Add("Open containing folder", Nothing, AddressOf OnMenuOpenFolder), ToolStripMenuItem)
        _copyPathItem = CType(_rowMenu.Items.Add("Copy path", Nothing, AddressOf OnMenuCopyPath), ToolStripMenuItem)
        _copyPathItem.ShortcutKeyDisplayString = "Ctrl+C"
        _copyNameItem = CType(_rowMenu.Items.Add("Copy name", Nothing, AddressOf OnMenuCopyName), ToolStripMenuItem)
        _copyNameItem.ShortcutKeyDisplayString = "Ctrl+Shift+C"
        _rowMenu.Items.Add(New ToolStripSeparator())
        _consoleItem = CType(_rowMenu.Items.Add("Open console here", Nothing, AddressOf OnMenuOpenConsole), ToolStripMenuItem)

        AddHandler _rowMenu.Opening, AddressOf OnRowMenuOpening
    End Sub

    ' Nothing is offered without a selection; the commands that need a folder
    ' or a path are disabled for a row that has none.
    Private Sub OnRowMenuOpening(ByVal sender As Object, ByVal e As ComponentModel.CancelEventArgs)
        ' Cancelling keeps an empty menu from appearing over blank space. A right click on a row
        ' has already selected it in OnResultMouseDown.
        If _results.SelectedItems.Count = 0 Then
            e.Cancel = True
            Return
        End If

        Dim tag As Object = _results.SelectedItems(0).Tag
        Dim folder As String = FolderForRow(tag)
        ' Rows with no rooted target, such as apps launched by name, have no folder. Both folder
        ' commands go grey for them.
        _openFolderItem.Enabled = folder.Length > 0
        _consoleItem.Enabled = folder.Length > 0
        _copyPathItem.Enabled = TargetForRow(tag).Length > 0
        ' Only the wording changes. The console runs with whatever rights this process has.
        _consoleItem.Text = If(_elevated, "Open console here (administrator)", "Open console here")
    End Sub

    Private Sub BuildStatus()
        _status.Dock = DockStyle.Bottom
        _status.Height = Scaled(26)
        _status.TextAlign = ContentAlignment.MiddleLeft
        _status.Padding = New Padding(Scaled(MaxVisibleRows), 0, Scaled(MaxVisibleRows), 0)
        _status.BackColor = Color.FromArgb(250, 250, 250)
        _status.ForeColor = Color.FromArgb(96, 96, 96)
        ' Only edge presses resize. The strip never starts a window drag.
        AddHandler _status.MouseDown, AddressOf OnEdgeDown
        AddHandler _status.MouseMove, AddressOf OnFrameMove

        ' The footer exists only to carry a message, so it lives exactly as long
        ' as one. FitToResults resizes the window to the current result set, and
        ' that need only run when a message appears or clears, never on a plain
        ' repaint.
        AddHandler _status.TextChanged, AddressOf OnStatusChanged

        _status.Font = New Font("Segoe UI", 8.5F)
        AddHandler _status.Paint,
               Sub(sender, e)
                   Using separator As New Pen(Color.FromArgb(232, 232, 232))
                       ' A 1 px rule along the top edge separates the footer from the last row.
                       e.Graphics.DrawLine(separator, 0, 0, _status.Width, 0)
                   End Using
               End Sub
    End Sub

    ' -- Custom results drawing ---------------------------------------------
    '
    ' The default details view draws a beveled header and no gridlines; owner
    ' drawing is the only route to a flat table. Everything below assumes the
    ' three column layout set up in BuildResults().

    ' The size of the buttons offered on a hovered row.
    Private ReadOnly Property ButtonSize() As Integer
        Get
            Return Scaled(22)
        End Get
    End Property

    Private ReadOnly Property ButtonGap() As Integer
        Get
            Return Scaled(4)
        End Get
    End Property

    ' The cell padding matches the item text's internal inset, so column content lines up
    Private ReadOnly Property CellPad() As Integer
        Get
            Return Scaled(7)
        End Get
    End Property

    Private Sub OnDrawHeader(
            ByVal sender As Object, ByVal e As DrawListViewColumnHeaderEventArgs)

        Using bgBrush As New SolidBrush(Color.White)
            e.Graphics.FillRectangle(bgBrush, e.Bounds)
        End Using

        Using separator As New Pen(Color.FromArgb(229, 229, 229))
            e.Graphics.DrawLine(
                separator,
                e.Bounds.Left, e.Bounds.Bottom - 1,
                e.Bounds.Right, e.Bounds.Bottom - 1)
        End Using

        Dim flags As TextFormatFlags = _
            TextFormatFlags.Left Or _
            TextFormatFlags.VerticalCenter Or _
            TextFormatFlags.NoPrefix Or _
            TextFormatFlags.EndEllipsis

        Dim textArea As Rectangle
        ' The Size column is right aligned, so it is padded only on its right. That keeps its
        ' header over the numbers drawn by OnDrawSubItem.
        If e.ColumnIndex = 2 Then
            flags = flags Or TextFormatFlags.Right
            textArea = New Rectangle(
                e.Bounds.X, e.Bounds.Y,
                e.Bounds.Width - CellPad, e.Bounds.Height)
        Else
            textArea = New Rectangle(
                e.Bounds.X + CellPad, e.Bounds.Y,
                e.Bounds.Width - CellPad, e.Bounds.Height)
        End If

        TextRenderer.DrawText(
            e.Graphics, e.Header.Text, HeaderFont, textArea,
            Color.FromArgb(112, 112, 112), flags)
    End Sub

    Private Sub OnDrawItem(ByVal sender As Object, ByVal e As DrawListViewItemEventArgs)
        ' Every visible part of the row is painted by OnDrawSubItem(), so the
        ' default focus rectangle is never drawn at all.
    End Sub

    Private Sub OnDrawSubItem(
            ByVal sender As Object, ByVal e As DrawListViewSubItemEventArgs)

        Dim selected As Boolean = e.Item.Selected
        Dim hot As Boolean = (e.ItemIndex = _hotIndex)

        ' The first column is taken from the row's own left edge, so its fill
        ' covers the whole cell.
        Dim area As Rectangle = e.Bounds
        ' For column 0, e.Bounds spans the whole row. Narrowing it to the column's width keeps
        ' this fill and text from covering the other cells.
        If e.ColumnIndex = 0 Then
            area = New Rectangle(e.Item.Bounds.Left, e.Bounds.Top,
                _results.Columns(0).Width, e.Bounds.Height)
        End If

        Dim fill As Color = Color.White
        ' Selection wins over hover, so a selected row keeps its colour under the pointer.
        If selected Then
            fill = RowSelected
        ElseIf hot Then
            fill = RowHot
        End If
        Using backBrush As New SolidBrush(fill)
            e.Graphics.FillRectangle(backBrush, area)
        End Using

        ' The divider between the apps and the files runs along the top of the
        ' first file row.
        If e.ItemIndex = _divideAt Then
            Using rule As New Pen(Color.FromArgb(226, 226, 226))
                e.Graphics.DrawLine(rule, area.Left, area.Top, area.Right, area.Top)
            End Using
        End If

        ' A sub-item's text can be Nothing. It is drawn as empty.
        Dim content As String = If(e.SubItem.Text, String.Empty)
        ' WordEllipsis and WordBreak both ask for multi line layout, and a single
        ' line item with word breaks drawn into it paints the text twice; the
        ' flags that matter on a lone line are a vertical centre, no prefix
        ' processing and a trim.
        Dim textArea As Rectangle = area
        Dim style As TextFormatFlags = TextFormatFlags.Left Or _
            TextFormatFlags.VerticalCenter Or _
            TextFormatFlags.NoPrefix Or _
            TextFormatFlags.EndEllipsis

        Select Case e.ColumnIndex

            Case 0
                textArea = New Rectangle(
                    textArea.X + CellPad, textArea.Y,
                    textArea.Width - CellPad, textArea.Height)

            Case 1
                textArea = New Rectangle(
                    textArea.X + CellPad, textArea.Y,
                    textArea.Width - CellPad, textArea.Height)

                ' The action icons ride on the Location cell, reserving space at its
                ' right so that the text is trimmed instead of sliding under them.
                If hot OrElse selected Then
                    Dim boxes As List(Of KeyValuePair(Of RowAction, Rectangle)) = _
                        ActionBoxes(area, e.Item.Tag)

                    For Each box As KeyValuePair(Of RowAction, Rectangle) In boxes
                        ' On a selected row that is not hovered, the buttons are still drawn, but
                        ' none is highlighted.
                        DrawRowButton(e.Graphics, box.Value, box.Key, hot AndAlso _
                            box.Key = _hotAction)
                    Next

                    If boxes.Count > 0 Then
                        ' boxes(0) is the leftmost button. The text stops 6 px short of it, and
                        ' the width never drops below 0 on a narrow column.
                        textArea = New Rectangle(
                            textArea.X, textArea.Y,
                            Math.Max(0, boxes(0).Value.Left - textArea.X - 6),
                            textArea.Height)
                    End If
                End If

            Case Else
                ' Column 2, the Size column.
                style = style Or TextFormatFlags.Right
                textArea = New Rectangle(
                    textArea.X, textArea.Y,
                    textArea.Width - CellPad, textArea.Height)

        End Select

        Dim ink As Color
        If e.ColumnIndex = 0 Then
            ink = RowText
        Else
            ink = RowDim
        End If

        TextRenderer.DrawText(
            e.Graphics, content, _results.Font, textArea, ink, style)

    End Sub
    ' The little buttons offered on a hovered row, sized and laid out the same
    ' for the painting and the hit testing so a click maps onto what was drawn.
    ' They occupy the Location cell's right edge.
    Private Function ActionBoxes(
            ByVal cell As Rectangle, ByVal tag As Object) _
            As List(Of KeyValuePair(Of RowAction, Rectangle))

        Dim boxes As New List(Of KeyValuePair(Of RowAction, Rectangle))()

        Dim target As String = TargetForRow(tag)
        ' A row with nothing to act on gets no buttons, and so no hit targets.
        If target.Length = 0 Then
            Return boxes
        End If

        Dim actions As New List(Of RowAction)()
        ' Copy is offered for every row with a target. Open folder and console are offered only
        ' when a folder can be worked out, which keeps the order folder, copy, console.
        Dim reachable As Boolean = FolderForRow(tag).Length > 0
        If reachable Then actions.Add(RowAction.Folder)
        actions.Add(RowAction.Copy)
        If reachable Then actions.Add(RowAction.Console)

        ' At 96 dpi, three buttons span 3 * 22 + 2 * 4 = 74 px, and Copy alone spans 22.
        Dim rowWidth As Integer = actions.Count * ButtonSize + _
            (actions.Count - 1) * ButtonGap
        Dim x As Integer = cell.Right - CellPad - rowWidth
        ' Vertically centred. A 30 px row with 22 px buttons puts them 4 px below the row's top.
        Dim y As Integer = cell.Y + (cell.Height - ButtonSize) \ 2

        For Each action As RowAction In actions
            boxes.Add(New KeyValuePair(Of RowAction, Rectangle)(action,
                New Rectangle(x, y, ButtonSize, ButtonSize)))
            x += ButtonSize + ButtonGap
        Next

        Return boxes
    End Function

    ' One hover button, drawn with a single rounded pen path at a restrained
    ' stroke weight.
    Private Shared Sub DrawRowButton(
            ByVal surface As Graphics, ByVal box As Rectangle,
            ByVal kind As RowAction, ByVal active As Boolean)

        ' The Graphics belongs to the list's paint pass. Its smoothing is restored so the text and
        ' rules drawn after this are unaffected.
        Dim previous As SmoothingMode = surface.SmoothingMode
        surface.SmoothingMode = SmoothingMode.AntiAlias

        If active Then
            Using fill As New SolidBrush(Color.FromArgb(222, 233, 246))
                Using rounded As GraphicsPath = RoundedPath(box, 4)
                    surface.FillPath(fill, rounded)
                End Using
            End Using
        End If

        Using stroke As New Pen(If(active, HeaderBack, RowDim), 1.3F)
            stroke.LineJoin = LineJoin.Round
            stroke.StartCap = LineCap.Round
            stroke.EndCap = LineCap.Round

            ' The glyph sits 6 px inside each side. A 22 px button leaves a 10 px drawing square.
            ' The inset is not scaled with the button.
            Dim glyph As Rectangle = Rectangle.Inflate(box, -6, -6)

            Select Case kind
                Case RowAction.Folder
                    DrawFolderGlyph(surface, stroke, glyph)
                Case RowAction.Copy
                    DrawCopyGlyph(surface, stroke, glyph)
                Case Else
                    DrawConsoleGlyph(surface, stroke, glyph)
            End Select
        End Using

        surface.SmoothingMode = previous
    End Sub

    ' A rectangle with evenly rounded corners, built from four corner arcs.
    Private Shared Function RoundedPath(
            ByVal box As Rectangle, ByVal radius As Integer) As GraphicsPath

        Dim path As New GraphicsPath()
        ' Each corner arc sits in a square twice the radius. The radius must be at most half the
        ' box's shorter side, or the arcs overlap.
        Dim span As Integer = radius * 2

        ' The arcs are added clockwise from the top-left, so the straight edges are implied
        ' between them and CloseFigure joins the last to the first.
        path.AddArc(box.Left, box.Top, span, span, 180, 90)
        path.AddArc(box.Right - span, box.Top, span, span, 270, 90)
        path.AddArc(box.Right - span, box.Bottom - span, span, span, 0, 90)
        path.AddArc(box.Left, box.Bottom - span, span, span, 90, 90)
        path.CloseFigure()

        Return path
    End Function

    ' Folder tab top, square row bottom, no fill.

    Private Shared Sub DrawFolderGlyph(
            ByVal surface As Graphics, ByVal stroke As Pen,
            ByVal area As Rectangle)

        ' On a 10 px square the tab is 4.5 wide and 2.2 tall, and the body starts 4.4 down behind
        ' a sloping step.
        Dim tabWidth As Single = area.Width * 0.45F
        Dim tabHeight As Single = area.Height * 0.22F

        Using folder As New GraphicsPath()
            folder.AddLines(New PointF() {
                New PointF(area.Left, CSng(area.Bottom)),
                New PointF(area.Left, area.Top + tabHeight),
                New PointF(area.Left + tabWidth, area.Top + tabHeight),
                New PointF(area.Left + tabWidth + tabHeight, area.Top + tabHeight * 2),
                New PointF(area.Right, area.Top + tabHeight * 2),
                New PointF(area.Right, CSng(area.Bottom))
            })
            folder.CloseFigure()
            surface.DrawPath(stroke, folder)
        End Using
    End Sub

    ' Two overlapping offset rectangles
    Private Shared Sub DrawCopyGlyph(
            ByVal surface As Graphics, ByVal stroke As Pen,
            ByVal area As Rectangle)

        ' On a 10 px square the inset is 3 and each sheet is 7 by 7. The two squares overlap,
        ' offset 3 right and 3 down from each other.
        Dim inset As Integer = CInt(area.Width * 0.28)
        Dim sheet As Integer = area.Width - inset

        surface.DrawRectangle(stroke, area.Left + inset, area.Top, sheet, sheet)
        surface.DrawRectangle(stroke, area.Left, area.Top + inset, sheet, sheet)
    End Sub

    ' A box with a ">" prompt beside a short line to say a command is run
    Private Shared Sub DrawConsoleGlyph(
            ByVal surface As Graphics, ByVal stroke As Pen,
            ByVal area As Rectangle)

        surface.DrawRectangle(stroke, area.Left, area.Top, area.Width, area.Height)

        ' On a 10 px square the arm is 2.2. The ">" spans 4.4 px tall around the middle, and the
        ' underline starts 5.72 px in.
        Dim arm As Single = area.Width * 0.22F
        Dim baseline As Single = area.Top + area.Height / 2.0F

        surface.DrawLines(stroke, New PointF() {
            New PointF(area.Left + arm, baseline - arm),
            New PointF(area.Left + arm * 2, baseline),
            New PointF(area.Left + arm, baseline + arm)
        })

        surface.DrawLine(stroke,
            area.Left + arm * 2.6F, baseline + arm,
            area.Right - arm, baseline + arm)
    End Sub

    ' -- Pointer interaction ------------------------------------------------

    ' Which row the pointer is over changes as it moves between rows rather than
    ' varying smoothly, so the highlight only changes at transitions. What is
    ' offered tracks the pointer within the hovered row, which is far cheaper
    ' than a full invalidation of the whole list on every move.
    Private Sub OnResultMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim hit As ListViewHitTestInfo = _results.HitTest(e.Location)
        Dim index As Integer = If(hit.Item Is Nothing, -1, hit.Item.Index)
        Dim action As RowAction = ActionUnder(e.Location)

        ' A row change repaints the old and new rows. A change of button within the same row
        ' repaints only that row.
        If index <> _hotIndex Then
            Dim previous As Integer = _hotIndex
            _hotIndex = index
            _hotAction = action
            InvalidateRow(previous)
            InvalidateRow(index)
        ElseIf action <> _hotAction Then
            _hotAction = action
            InvalidateRow(index)
        End If

        ' The hand cursor appears only over a live button. Elsewhere on the row a click selects as
        ' usual.
        _results.Cursor = If(action = RowAction.None, Cursors.Default, Cursors.Hand)
        ShowActionTip(action, e.Location)
    End Sub

    Private Sub OnResultMouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        Dim previous As Integer = _hotIndex
        _hotIndex = -1
        _hotAction = RowAction.None
        InvalidateRow(previous)
        _results.Cursor = Cursors.Default
        ' Reset so the next hover over a button raises its tip again.
        _tipShown = RowAction.None
        _tips.Hide(_results)
    End Sub

    Private Sub InvalidateRow(ByVal index As Integer)
        ' -1, or an index left over from a list that has since shrunk, is ignored.
        If index < 0 OrElse index >= _results.Items.Count Then Return
        _results.Invalidate(_results.Items(index).Bounds)
    End Sub

    ' The action box under a point in the results coordinates, or none at all.
    Private Function ActionUnder(ByVal spot As Point) As RowAction
        Dim hit As ListViewHitTestInfo = _results.HitTest(spot)
        ' The buttons live in the Location cell. A row without a second sub-item cannot hold any.
        If hit.Item Is Nothing OrElse hit.Item.SubItems.Count < 2 Then
            Return RowAction.None
        End If

        For Each box As KeyValuePair(Of RowAction, Rectangle) In _
                ActionBoxes(hit.Item.SubItems(1).Bounds, hit.Item.Tag)
            If box.Value.Contains(spot) Then Return box.Key
        Next

        Return RowAction.None
    End Function

    Private Sub ShowActionTip(ByVal action As RowAction, ByVal spot As Point)
        ' Moving within the same button does not re-show its tip, which would restart its timeout.
        If action = _tipShown Then Return
        _tipShown = action

        If action = RowAction.None Then
            _tips.Hide(_results)
            Return
        End If

        Dim tip As String
        Select Case action
            Case RowAction.Folder
                tip = "Open containing folder"
            Case RowAction.Copy
                tip = "Copy path"
            Case Else
                tip = If(_elevated, "Open console here (administrator)", "Open console here")
        End Select

        ' Shown below and right of the pointer so it does not hide the button, and it closes after
        ' 4 seconds.
        _tips.Show(tip, _results, spot.X + 14, spot.Y + 20, 4000)
    End Sub

    Private Sub OnResultMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Only the right button is handled here. Selecting first means the menu's Opening sees the
        ' row that was clicked.
        If e.Button <> MouseButtons.Right Then Return

        Dim hit As ListViewHitTestInfo = _results.HitTest(e.Location)
        If Not hit.Item Is Nothing Then hit.Item.Selected = True
    End Sub

    Private Sub OnResultMouseClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Return

        Dim action As RowAction = ActionUnder(e.Location)
        If action = RowAction.None Then Return

        Dim hit As ListViewHitTestInfo = _results.HitTest(e.Location)
        If hit.Item Is Nothing Then Return
        ' Selecting the row also sends its path or launch target to the status line through
        ' OnResultSelected.
        hit.Item.Selected = True

        Select Case action
            Case RowAction.Folder
                RevealRow(hit.Item.Tag)
            Case RowAction.Copy
                CopyToClipboard(TargetForRow(hit.Item.Tag), "path")
            Case Else
                OpenConsole(hit.Item.Tag)
        End Select
    End Sub

    ' Splits the query into the part handed to the index and the phrase to look
    ' for inside files, which follows text: or content:. Without either, the
    ' whole query is the name part.
    Private Shared Sub SplitQuery(
            ByVal raw As String, ByRef namePart As String, ByRef phrase As String)
        ' Nothing is treated as an empty query.
        Dim whole As String = If(raw, String.Empty)

        namePart = whole.Trim()
        phrase = String.Empty

        ' Both spellings carry the same meaning; text: is the one shown in the
        ' syntax guide, content: is still understood.
        Dim at As Integer = IndexOfTerm(whole, "text:")
        ' When both terms appear, text: wins, whichever comes first.
        If at < 0 Then at = IndexOfTerm(whole, "content:")
        If at < 0 Then Return

        ' The phrase begins just after the term's colon. Surrounding spaces and quotes are
        ' stripped. For example, report text: "due date" gives the name part report and the phrase
        ' due date.
        Dim begin As Integer = whole.IndexOf(":"c, at) + 1
        namePart = whole.Substring(0, at).Trim()
        phrase = whole.Substring(begin).Trim().Trim(""""c).Trim()
    End Sub

    ' The 0 based position of a term, but only where it starts at the beginning
    ' of a word, so something ordinary like "readme.content:" does not qualify.
    Private Shared Function IndexOfTerm(ByVal whole As String, ByVal term As String) As Integer
        ' The search ignores case. A match inside a word moves the search on by one character. For
        ' example, readme.content: is skipped because a dot precedes the term, so -1 comes back.
        Dim at As Integer = whole.IndexOf(term, StringComparison.OrdinalIgnoreCase)

        Do While at >= 0
            If at = 0 OrElse Char.IsWhiteSpace(whole(at - 1)) Then Return at
            at = whole.IndexOf(term, at + 1, StringComparison.OrdinalIgnoreCase)
        Loop

        Return -1
    End Function

    ' -- Looking inside files -----------------------------------------------

    ' The words being searched for, prepared the once that every scan uses.
    Private Function ContentNeedle() As String
        ' Re-read from the box on every call, so it always follows the current text.
        Dim ignoredName As String = Nothing
        Dim phrase As String = Nothing
        SplitQuery(_input.Text, ignoredName, phrase)
        Return ContentScan.Prepare(phrase)
    End Function

    ' The phrase exactly as typed, for the status line to echo back.
    Private Function ContentPhrase() As String
        Dim ignoredName As String = Nothing
        Dim phrase As String = Nothing
        SplitQuery(_input.Text, ignoredName, phrase)
        Return phrase
    End Function

    ' The part of the query before any phrase, which drives the list.
    Private Function NameQuery() As String
        Dim namePart As String = Nothing
        Dim ignoredPhrase As String = Nothing
        SplitQuery(_input.Text, namePart, ignoredPhrase)
        Return namePart
    End Function

    ' A ready made entry for a file that has turned up only after reading it.
    Private Function FileRow(ByVal fullPath As String) As ListViewItem
        ' Built with the same three columns and the same string Tag as index hits, so the menus
        ' and hover buttons treat it like any other file.
        Dim entry As New ListViewItem(Path.GetFileName(fullPath))
        entry.SubItems.Add(FolderOf(fullPath))
        ' A Hit is made just to reuse SizeOf. IsFolder False makes it read the file's length.
        entry.SubItems.Add(SizeOf(New FileIndex.Hit() With {.FullPath = fullPath, .IsFolder = False}))
        entry.Tag = fullPath
        Return entry
    End Function

    ''' <summary>
    ''' AppData, node_modules, folders whose names start with $ and folders marked System are not
    ''' walked. A folder whose attributes cannot be read is skipped as well.
    ''' </summary>
    Private Shared Function IsWorthWalking(ByVal folder As String) As Boolean

        Try
            Dim leaf As String = Path.GetFileName(folder)

            If leaf.Equals("AppData", StringComparison.OrdinalIgnoreCase) Then Return False
            If leaf.Equals("node_modules", StringComparison.OrdinalIgnoreCase) Then Return False
            If leaf.StartsWith("$", StringComparison.Ordinal) Then Return False

            Dim info As New DirectoryInfo(folder)
            If (info.Attributes And FileAttributes.System) = FileAttributes.System Then Return False

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The walk is breadth first and appends to the caller's list, so the ceiling counts files from
    ''' earlier folders too. A folder's own files are added before its children are queued.
    ''' </summary>
    Private Shared Sub AddFilesUnder(ByVal folder As String, ByVal candidates As List(Of String))
        Try
            Dim pending As New Queue(Of String)()
            pending.Enqueue(folder)

            Do While pending.Count > 0 AndAlso candidates.Count < ContentCeiling
                Dim current As String = pending.Dequeue()

                Try
                    For Each found As String In Directory.EnumerateFiles(current)
                        If Not ContentScan.CanSearch(found) Then Continue For
                        candidates.Add(found)
                        If candidates.Count >= ContentCeiling Then Return
                    Next

                    For Each child As String In Directory.EnumerateDirectories(current)
                        If IsWorthWalking(child) Then pending.Enqueue(child)
                    Next
                Catch ex As Exception
                End Try
            Loop
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Function ScanAll(
            ByVal candidates As List(Of String),
            ByVal needle As String,
            ByVal token As System.Threading.CancellationToken,
            ByVal tally As IProgress(Of Integer)) As HashSet(Of String)

        ' Used as a set that several workers can write to at once. It ignores case, to match how
        ' the found paths are compared later.
        Dim hits As New ConcurrentDictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
        Dim done As Integer = 0

        Dim openUp As New System.Threading.Tasks.ParallelOptions With {
            .CancellationToken = token,
            .MaxDegreeOfParallelism = Math.Min(4, Environment.ProcessorCount)
        }

        Try
            System.Threading.Tasks.Parallel.ForEach(candidates, openUp,
                Sub(candidate)
                    If ContentScan.Contains(candidate, needle, token) Then hits(candidate) = True

                    ' The counter is shared between the parallel workers. Progress(Of T) built on
                    ' the UI thread posts each report back to that thread.
                    If tally IsNot Nothing Then tally.Report(System.Threading.Interlocked.Increment(done))
                End Sub)
        Catch ex As OperationCanceledException
        End Try

        Return New HashSet(Of String)(hits.Keys, StringComparer.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Looks for the phrase inside files: the files listed when a name was
    ''' given, otherwise the usual document folders. The list is then trimmed
    ''' to the files that contain it.
    ''' </summary>
    Private Async Sub FilterByContent()
        ' Any call cancels the previous pass, including one that ends early below, so a stale pass
        ' never reaches the list.
        If _contentCancel IsNot Nothing Then
            _contentCancel.Cancel()
            _contentCancel = Nothing
        End If

        Dim needle As String = ContentNeedle()
        ' A needle under 3 characters is not searched for at all.
        If needle.Length < 3 Then Return

        ' With no name part, the default folders are searched and the list is replaced by what is
        ' found. With a name part, the current list is trimmed.
        Dim wholeScope As Boolean = NameQuery().Length = 0
        Dim candidates As New List(Of String)()
        ' Stored so a newer search or Esc can cancel this pass, and so it can tell below whether
        ' it is still the current one.
        Dim source As New System.Threading.CancellationTokenSource()
        _contentCancel = source
        Dim token As System.Threading.CancellationToken = source.Token

        If wholeScope Then
            ' Walking the folders can take long, so it runs off the window's thread.
            Await Task.Run(Sub()
                               For Each folder As String In DefaultScope()
                                   AddFilesUnder(folder, candidates)
                                   If candidates.Count >= ContentCeiling Then Exit For
                               Next
                           End Sub)
            If token.IsCancellationRequested Then Return
            ' A folder can lie inside another (see DefaultScope): each file is looked inside once.
            candidates = candidates.Distinct(StringComparer.OrdinalIgnoreCase).ToList()
        Else
            ' App rows carry no string Tag and are never candidates. Folder rows stand for every
            ' searchable file beneath them.
            For Each row As ListViewItem In _results.Items
                Dim fullPath As String = TryCast(row.Tag, String)
                If fullPath Is Nothing Then Continue For
                If Directory.Exists(fullPath) Then
                    AddFilesUnder(fullPath, candidates)
                ElseIf ContentScan.CanSearch(fullPath) Then
                    candidates.Add(fullPath)
                End If
                If candidates.Count >= ContentCeiling Then Exit For
            Next
        End If

        If candidates.Count = 0 Then
            _contentCancel = Nothing
            _status.Text = "Nothing here can be searched inside. Word, Excel, PowerPoint, Visio, OpenDocument, PDF and text files can."
            Return
        End If

        ' Reaching the ceiling is reported at the end, so the user knows files went unsearched.
        Dim capped As Boolean = candidates.Count >= ContentCeiling
        Dim total As Integer = candidates.Count
        Dim lookedAt As Integer = 0
        Dim lastReport As Integer = Environment.TickCount
        _status.Text = String.Format("Looking inside {0:N0} file", total) & If(total = 1, "", "s") & "…"

        ' The progress line is refreshed at most four times a second.
        Dim tally As New Progress(Of Integer)(
            Sub(done As Integer)
                lookedAt = done
                ' Reports are dropped within 250 ms of the last shown one, except the last, so the
                ' final count always appears.
                If Environment.TickCount - lastReport < 250 AndAlso done < total Then Return
                lastReport = Environment.TickCount
                If total >= ContentChatty Then
                    _status.Text = String.Format("Looking inside {0:N0} of {1:N0} files — this one is taking a little longer. Press Esc to stop.", done, total)
                Else
                    _status.Text = String.Format("Looking inside {0:N0} of {1:N0} files…", done, total)
                End If
            End Sub)

        Dim found As HashSet(Of String)
        Try
            ' The token also goes to Task.Run, so a pass cancelled before it starts ends in the
            ' catch below.
            found = Await Task.Run(Function() ScanAll(candidates, needle, token, tally), token)
        Catch ex As OperationCanceledException
            Return
        Catch ex As Exception
            _status.Text = "Could not finish looking inside: " & ex.Message
            Return
        End Try

        If token.IsCancellationRequested Then Return
        ' A newer pass may have replaced this one during the await. Only the pass that still owns
        ' _contentCancel changes the list.
        If Not ReferenceEquals(_contentCancel, source) Then Return
        _contentCancel = Nothing

        _results.BeginUpdate()
        Try
            ' Rebuilt in candidate order, with no divider, since the whole list is now files.
            If wholeScope Then
                _divideAt = -1
                _results.Items.Clear()
                For Each candidate As String In candidates
                    If found.Contains(candidate) Then _results.Items.Add(FileRow(candidate))
                Next
            Else
                ' Walked backwards so RemoveAt never shifts a row that has not been checked yet.
                For index As Integer = _results.Items.Count - 1 To 0 Step -1
                    Dim fullPath As String = TryCast(_results.Items(index).Tag, String)
                    ' Rows without a string Tag, such as apps, are left in place.
                    If fullPath Is Nothing Then Continue For
                    If Not found.Contains(fullPath) Then _results.Items.RemoveAt(index)
                Next
            End If
        Finally
            _results.EndUpdate()
        End Try

        FitToResults()

        Dim phrase As String = ContentPhrase()
        Dim scope As String = If(wholeScope, " in your Desktop, Documents, Downloads and OneDrive", String.Empty)
        Dim stopNote As String
        If capped Then
            stopNote = If(wholeScope,
                String.Format(" — stopped at {0:N0} files, name a folder above to search a smaller area", ContentCeiling),
                String.Format(" — stopped at {0:N0} files, narrow the name search first", ContentCeiling))
        Else
            stopNote = String.Empty
        End If

        If found.Count = 0 Then
            _status.Text = String.Format("None of the {0:N0} documents searched{1} contain ""{2}""", candidates.Count, scope, phrase) & stopNote
        Else
            _status.Text = String.Format("{0:N0} of {1:N0} documents searched{2} contain ""{3}""", found.Count, candidates.Count, scope, phrase) & stopNote
        End If
    End Sub

    ''' <summary>
    ''' App rows give their launch string, file rows their path, and anything else an empty string.
    ''' </summary>
    Private Shared Function TargetForRow(ByVal tag As Object) As String
        If TypeOf tag Is AppCatalog.AppEntry Then
            Return DirectCast(tag, AppCatalog.AppEntry).Launch
        End If
        Return If(TryCast(tag, String), String.Empty)
    End Function

    Private Shared Function FolderForRow(ByVal tag As Object) As String
        Dim target As String = TargetForRow(tag)
        If target.Length = 0 Then Return String.Empty

        Try
            ' A launch string that is not a rooted path has no folder. GetDirectoryName gives
            ' Nothing for a drive root, which also comes back empty.
            If Not Path.IsPathRooted(target) Then Return String.Empty
            Return If(Path.GetDirectoryName(target), String.Empty)
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    Private Sub RevealRow(ByVal tag As Object)
        Dim target As String = TargetForRow(tag)
        If FolderForRow(tag).Length = 0 Then
            _status.Text = "That one is not a file, so there is no folder to open."
            Return
        End If

        ' Explorer reveals an item with this argument rather than opening anything.
        Try
            ' /select, makes Explorer open the parent folder with the item highlighted, without
            ' opening the item itself.
            Process.Start(New ProcessStartInfo("explorer.exe", "/select,""" & target & """") With {.UseShellExecute = True})
        Catch ex As Exception
            _status.Text = "Could not open that location: " & ex.Message
        End Try
    End Sub

    Private Sub CopyToClipboard(ByVal value As String, ByVal description As String)
        If String.IsNullOrEmpty(value) Then Return
        Try
            ' Clipboard access can fail while another program holds it. The failure is shown in
            ' the status line.
            Clipboard.SetText(value)
            _status.Text = "Copied " & description & ": " & value
        Catch ex As Exception
            _status.Text = "Could not copy: " & ex.Message
        End Try
    End Sub

    ' Opens a console in the folder a row points at, in Windows Terminal when
    ' it is installed and in the command prompt otherwise.
    Private Sub OpenConsole(ByVal tag As Object)
        Dim folder As String = FolderForRow(tag)
        If folder.Length = 0 Then
            _status.Text = "That one is not a file, so there is no folder for a console."
            Return
        End If

        Try
            Dim terminal As String = TerminalPath()

            ' Windows Terminal takes the folder through -d. The command prompt has no argument and
            ' relies on the working directory set below.
            Dim info As ProcessStartInfo = If(
                terminal.Length > 0,
                New ProcessStartInfo(terminal, "-d """ & folder & """"),
                New ProcessStartInfo(Path.Combine(
                    Environment.GetFolderPath(Environment.SpecialFolder.System), "cmd.exe")))

            info.WorkingDirectory = folder
            info.UseShellExecute = True
            Process.Start(info)

            _status.Text = "Console opened in " & folder & If(_elevated, " as administrator", String.Empty)
        Catch ex As Exception
            _status.Text = "Could not open a console: " & ex.Message
        End Try
    End Sub


    ' Windows Terminal's app alias for this user, or nothing when it is not
    ' installed.
    Private Shared Function TerminalPath() As String
        ' The per-user app execution alias. Its absence means the command prompt is used.
        Dim candidate As String = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
            "Microsoft\WindowsApps\wt.exe")

        Return If(File.Exists(candidate), candidate, String.Empty)
    End Function

    Private Sub OnMenuOpenFolder(ByVal sender As Object, ByVal e As EventArgs)
        If _results.SelectedItems.Count = 0 Then Return
        RevealRow(_results.SelectedItems(0).Tag)
    End Sub

    Private Sub OnMenuCopyPath(ByVal sender As Object, ByVal e As EventArgs)
        If _results.SelectedItems.Count = 0 Then Return
        CopyToClipboard(TargetForRow(_results.SelectedItems(0).Tag), "path")
    End Sub

    Private Sub OnMenuCopyName(ByVal sender As Object, ByVal e As EventArgs)
        If _results.SelectedItems.Count = 0 Then Return
        CopyToClipboard(_results.SelectedItems(0).Text, "name")
    End Sub

    ' Opens a console in the folder of the selected row.
    Private Sub OnMenuOpenConsole(ByVal sender As Object, ByVal e As EventArgs)
        If _results.SelectedItems.Count = 0 Then Return
        OpenConsole(_results.SelectedItems(0).Tag)
    End Sub

    Private Function Introduced() As Boolean
        ' Set the first time the window loads, so the help view opens by itself only once.
        Return Settings.ReadFlag("INTRODUCED")
    End Function

    Private Sub MarkIntroduced()
        Settings.WriteFlag("INTRODUCED", True)
    End Sub

    Private Sub ShowHelp()
        ' A pending search would replace the help as soon as it fired, so the timer is stopped.
        _debounce.Stop()
        _divideAt = -1

        Dim report As New List(Of HelpView.Fact)()
        report.Add(New HelpView.Fact() With {.Figure = String.Format("{0:N0}", _index.Count), .Caption = "Files and folders"})
        report.Add(New HelpView.Fact() With {.Figure = String.Format("{0:N0}", _apps.Count), .Caption = "Apps, tools and settings"})
        report.Add(New HelpView.Fact() With {.Figure = If(_indexMilliseconds > 0, String.Format("{0:N0} ms", _indexMilliseconds), "-"), .Caption = "Index read in"})

        ' The trailing backslash makes the example read as a folder query, not a name.
        Dim home As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\"

        Dim syntax As New List(Of HelpView.Line)()
        syntax.Add(Example("invoice", "invoice", "a name containing that"))
        syntax.Add(Example("*.pst", "*.pst", "a pattern"))
        syntax.Add(Example("ext:pdf", "ext:pdf", "a file type"))
        syntax.Add(Example("app:", "app:", "apps, Control Panel and Settings only"))
        syntax.Add(Example(home, home, "what is in a folder"))
        syntax.Add(Example(home & " *.pdf", home & " *.pdf", "a folder, filtered"))
        syntax.Add(Example("text:invoice", "text:invoice", "inside the documents found above"))
        syntax.Add(Example("text: on its own", "text:", "inside Desktop, Documents, Downloads, OneDrive"))

        Dim warning As String = If(_elevated, String.Empty, "Not running as administrator - apps only, the file table cannot be read.")
        _help.Populate(report, syntax,
            "Click an example to try it  ·  Enter opens  ·  Ctrl+Enter runs as administrator  ·  F5 re-reads" & vbCrLf &
            "The box finishes words as you type - right-click it to turn that off", warning)

        ' Set before FitToResults so the window is sized for the help, not the list.
        _helpShowing = True
        _results.Visible = False
        _help.Visible = True
        FitToResults()
    End Sub

    Private Shared Function Example(ByVal syntax As String, ByVal insert As String, ByVal meaning As String) As HelpView.Line
        Return New HelpView.Line() With {.Syntax = syntax, .Insert = insert, .Meaning = meaning}
    End Function

    Private Sub HideHelp()
        ' The result list is left hidden. The next search or fit shows it again.
        If Not _helpShowing Then Return
        _helpShowing = False
        _help.Visible = False
    End Sub

    Private Sub OnInfoClicked(ByVal sender As Object, ByVal e As EventArgs)
        If _helpShowing Then
            HideHelp()
            ' Closing the help re-runs the search so the list matches the box again.
            RunSearch()
        Else
            ShowHelp()
        End If
    End Sub

    Private Sub OnSyntaxChosen(ByVal sender As Object, ByVal syntax As String)
        HideHelp()
        ' Setting the text raises TextChanged, which starts the debounced search.
        _input.Text = syntax
        _input.Focus()
        _input.SelectionStart = _input.TextLength
    End Sub

    Private Sub OnWindowClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        ' The position is saved first, while the window still reports its normal bounds. The
        ' background build and scans are then cancelled before the index is released.
        SavePlacement()
        _cancel.Cancel()
        _index.Release()
    End Sub

    Private Sub BuildInputMenu()
        Dim menu As New ContextMenuStrip()

        ' The box gets a menu of its own, so that the prediction toggle can sit
        ' beside the usual editing choices.
        Dim cut As New ToolStripMenuItem("Cut")
        Dim copy As New ToolStripMenuItem("Copy")
        Dim paste As New ToolStripMenuItem("Paste")
        Dim selectAll As New ToolStripMenuItem("Select all")
        _predictItem.Text = "Finish words as I type"
        _predictItem.CheckOnClick = True

        menu.Items.AddRange(New ToolStripItem() {
            cut, copy, paste,
            New ToolStripSeparator(),
            selectAll,
            New ToolStripSeparator(),
            _predictItem})

        ' Checked and disabled state depend on what is in play at the moment the
        ' menu opens.
        AddHandler menu.Opening,
            Sub(sender, e)
                ' Worked out each time the menu opens, because the selection and the clipboard
                ' change between openings.
                Dim span As Boolean = _input.SelectionLength > 0
                cut.Enabled = span
                copy.Enabled = span
                paste.Enabled = Clipboard.ContainsText()
                selectAll.Enabled = _input.TextLength > 0
                _predictItem.Checked = Settings.Predictive
            End Sub

        AddHandler cut.Click, Sub() _input.Cut()
        AddHandler copy.Click, Sub() _input.Copy()
        AddHandler paste.Click, Sub() _input.Paste()
        AddHandler selectAll.Click, Sub() _input.SelectAll()
        AddHandler _predictItem.Click, Sub()
                                           Settings.Predictive = _predictItem.Checked
                                           ' Turning prediction off drops the completion that is showing.
                                           If Not _predictItem.Checked Then _input.Select(_input.TextLength, 0)
                                       End Sub

        _input.ContextMenuStrip = menu

    End Sub

    Private Sub OnQueryChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Suppress is set while a rejected completion is put back, so that restore neither hides
        ' the help nor starts a search.
        If _input.Suppress Then Return
        _well.ShowClear = _input.TextLength > 0
        HideHelp()
        _debounce.Stop()
        ' Restarting the 120 ms timer means the search runs once typing pauses, not on every
        ' character.
        _debounce.Start()
    End Sub

    Private Sub OfferCompletion()
        If Not Settings.Predictive Then
            Return
        End If

        If _results.Items.Count = 0 Then
            Return
        End If

        Dim raw As String = _input.Text
        If raw.Length < 2 Then
            Return
        End If

        If ContentNeedle().Length > 0 Then
            Return
        End If

        ' Anything written as a path, a pattern or an ext: filter is taken at its
        ' word: nothing of it would finish to something sensible.
        If raw.IndexOfAny(New Char() {"\"c, "*"c, "?"c, ":"c}) >= 0 Then
            Return
        End If

        ' The first row's name is the suggestion, so it follows whatever ranks first.
        _input.Suggest(_results.Items(0).Text)
    End Sub

    Private Sub OnDebounceTick(ByVal sender As Object, ByVal e As EventArgs)
        _debounce.Stop()
        ' Ticks before the apps are ready are dropped. Rebuild runs the search itself once the
        ' index is ready, if the box holds text.
        If Not _appsReady Then Return
        RunSearch()
    End Sub

    ' While the file table is read, the tick keeps the status line saying so,
    ' so that an empty result is not mistaken for no match.
    Private Sub BeginIndexProgress()
        _indexTick.Start()
        ShowIndexProgress()
    End Sub

    Private Sub EndIndexProgress()
        _indexTick.Stop()
    End Sub

    Private Sub OnIndexTick(ByVal sender As Object, ByVal e As EventArgs) Handles _indexTick.Tick
        ShowIndexProgress()
    End Sub

    Private Sub ShowIndexProgress()
        ' A list with rows is already proof of progress, so the message is only shown over an
        ' empty list.
        If _results.Items.Count > 0 Then Return

        _status.Text = If(_index.Count = 0,
            "Still indexing…",
            "Still indexing — search away, results improve as it goes")
    End Sub

    Private Sub ShowIdleHint()
        ' The tip only appears on an idle, empty bar after the index is ready.
        If _results.Items.Count > 0 Then Return
        If _input.TextLength > 0 Then Return
        If Not _ready Then Return

        _status.Text = "Tip: type text: followed by a word to look inside documents"
    End Sub

    ' The folders to look inside when no folder was named.

    Private Shared Function DefaultScope() As List(Of String)
        Dim folders As New List(Of String)()

        ' The Documents folder may sit under OneDrive (and under Mono it is the home folder, which
        ' holds the others), so the same files can be reached twice; FilterByContent keeps each
        ' once. A missing folder comes back as an empty path, which the walk's catch ignores.
        folders.Add(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        folders.Add(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))

        Dim home As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
        ' Downloads is taken as a fixed name under the profile.
        If home.Length > 0 Then folders.Add(Path.Combine(home, "Downloads"))

        Dim oneDrive As String = Environment.GetEnvironmentVariable("OneDrive")
        If Not String.IsNullOrEmpty(oneDrive) Then folders.Add(oneDrive)

        Return folders
    End Function

    ''' <summary>
    ''' Runs the search. The name part goes through the apps and the index, and
    ''' a phrase is then looked for inside the files found.
    ''' </summary>
    Private Sub RunSearch()
        Dim namePart As String = NameQuery()

        HideHelp()

        _divideAt = -1
        _results.BeginUpdate()
        ' The list is cleared inside BeginUpdate so the empty intermediate state is never painted.
        _results.Items.Clear()


        Try
            If namePart.Length = 0 Then
                ' With no name part, a phrase of 3 or more characters searches the default
                ' folders. The Return below skips the rest, while the Finally still refits.
                If ContentNeedle().Length >= 3 Then
                    FilterByContent()
                ElseIf _input.TextLength = 0 Then
                    _status.Text = String.Empty
                    ShowIdleHint()
                Else
                    _status.Text = String.Empty
                End If
                Return
            End If

            Dim appsOnly As Boolean = namePart.StartsWith("app:", StringComparison.OrdinalIgnoreCase)
            ' Substring(4) drops the four characters of app:.
            Dim appNeedle As String = If(appsOnly, namePart.Substring(4).Trim(), namePart)

            Dim apps As New List(Of AppCatalog.AppEntry)()
            ' Apps are left out whenever a phrase is present, since only files can be looked
            ' inside.
            If (appsOnly OrElse WantsApps(namePart)) AndAlso ContentNeedle().Length = 0 Then
                ' An app: query can list up to 500 apps. A mixed query shows at most 8 above the
                ' files.
                apps = _apps.Search(appNeedle, If(appsOnly, 500, 8))
            End If

            For Each app As AppCatalog.AppEntry In apps
                Dim entry As New ListViewItem(app.Name)
                entry.SubItems.Add(app.Source)
                entry.SubItems.Add(String.Empty)
                entry.Tag = app
                _results.Items.Add(entry)
            Next

            Dim hits As New List(Of FileIndex.Hit)()
            If Not appsOnly AndAlso _ready Then
                ' With a phrase present, up to ContentCeiling hits are fetched so there is more to
                ' look inside. Otherwise 200.
                hits = _index.Search(namePart, If(ContentNeedle().Length > 0, ContentCeiling, 200))
            End If

            For Each hit As FileIndex.Hit In hits
                Dim entry As New ListViewItem(hit.Name)
                entry.SubItems.Add(FolderOf(hit.FullPath))
                entry.SubItems.Add(SizeOf(hit))
                entry.Tag = hit.FullPath
                _results.Items.Add(entry)
            Next

            ' Apps are added before files, so the first file row sits at apps.Count. The divider
            ' goes there only when both kinds are present.
            _divideAt = If(apps.Count > 0 AndAlso hits.Count > 0, apps.Count, -1)

            Dim total As Integer = apps.Count + hits.Count
            ' Only an elevated process reads the file table, so only then is there anything to
            ' wait for.
            Dim stillReading As Boolean = _elevated AndAlso Not _ready

            If total > 0 Then
                _status.Text = String.Format("Showing {0:N0} match", total) & If(total = 1, "", "es") & If(stillReading, " — apps only, still reading the file table…", "")
            ElseIf stillReading Then
                _status.Text = "Still reading the file table — files will appear when it is ready…"
            ElseIf Not appsOnly AndAlso _index.PathUnresolved Then
                _status.Text = "That folder is not in the index."
            Else
                _status.Text = "No matches"
            End If
        Finally
            _results.EndUpdate()
            FitToResults()
        End Try

        OfferCompletion()
        FilterByContent()
    End Sub

    ' An extension is file type wording, and a name holding a path or wildcard
    ' is plainly a file question, so apps are only mixed in for an ordinary name
    Private Shared Function WantsApps(ByVal query As String) As Boolean
        ' An ext: filter is about file types, so apps are left out.
        If query.StartsWith("ext:", StringComparison.OrdinalIgnoreCase) Then
            Return False
        End If

        Return query.IndexOf("\"c) < 0 AndAlso query.IndexOf("*"c) < 0 AndAlso query.IndexOf("?"c) < 0
    End Function

    ' The folder a file sits in, shown in its row.
    Private Shared Function FolderOf(ByVal fullPath As String) As String
        Try
            Return Path.GetDirectoryName(fullPath)
        Catch ex As Exception
            ' A path that cannot be split shows whole in the Location column.
            Return fullPath
        End Try
    End Function

    Private Shared Function SizeOf(ByVal hit As FileIndex.Hit) As String
        ' Folders have no size, so their Size cell is empty.
        If hit.IsFolder Then Return String.Empty

        Try
            Dim info As New FileInfo(hit.FullPath)
            If Not info.Exists Then Return String.Empty

            Dim length As Long = info.Length
            ' 1,023 bytes reads "1,023 B", 1,536 reads "2 KB", and 5,242,880 reads "5.0 MB".
            If length < 1024L Then Return length.ToString("N0") & " B"
            If length < 1048576L Then Return (length / 1024.0).ToString("N0") & " KB"
            If length < 1073741824L Then Return (length / 1048576.0).ToString("N1") & " MB"
            Return (length / 1073741824.0).ToString("N1") & " GB"
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ' Opens the selected row. With elevated set, an app that has an elevated
    ' form, or a program file, is run as administrator; anything else opens
    ' normally or is shown in Explorer. Paths are quoted in case they carry a space.
    Private Sub LaunchSelected(ByVal elevated As Boolean)
        If _results.SelectedItems.Count = 0 Then Return

        Dim tag As Object = _results.SelectedItems(0).Tag

        If TypeOf tag Is AppCatalog.AppEntry Then
            Dim app As AppCatalog.AppEntry = DirectCast(tag, AppCatalog.AppEntry)
            ' Ctrl+Enter only elevates an app that has an elevated form. Otherwise it opens
            ' normally and says so.
            Dim wantsAdmin As Boolean = elevated AndAlso app.ElevatedFile.Length > 0

            Try
                If wantsAdmin Then
                    Process.Start(New ProcessStartInfo(app.ElevatedFile, app.ElevatedArguments) With {.UseShellExecute = True, .Verb = "runas"})
                Else
                    ' Launch strings go to Explorer quoted, so paths with spaces and shell names
                    ' both reach it as one argument.
                    Process.Start(New ProcessStartInfo("explorer.exe", """" & app.Launch & """") With {.UseShellExecute = True})
                End If

                If wantsAdmin Then
                    _status.Text = "Started " & app.Name & " as administrator"
                ElseIf elevated Then
                    _status.Text = "Started " & app.Name & " — it has no elevated form, so Ctrl+Enter opened it normally"
                Else
                    _status.Text = "Started " & app.Name
                End If
            Catch ex As Exception
                _status.Text = "Could not start " & app.Name & ": " & ex.Message
            End Try

            Return
        End If

        ' A file: only an actual program gets to be run with rights. A document is
        ' revealed in its folder instead.
        Dim target As String = TargetForRow(tag)

        ' Only a program file is started. Enter on any other file, or without Ctrl, shows it in
        ' Explorer.
        If elevated AndAlso IsRunnable(target) Then
            Try
                ' UseShellExecute with the runas verb routes the exe through User Account Control.
                Process.Start(New ProcessStartInfo(target) With {.UseShellExecute = True, .Verb = "runas", .WorkingDirectory = FolderForRow(tag)})
                _status.Text = "Started " & Path.GetFileName(target) & " as administrator"
            Catch ex As Exception
                _status.Text = "Could not start that: " & ex.Message
            End Try
            Return
        End If

        ' This message stays unless RevealRow replaces it with an error.
        If elevated Then
            _status.Text = "Ctrl+Enter runs programs as administrator — this one is a document, so it is shown in Explorer instead."
        End If

        RevealRow(tag)
    End Sub

    ''' <summary>
    ''' Whether a file is a program that can be started. Scripts, installers,
    ''' consoles, Control Panel items and shortcuts count as runnable too.
    ''' </summary>
    Private Shared Function IsRunnable(ByVal target As String) As Boolean
        If target.Length = 0 Then Return False

        Try
            ' ToLowerInvariant makes the comparison ignore case. An invalid path counts as not
            ' runnable.
            Select Case Path.GetExtension(target).ToLowerInvariant()
                Case ".exe", ".msc", ".cpl", ".bat", ".cmd", ".msi", ".lnk"
                    Return True
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub OnResultActivated(ByVal sender As Object, ByVal e As EventArgs)
        ' Holding Ctrl during the double click asks for administrator rights.
        LaunchSelected((ModifierKeys And Keys.Control) = Keys.Control)
    End Sub

    Private Sub OnResultSelected(ByVal sender As Object, ByVal e As ListViewItemSelectionChangedEventArgs)
        ' Only when the event reports a selection landing
        If Not e.IsSelected Then Return

        If TypeOf e.Item.Tag Is AppCatalog.AppEntry Then
            Dim hit As AppCatalog.AppEntry = DirectCast(e.Item.Tag, AppCatalog.AppEntry)
            Dim asAdmin As String = If(hit.ElevatedFile.Length > 0, "   ·   Enter to open, Ctrl+Enter as administrator", "   ·   Enter to open")
            _status.Text = hit.Launch & asAdmin
            Return
        End If

        Dim fullPath As String = TryCast(e.Item.Tag, String)
        If Not String.IsNullOrEmpty(fullPath) Then
            _status.Text = fullPath & "   ·   Enter to show in Explorer, Ctrl+C to copy the path"
        End If
    End Sub

    Private Async Sub OnWindowLoad(ByVal sender As Object, ByVal e As EventArgs)
        ' The help is shown only after the first build, so its counts and timing are filled in.
        Await Rebuild()
        If Not Introduced() Then
            MarkIntroduced()
            ShowHelp()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the index from the file table - a full re-listing of the disk,
    ''' when asked for, or on startup.
    ''' The apps are collected in the background at the same time.
    '''
    ''' This can take a few seconds on a large disk, so nothing is allowed to
    ''' wait on it.
    ''' </summary>
    Private Async Function Rebuild() As Task
        Dim elevated As Boolean = FileIndex.IsElevated()
        Dim watch As Stopwatch = Nothing

        _elevated = elevated

        ' The apps and the file table are built independently. The apps are usable
        ' at once, so the search box is opened as soon as they are, long before a
        ' slow disk has finished handing its records over.
        _ready = False
        _appsReady = False
        _status.Text = If(elevated, "Reading the file table…", "Reading the app list…")
        ' Typing is blocked until the apps are built, and then reopened well before the index is
        ' ready.
        _input.Enabled = False

        watch = Stopwatch.StartNew()

        Try
            Dim token As System.Threading.CancellationToken = _cancel.Token
            ' The apps and the file table are built at the same time on pool threads.
            Dim buildApps As Task = Task.Run(Sub() _apps.Build())
            Dim buildIndex As Task = Task.Run(
                    Sub()
                        ' The old index is released even when not elevated, so a rebuild without
                        ' rights leaves it empty and never stale.
                        _index.Release()
                        If elevated Then _index.BuildAll(token)
                    End Sub, token)

            Await buildApps

            _appsReady = True
            _input.Enabled = True
            _input.Focus()
            ' The progress message is only needed when the index is still running after the apps
            ' are done.
            If Not buildIndex.IsCompleted Then
                BeginIndexProgress()
            End If

            Await buildIndex

            EndIndexProgress()
            watch.Stop()

            _ready = True
            _indexMilliseconds = watch.ElapsedMilliseconds
            _status.Text = String.Empty

            ' Text typed while the index was building is searched again against the full index.
            If _input.Text.Trim().Length > 0 Then
                RunSearch()
            Else
                ShowIdleHint()
            End If
        Catch ex As OperationCanceledException

        Catch ex As UnauthorizedAccessException
            _status.Text = ex.Message
        Catch ex As Exception
            _status.Text = "Indexing failed: " & ex.Message
        Finally
            ' The progress line stops on every way out, so it cannot write over a failure.
            EndIndexProgress()
        End Try
    End Function
    Private Async Sub OnQueryKey(sender As Object, e As KeyEventArgs)

        ' Right or End while a completion is selected accepts it. The caret jumps to the end and
        ' keeps the suggested text.
        If _input.SelectionLength > 0 AndAlso
                (e.KeyCode = Keys.Right OrElse e.KeyCode = Keys.End) Then
            _input.Select(_input.TextLength, 0)
            e.Handled = True
            e.SuppressKeyPress = True
            Return
        End If

        ' Left or Esc while a completion reaches the end rejects it. The text goes back to what
        ' was typed, under Suppress so no new search starts.
        If _input.SelectionLength > 0 AndAlso
        _input.SelectionStart + _input.SelectionLength = _input.TextLength AndAlso
             (e.KeyCode = Keys.Left OrElse e.KeyCode = Keys.Escape) Then

            Dim kept As String = _input.Typed
            _input.Suppress = True
            Try
                _input.Text = kept
                _input.Select(kept.Length, 0)
            Finally
                _input.Suppress = False
            End Try

            e.Handled = True
            e.SuppressKeyPress = True
            Return
        End If

        Select Case e.KeyCode

            Case Keys.F5
                ' Set before the Await. Once the handler yields, the key event has returned and
                ' later changes to e have no effect.
                e.Handled = True
                e.SuppressKeyPress = True
                Await Rebuild()

            Case Keys.Down
                If _results.Items.Count > 0 Then
                    _results.Focus()
                    ' Selecting the first row also puts its path or launch target in the status
                    ' line.
                    _results.Items(0).Selected = True
                End If
                e.Handled = True

            Case Keys.Enter
                If _results.Items.Count > 0 Then
                    _results.Items(0).Selected = True
                    LaunchSelected(e.Control)
                End If
                e.Handled = True
                e.SuppressKeyPress = True

            Case Keys.Escape
                ' Esc works in stages: it stops a running content search first, then clears the
                ' box, and only on an empty box closes the window.
                If _contentCancel IsNot Nothing Then
                    _contentCancel.Cancel()
                    _contentCancel = Nothing
                    _status.Text = "Stopped looking inside files."

                ElseIf _input.TextLength > 0 Then
                    _input.Clear()

                Else
                    Close()
                End If
                e.Handled = True
                e.SuppressKeyPress = True
        End Select
    End Sub
    Private Async Sub OnResultKey(sender As Object, e As KeyEventArgs)

        Select Case e.KeyCode

            Case Keys.F5
                e.Handled = True
                e.SuppressKeyPress = True
                Await Rebuild()

            Case Keys.Enter
                LaunchSelected(e.Control)
                e.Handled = True
                e.SuppressKeyPress = True

            ' In the list, Esc closes at once, without the box's staged behaviour.
            Case Keys.Escape
                Close()

            Case Keys.C
                ' Ctrl+C copies the path and Ctrl+Shift+C the name, matching the shortcuts shown
                ' in the row menu.
                If e.Control AndAlso _results.SelectedItems.Count > 0 Then
                    Dim row As ListViewItem = _results.SelectedItems(0)
                    If e.Shift Then
                        CopyToClipboard(row.Text, "name")
                    Else
                        CopyToClipboard(TargetForRow(row.Tag), "path")
                    End If
                    e.Handled = True
                    e.SuppressKeyPress = True
                End If

            Case Keys.Back
                ' The caret lands at the end of the box. The key is marked handled, so no
                ' character is deleted.
                _input.Focus()
                _input.SelectionStart = _input.TextLength
                e.Handled = True
        End Select
    End Sub
End Class
