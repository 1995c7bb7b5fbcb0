' Shows a card of six periodic maintenance tasks, each a colored row with a run button and a "Last
' Run" label, followed by a notice label and a flow panel of extra action buttons. Clicking a run
' button stores today's date under that task's key through AppSettings, then launches a tool
' through SystemToolsService. RefreshRows restyles every row from the stored dates, starts a
' background update count and lays the card out again. The layout switches between wide, narrow
' and stacked forms by card width. Launched tools get a floating hint from HintDialog, which
' CloseHintWhenToolExits closes once the tool's process and windows are gone.
Imports System.ComponentModel

Friend Class SystemUpkeepView
    Implements IRefreshableView

    ''' <summary>
    ''' Age threshold in days: StyleRow turns a row red once the days since its last run reach this
    ''' value. With 8, a weekly task stays green through day 7 and turns red on day 8; the 16 values
    ''' give twice-monthly tasks the same one-day margin.
    ''' </summary>
    Private Const RedDaysUpdate As Integer = 8
    Private Const RedDaysSoftware As Integer = 8
    Private Const RedDaysCleanup As Integer = 16
    Private Const RedDaysStore As Integer = 8
    Private Const RedDaysDefrag As Integer = 16
    Private Const RedDaysSecurity As Integer = 16

    ''' <summary>
    ''' Keys under which AppSettings stores each task's last-run date; renaming one orphans the
    ''' saved date for that task.
    ''' </summary>
    Private Const KeyUpdate As String = "MSUD"
    Private Const KeySoftware As String = "SOFTWAREUPGRADE"
    Private Const KeyCleanup As String = "CLEANER"
    Private Const KeyStore As String = "MSSTORE"
    Private Const KeyDefrag As String = "DEFRAG"
    Private Const KeySecurity As String = "SECURITY"

    ''' <summary>
    ''' While true, each RefreshRows snaps the view back to the top. RestartShowTimer sets it; it is
    ''' cleared when the show timer finishes or the user turns the mouse wheel.
    ''' </summary>
    Private _pendingScrollTop As Boolean
    ''' <summary>
    ''' True only while a Tab key press is being processed, so ScrollToControl follows keyboard
    ''' focus but ignores other focus changes.
    ''' </summary>
    Private _tabbing As Boolean

    ''' <summary>
    ''' Set once in the constructor on server editions; LayoutUpkeepCard reapplies it on every pass
    ''' so the Store row stays hidden.
    ''' </summary>
    Private _storeRowHidden As Boolean

    Private Const RowsTopGap As Integer = 10
    ''' <summary>
    ''' Top of the first row, captured once from the title label and then only rescaled in WndProc
    ''' on DPI changes, so later layouts don't depend on the title label's current position.
    ''' </summary>
    Private _rowsTop As Integer
    Private _rowsTopKnown As Boolean
    ''' <summary>
    ''' DPI in effect when _rowsTop was captured; WndProc scales _rowsTop by the ratio of the new
    ''' DPI to this one.
    ''' </summary>
    Private _dpiAtCapture As Integer = 96

    ''' <summary>
    ''' Count of available software updates; -1 means no count has been read yet, which keeps the
    ''' Software caption bare and its row single-line.
    ''' </summary>
    Private _updateCount As Integer = -1
    ''' <summary>
    ''' Reentrancy guard so only one background count runs at a time, including nested calls made
    ''' while a count is finishing.
    ''' </summary>
    Private _countingUpdates As Boolean

    Private Const SoftwareRowName As String = "Software Upgrades"

    ''' <summary>
    ''' Created at most once by SyncVendorButtonsAsync; a non-Nothing value also acts as the
    ''' "already added" flag.
    ''' </summary>
    Private _makerButton As Button
    Private _maker As VendorToolsService.Maker
    Private _makerMenu As ContextMenuStrip

    Private ReadOnly _vendorTips As New ToolTip()

    ''' <summary>
    ''' 50 ms ticks; ShowTimer_Tick stops after the sixth, so refresh plus scroll-to-top repeats for
    ''' about 300 ms after the view is shown.
    ''' </summary>
    Private WithEvents _showTimer As New Timer With {.Interval = 50}
    Private _showTicks As Integer
    ''' <summary>
    ''' Last card client width seen, so height-only size changes skip the relayout.
    ''' </summary>
    Private _lastCardWidth As Integer = -1

    ''' <summary>
    ''' Status colors for ApplyRowColors: a strong row fill behind white text, and a paler fill
    ''' behind the black button text.
    ''' </summary>
    Private Shared ReadOnly GreenRow As Color = Color.Green
    Private Shared ReadOnly GreenButtonBack As Color = Color.FromArgb(196, 232, 212)
    Private Shared ReadOnly RedRow As Color = Color.Red
    Private Shared ReadOnly RedButtonBack As Color = Color.FromArgb(255, 178, 178)
    ''' <summary>
    ''' Border drawn on buttons that also have a right-click action; ApplyRowColors sets it from row
    ''' status, but ApplyRightClickBorders runs later and overrides it.
    ''' </summary>
    Private Shared ReadOnly RightClickBorder As Color = Color.FromArgb(0, 120, 215)

    ''' <summary>
    ''' Single-instance windows: a second click restores and activates the existing window instead
    ''' of opening another.
    ''' </summary>
    Private _upgradesForm As SoftwareUpgradesForm
    Private _wingetForm As WinGetUpdatesForm
    Private _defragForm As DefragForm
    Private _cleanupMenu As ContextMenuStrip
    ''' <summary>
    ''' Token of the floating hint for the Software Upgrades window; the FormClosed handler passes
    ''' it to HintDialog.CloseFloating.
    ''' </summary>
    Private _upgradesHintToken As Object

    Public Sub New()
        InitializeComponent()

        ' The tooltip texts describe the left and right click actions handled by the Click and
        ' MouseUp handlers below.
        Dim wingetTip As New ToolTip()
        wingetTip.SetToolTip(ButtonWinGet, "Left click: open WinGet    |    Right click: Run WinGet (update all)")
        Dim restoreTip As New ToolTip()
        restoreTip.SetToolTip(ButtonSystemRestore, "Left click: create a ""IXRORIO | date"" restore point    |    Right click: System Protection settings")

        ' Items are rebuilt on every Opening event, so the right-click menu follows whichever
        ' cleanup tool is configured at that moment.
        _cleanupMenu = New ContextMenuStrip()
        AddHandler _cleanupMenu.Opening, AddressOf BuildCleanupMenu
        ButtonRunCleanup.ContextMenuStrip = _cleanupMenu

        ' Created in code and moved to index 0 so Setup is the first button in the action flow.
        Dim setupButton As New Button()
        setupButton.Text = "Setup"
        setupButton.Font = New Font("Segoe UI", 9.0!)
        setupButton.TabIndex = 0
        AddHandler setupButton.Click, Sub(s, e)
                                          Using setupDialog As New SetupForm()
                                              setupDialog.ShowDialog(Me)
                                          End Using
                                      End Sub
        FlowActions.Controls.Add(setupButton)
        FlowActions.Controls.SetChildIndex(setupButton, 0)
        ' Hovering a run button shows that task's recommendation in the notice label; leaving
        ' restores RecommendDefault.
        WireRecommendation(ButtonRunUpdate, "BriroVel recommends checking for Microsoft Updates once a week.")
        WireRecommendation(ButtonRunSoftware, "BriroVel recommends running Software Upgrades once a week.")
        WireRecommendation(ButtonRunCleanup, "BriroVel recommends running Disk Cleanup at least twice a month.")
        WireRecommendation(ButtonRunStore, "BriroVel recommends checking the Microsoft Store for app updates once a week.")
        WireRecommendation(ButtonRunDefrag, "BriroVel recommends defragging your device at least twice a month.")
        WireRecommendation(ButtonRunSecurity, "BriroVel recommends scanning your system at least twice a month.")

        LabelRestoreNotice.Tag = "theme:static"
        LabelRestoreNotice.TextAlign = ContentAlignment.MiddleLeft
        ' NoticePaint draws a border, an accent bar and a glyph over the label; the left padding
        ' set in LayoutUpkeepCard leaves room for them.
        AddHandler LabelRestoreNotice.Paint, AddressOf NoticePaint

        AddHandler CardUpkeep.Paint, AddressOf CardUpkeepPaint

        ' First attempt to add the maker help button; OnHandleCreated and OnVisibleChanged try
        ' again, and the early return in SyncVendorButtonsAsync keeps it to one button.
        SyncVendorButtonsAsync()

        ' Hidden, but its Top still anchors the first row in LayoutUpkeepCard.
        LabelUpkeepCardTitle.Visible = False

        ' On server editions the Store row and the WinGet button are removed from view.
        If DeviceInfoService.IsServerOs() Then
            _storeRowHidden = True
            RowStore.Visible = False
            ButtonWinGet.Visible = False
        End If

        ' Right anchoring and alignment suit the wide layout; LayoutRow resets both for the narrow
        ' and stacked forms.
        For Each timeLabel As Label In New Label() {LabelLastUpdate, LabelLastSoftware, LabelLastCleanup,
                                                     LabelLastStore, LabelLastDefrag, LabelLastSecurity}
            timeLabel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            timeLabel.TextAlign = ContentAlignment.MiddleRight
        Next
    End Sub

    ''' <summary>
    ''' The first full styling and layout runs here, once the controls are loaded.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        RefreshRows()
    End Sub

    ''' <summary>
    ''' The subscription to the shared ThemeManager event lives as long as the handle;
    ''' OnHandleDestroyed removes it so a destroyed view isn't called back.
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        AddHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged

        SyncVendorButtonsAsync()
    End Sub

    Protected Overrides Sub OnHandleDestroyed(ByVal e As EventArgs)
        DisposeMakerMenu()
        RemoveHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        MyBase.OnHandleDestroyed(e)
    End Sub

    ''' <summary>
    ''' Returning the current display location keeps the scroll position unchanged when a control
    ''' gets focus by mouse or code. Only Tab navigation scrolls the focused control into view.
    ''' </summary>
    Protected Overrides Function ScrollToControl(ByVal activeControl As Control) As Point
        If _tabbing Then Return MyBase.ScrollToControl(activeControl)
        Return DisplayRectangle.Location
    End Function

    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        ' Masking with 65535 keeps only the key code, so Shift+Tab is treated as Tab as well.
        If (CInt(keyData) And 65535) <> CInt(Keys.Tab) Then Return MyBase.ProcessDialogKey(keyData)
        _tabbing = True
        Try
            Return MyBase.ProcessDialogKey(keyData)
        Finally
            ' Cleared in Finally so a failure in the base handler can't leave scrolling unlocked.
            _tabbing = False
        End Try
    End Function

    ''' <summary>
    ''' Marks Software as run today unless it already is. The same-day check saves a settings write
    ''' and a full RefreshRows on every zero count after the first one.
    ''' </summary>
    Private Sub MarkSoftwareCurrent()
        Dim last = AppSettings.GetUpkeepLastRun(KeySoftware)
        If last.HasValue AndAlso last.Value.Date = Date.Today Then Return
        RecordRun(KeySoftware)
    End Sub

    ''' <summary>
    ''' Caption candidates, longest first. With a count of 3 they are "Software Upgrades (3
    ''' Available)", "Software Upgrades (3)" and "Software Upgrades"; with 0 the suffixes become "
    ''' (None Available)" and " (None)"; before any count exists only the bare name is returned.
    ''' </summary>
    Private Function SoftwareCaptions() As String()
        If _updateCount < 0 Then Return {SoftwareRowName}

        Dim availableSuffix As String
        Dim noneSuffix As String
        If _updateCount = 0 Then
            availableSuffix = " (None Available)"
            noneSuffix = " (None)"
        Else
            availableSuffix = " (" & _updateCount.ToString() & " Available)"
            noneSuffix = " (" & _updateCount.ToString() & ")"
        End If
        Return {SoftwareRowName & availableSuffix, SoftwareRowName & noneSuffix, SoftwareRowName}
    End Function

    ''' <summary>
    ''' In stacked layout with a known count, shows the name and the count on two lines. Otherwise
    ''' it picks the first candidate whose measured width fits in the label width less 4 px, and
    ''' falls back to the bare name. A zero width means the label isn't laid out yet, so the text is
    ''' left alone. Text is assigned only when it changes, which avoids needless repaints.
    ''' </summary>
    Private Sub FitSoftwareCaption(Optional ByVal nameLines As Integer = 1)
        Dim textWidth As Integer = LabelTaskSoftware.Width
        If textWidth <= 0 Then Return

        If nameLines >= 2 AndAlso Not _updateCount < 0 Then
            Dim countText As String = If(_updateCount = 0, "(None Available)", "(" & _updateCount.ToString() & " Available)")
            Dim twoLine As String = SoftwareRowName & vbCrLf & countText
            If LabelTaskSoftware.Text <> twoLine Then LabelTaskSoftware.Text = twoLine
            Return
        End If

        Dim chosen As String = SoftwareRowName
        For Each candidate As String In SoftwareCaptions()
            If TextRenderer.MeasureText(candidate, LabelTaskSoftware.Font).Width <= textWidth - 4 Then
                chosen = candidate
                Exit For
            End If
        Next
        If LabelTaskSoftware.Text <> chosen Then LabelTaskSoftware.Text = chosen
    End Sub

    ''' <summary>
    ''' A new count can change the Software caption and, in stacked layout, the row's height, so the
    ''' whole card is laid out again.
    ''' </summary>
    Private Sub ApplyUpdateCount()
        LayoutUpkeepCard()
    End Sub

    ''' <summary>
    ''' Gives the visible action buttons consecutive tab indexes in flow order and skips hidden
    ''' ones, such as WinGet on servers.
    ''' </summary>
    Private Sub RenumberActionTabOrder()
        Dim index As Integer = 0
        For i As Integer = 0 To FlowActions.Controls.Count - 1
            Dim ctrl As Control = FlowActions.Controls(i)
            If Not ctrl.Visible Then Continue For
            ctrl.TabIndex = index
            index += 1
        Next
    End Sub

    ''' <summary>
    ''' Adds a "&lt;maker&gt; Help" button when VendorToolsService reports the machine's maker. Any
    ''' exception from that lookup counts as no maker. Once the button exists, later calls return at
    ''' once, so the optional argument doesn't change the result.
    ''' </summary>
    Private Sub SyncVendorButtonsAsync(Optional ByVal refreshRequested As Boolean = False)
        If _makerButton IsNot Nothing Then Return

        Try
            _maker = VendorToolsService.ThisMachineMaker()
        Catch ex As Exception
            _maker = Nothing
        End Try
        If _maker Is Nothing Then Return

        _makerButton = New Button With {
            .Text = _maker.DisplayName & " Help",
            .Font = New Font("Segoe UI", 9.0!),
            .Size = New Size(150, 36)
        }
        AddHandler _makerButton.Click, Sub(sender, e)
                                           MakerHelpClicked()
                                       End Sub
        _vendorTips.SetToolTip(_makerButton, "Support for your " & _maker.DisplayName & " computer")
        FlowActions.Controls.Add(_makerButton)
        ThemeManager.Apply(_makerButton)
        ' This keeps Calsarex Tools as the last action after the maker button is added.
        FlowActions.Controls.SetChildIndex(ButtonMelmeRio, FlowActions.Controls.Count - 1)
        ' Adding the button and moving the last action change the flow order, so tab indexes and
        ' the card layout are recomputed.
        RenumberActionTabOrder()
        LayoutUpkeepCard()
    End Sub

    ''' <summary>
    ''' Asks before leaving the app; a Yes opens the app download page when the maker offers the
    ''' app, otherwise the support site.
    ''' </summary>
    Private Sub OfferTheWebsiteInstead(ByVal reason As String)
        Dim offer As DialogResult = MessageBox.Show(Me,
            reason & vbCrLf & vbCrLf & "Would you like to open " & _maker.DisplayName & "'s website to get it there?",
            _maker.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If offer <> DialogResult.Yes Then Return

        If _maker.CanOfferApp Then
            VendorToolsService.OpenAppDownload(_maker)
        Else
            VendorToolsService.OpenSupportSite(_maker)
        End If
    End Sub

    ''' <summary>
    ''' Builds a new menu on each click and disposes the previous one. A Nothing app means no
    ''' installed maker app was found, so "Open" leads to OfferMakerApp instead of launching. The
    ''' Open item is left out when the name is empty. The menu opens upward from the button's
    ''' top-left corner.
    ''' </summary>
    Private Sub ShowMakerMenu(ByVal app As VendorToolsService.VendorTool)
        DisposeMakerMenu()

        _makerMenu = New ContextMenuStrip()
        Dim appName As String = If(app IsNot Nothing, app.Name, _maker.AppName)
        If appName.Length > 0 Then
            Dim openApp As ToolStripItem = _makerMenu.Items.Add("Open " & appName)
            AddHandler openApp.Click, Sub(sender, e)
                                          If app Is Nothing Then
                                              OfferMakerApp()
                                              Return
                                          End If
                                          VendorToolsService.Launch(app)
                                      End Sub
        End If

        Dim openSupport As ToolStripItem = _makerMenu.Items.Add("Open " & _maker.DisplayName & "'s Support Site")
        AddHandler openSupport.Click, Sub(sender, e) VendorToolsService.OpenSupportSite(_maker)

        _makerMenu.Show(_makerButton, New Point(0, 0), ToolStripDropDownDirection.AboveRight)
    End Sub

    ''' <summary>
    ''' Errors from Dispose are ignored; the field is always cleared so the next menu starts fresh.
    ''' </summary>
    Private Sub DisposeMakerMenu()
        If _makerMenu Is Nothing Then Return
        Try : _makerMenu.Dispose() : Catch : End Try
        _makerMenu = Nothing
    End Sub

    ''' <summary>
    ''' Each tick repeats RefreshRows and the scroll to the top while the layout settles after the
    ''' view appears. Polling stops early if the view is hidden or disposed, and otherwise stops
    ''' after the sixth tick, which also ends the pending scroll.
    ''' </summary>
    Private Sub ShowTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _showTimer.Tick
        If IsDisposed OrElse Not Visible Then
            _showTimer.Stop()
            Return
        End If
        _showTicks += 1
        RefreshRows()
        AutoScrollPosition = New Point(0, 0)
        If _showTicks >= 6 Then
            _showTimer.Stop()
            _pendingScrollTop = False
        End If
    End Sub

    ''' <summary>
    ''' Resets the tick count and restarts the timer even if it is running, so every new show gets
    ''' all six ticks.
    ''' </summary>
    Private Sub RestartShowTimer()
        _showTicks = 0
        _pendingScrollTop = True
        _showTimer.Stop()
        _showTimer.Start()
    End Sub

    ''' <summary>
    ''' Scrolling with the wheel cancels the pending scroll-to-top, so the timer can't pull the view
    ''' back while the user scrolls.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        _pendingScrollTop = False
        _showTimer.Stop()
        MyBase.OnMouseWheel(e)
    End Sub

    ''' <summary>
    ''' Each time the view becomes visible it starts the refresh burst (once a handle exists) and
    ''' tries again to add the maker button.
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Not Visible Then Return
        If IsHandleCreated Then RestartShowTimer()
        SyncVendorButtonsAsync(True)
    End Sub

    Private Sub OnThemeChanged()
        RefreshRows()
    End Sub

    Private Sub SystemUpkeepView_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        RefreshRows()
    End Sub

    Private Sub CardUpkeep_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CardUpkeep.SizeChanged
        ' Row positions depend only on the card's width, so height-only changes are ignored.
        If CardUpkeep.ClientSize.Width = _lastCardWidth Then Return
        _lastCardWidth = CardUpkeep.ClientSize.Width
        RefreshRows()
    End Sub

    ''' <summary>
    ''' Positions the task rows, the notice and the action flow inside the card. Widths of 640 px
    ''' and above give the wide form, 520 to 639 the narrow form, and below 520 the stacked form. It
    ''' returns early if RootLayout has fewer than two row styles or the card has no width yet.
    ''' </summary>
    Private Sub LayoutUpkeepCard()
        If RootLayout.RowStyles.Count < 2 OrElse CardUpkeep.ClientSize.Width <= 0 Then Return

        Dim narrow As Boolean = CardUpkeep.ClientSize.Width < 640
        Dim stacked As Boolean = CardUpkeep.ClientSize.Width < 520

        ' One text line's height in the current font. lastW, one line plus 4 units, is the height
        ' of every name and time label.
        Dim textLine As Integer = TextRenderer.MeasureText("Ag", LabelTaskUpdate.Font).Height
        Dim lastW As Integer = textLine + LogicalToDeviceUnits(4)
        ' Example at 96 DPI with textLine 16: lastW 20 and buttonH max(35, 28) = 35. A row is then
        ' 51 px wide (max(35+16, 20+16)), 56 px narrow (16 + 2×20) and 105 px stacked (16 + 40 + 8
        ' + 35 + 6).
        Dim buttonH As Integer = Math.Max(LogicalToDeviceUnits(35), textLine + LogicalToDeviceUnits(12))
        Dim rowH As Integer = LogicalToDeviceUnits(16)

        Dim naturalRowH As Integer
        If stacked Then
            naturalRowH = rowH + lastW * 2 + LogicalToDeviceUnits(8) + buttonH + LogicalToDeviceUnits(6)
        ElseIf narrow Then
            naturalRowH = rowH + lastW * 2
        Else
            naturalRowH = Math.Max(buttonH + rowH, lastW + rowH)
        End If

        Dim gap As Integer = LogicalToDeviceUnits(6)
        ' Leaves 8 px on each side of the rows, with a floor of 120 px.
        Dim rowW As Integer = Math.Max(120, CardUpkeep.ClientSize.Width - 16)
        Dim leftMargin As Integer = 20

        ' These four arrays are parallel: index i must name the same task in each, since LayoutRow
        ' receives their elements together.
        Dim rows() As Panel = {RowUpdate, RowSoftware, RowStore, RowCleanup, RowDefrag, RowSecurity}
        Dim runButtons() As Button = {ButtonRunUpdate, ButtonRunSoftware, ButtonRunStore, ButtonRunCleanup,
                                      ButtonRunDefrag, ButtonRunSecurity}
        Dim nameLabels() As Label = {LabelTaskUpdate, LabelTaskSoftware, LabelTaskStore, LabelTaskCleanup,
                                     LabelTaskDefrag, LabelTaskSecurity}
        Dim timeLabels() As Label = {LabelLastUpdate, LabelLastSoftware, LabelLastStore, LabelLastCleanup,
                                     LabelLastDefrag, LabelLastSecurity}

        ' Captured only on the first layout; after that only WndProc changes _rowsTop.
        If Not _rowsTopKnown Then
            _rowsTop = LabelUpkeepCardTitle.Top + LogicalToDeviceUnits(RowsTopGap)
            _dpiAtCapture = DeviceDpi
            _rowsTopKnown = True
        End If
        Dim y As Integer = _rowsTop
        For i As Integer = 0 To rows.Length - 1
            ' Every row except Store is always visible; Visible is assigned only when it differs,
            ' to avoid extra layout events.
            Dim rowVisible As Boolean = rows(i) IsNot RowStore OrElse Not _storeRowHidden
            If rows(i).Visible <> rowVisible Then rows(i).Visible = rowVisible
            If Not rowVisible Then Continue For

            Dim nameLines As Integer = 1
            ' In stacked form with a known count, the Software row takes a second name line,
            ' adding lastW to its height (105 becomes 125 in the example above).
            If stacked AndAlso rows(i) Is RowSoftware AndAlso Not _updateCount < 0 Then nameLines = 2
            Dim rowHeight As Integer = naturalRowH
            If nameLines = 2 Then rowHeight += lastW
            rows(i).SetBounds(8, y, rowW, rowHeight)
            LayoutRow(rows(i), runButtons(i), nameLabels(i), timeLabels(i), narrow, stacked, nameLines, lastW, buttonH)
            If rows(i) Is RowSoftware Then FitSoftwareCaption(nameLines)
            ' Each row starts gap pixels below the bottom of the previous visible row, so a hidden
            ' Store row leaves no hole.
            y = rows(i).Bottom + gap
        Next

        ' The 44 px left padding clears the accent bar and glyph drawn by NoticePaint. The height
        ' is measured with word wrap at the padded width and is at least 40 px.
        LabelRestoreNotice.Padding = New Padding(44, 11, 14, 11)
        LabelRestoreNotice.TextAlign = ContentAlignment.MiddleLeft
        LabelRestoreNotice.SetBounds(leftMargin, y + 14, rowW - (leftMargin - 8), LabelRestoreNotice.Height)
        Dim noticeTextW As Integer = Math.Max(40, LabelRestoreNotice.Width - LabelRestoreNotice.Padding.Horizontal)
        Dim noticeNeed As Integer = TextRenderer.MeasureText(LabelRestoreNotice.Text, LabelRestoreNotice.Font,
            New Size(noticeTextW, Integer.MaxValue), TextFormatFlags.WordBreak).Height
        LabelRestoreNotice.Height = Math.Max(40, noticeNeed + LabelRestoreNotice.Padding.Vertical)
        ApplyNoticeStyle()

        Dim actionH As Integer = buttonH
        ' Stacked buttons use the stacked size constants, capped at the row width less 20 (at
        ' least 60); the other forms use 146 px wide buttons as tall as the row buttons.
        Dim minButtonW As Integer = Math.Min(StackedButtonWidth, Math.Max(60, rowW - 20))
        Dim btnW As Integer = If(stacked, minButtonW, 146)
        Dim btnH As Integer = If(stacked, StackedButtonHeight, actionH)
        For Each actionBtn As Control In FlowActions.Controls
            actionBtn.Size = New Size(btnW, btnH)
            actionBtn.Margin = New Padding(3)
        Next

        Dim shownActions As Integer = 0
        For Each ctrl As Control In FlowActions.Controls
            If ctrl.Visible Then shownActions += 1
        Next
        ' At least one column, even when every action is hidden.
        shownActions = Math.Max(1, shownActions)

        Dim actionsTop As Integer = LabelRestoreNotice.Bottom + 14
        Dim actionW As Integer = btnW + 6
        Dim actionAreaW As Integer = 8 + rowW
        Dim subMargin As Integer = If(narrow OrElse stacked, 8, leftMargin - 3)
        Dim actionMaxW As Integer = Math.Max(actionW, actionAreaW - subMargin)
        ' Example: rowW 800 in wide form gives actionW 152, an area of 808 and a margin of 17, so
        ' 791 \ 152 = 5 columns, capped at the number of visible buttons, for a flow width of 760.
        Dim cols As Integer = Math.Max(1, Math.Min(shownActions, actionMaxW \ actionW))
        Dim actionsWidth As Integer = cols * actionW

        ' In the narrow and stacked forms the column block is centered under the rows.
        If narrow OrElse stacked Then subMargin = 8 + Math.Max(0, (rowW - actionsWidth) \ 2)
        FlowActions.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        FlowActions.SetBounds(subMargin, actionsTop, actionsWidth, FlowActions.Height)
        ' PerformLayout places the buttons now, so the bottom edges read below reflect the new
        ' sizes.
        FlowActions.PerformLayout()
        Dim actionsBottom As Integer = 0
        For Each shown As Control In FlowActions.Controls
            If shown.Visible Then actionsBottom = Math.Max(actionsBottom, shown.Bottom + shown.Margin.Bottom)
        Next
        ' The flow's height fits its lowest visible button plus margin, at least 42 px.
        FlowActions.Height = Math.Max(42, actionsBottom)

        CardUpkeep.Invalidate()
    End Sub

    ''' <summary>
    ''' Lays out one row's button and labels inside its panel. "centered" receives the stacked flag,
    ''' and textLine receives the label height lastW. Centered puts the name, time and button in a
    ''' vertical column; narrow puts a 78 px button on the left beside two text lines; wide puts a
    ''' 146 px button, a name at x 215, and a right-aligned time label 180 px wide that starts 192
    ''' px from the right edge.
    ''' </summary>
    Private Shared Sub LayoutRow(ByVal rowPanel As Panel, ByVal runButton As Button, ByVal nameLabel As Label,
                                 ByVal lastLabel As Label, ByVal narrow As Boolean, ByVal centered As Boolean,
                                 ByVal nameLines As Integer, ByVal textLine As Integer, ByVal buttonHeight As Integer)
        Dim panelW As Integer = rowPanel.ClientSize.Width
        lastLabel.Visible = True
        ' Ellipsis is used only on a single line, so the two-line Software caption isn't cut.
        nameLabel.AutoEllipsis = (nameLines = 1)

        If centered Then
            Dim centerW As Integer = Math.Max(60, panelW - 20)
            Dim nameHeight As Integer = textLine * Math.Max(1, nameLines)
            nameLabel.TextAlign = ContentAlignment.MiddleCenter
            nameLabel.SetBounds(10, 8, centerW, nameHeight)
            lastLabel.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            lastLabel.TextAlign = ContentAlignment.MiddleCenter
            lastLabel.SetBounds(10, 8 + nameHeight, centerW, textLine)
            Dim btnW As Integer = Math.Min(180, centerW)
            runButton.SetBounds((panelW - btnW) \ 2, lastLabel.Bottom + 8, btnW, buttonHeight)
        ElseIf narrow Then
            nameLabel.TextAlign = ContentAlignment.MiddleLeft
            Dim timesH As Integer = textLine * 2
            ' The button is vertically centered against the two text lines and is at least as tall
            ' as them less 8.
            runButton.SetBounds(10, Math.Max(8, (rowPanel.ClientSize.Height - timesH) \ 2), 78,
                                Math.Max(buttonHeight, timesH - 8))
            Dim txtW As Integer = Math.Max(60, panelW - 96 - 8)
            nameLabel.SetBounds(96, 8, txtW, textLine)
            lastLabel.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            lastLabel.TextAlign = ContentAlignment.MiddleLeft
            lastLabel.SetBounds(96, nameLabel.Bottom, txtW, textLine)
        Else
            nameLabel.TextAlign = ContentAlignment.MiddleLeft
            runButton.SetBounds(12, Math.Max(6, (rowPanel.ClientSize.Height - buttonHeight) \ 2), 146, buttonHeight)
            Dim lastRight As Integer = Math.Max(0, panelW - 192)
            ' The name gets at least 120 px, even if that overlaps the time label on tight widths.
            Dim nameW As Integer = Math.Max(120, lastRight - 12 - 215)
            Dim nameTop As Integer = Math.Max(4, (rowPanel.ClientSize.Height - textLine) \ 2)
            nameLabel.SetBounds(215, nameTop, nameW, textLine)
            lastLabel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            lastLabel.TextAlign = ContentAlignment.MiddleRight
            lastLabel.SetBounds(lastRight, nameTop, 180, textLine)
        End If
        rowPanel.Invalidate()
    End Sub

    ''' <summary>
    ''' Entry point for the host: refreshes at once and then repeats briefly through the show timer.
    ''' </summary>
    Friend Sub RefreshView() Implements IRefreshableView.RefreshView
        RefreshRows()
        RestartShowTimer()
    End Sub

    Private Sub ButtonRunUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonRunUpdate.Click
        RecordRun(KeyUpdate)
        Dim updateHint = HintDialog.ShowWindowsUpdateHint(Me, True)
        SystemToolsService.CheckForWindowsUpdates()
        ' Settings opens in a separate process, so the hint is tracked by the window process name
        ' rather than by a handle.
        CloseHintWhenToolExits(Nothing, "SystemSettings", updateHint)
    End Sub

    ''' <summary>
    ''' Undoes the minimize done when a child window opened, unless the main window is already gone.
    ''' </summary>
    Private Sub RestoreMainWindow(ByVal main As Form, ByVal priorState As FormWindowState)
        If main Is Nothing OrElse main.IsDisposed Then Return
        main.WindowState = priorState
        main.Activate()
    End Sub

    ''' <summary>
    ''' Polls every 600 ms for the launched tool, by its process or by a visible window of the
    ''' process name, and closes the hint after the tool goes away. Each call has its own timer and
    ''' counters captured by the lambda, so several tools can be tracked at once. It does nothing
    ''' when given neither a process nor a name.
    ''' </summary>
    Private Sub CloseHintWhenToolExits(ByVal proc As Process, ByVal processName As String, ByVal token As Object)
        If proc Is Nothing AndAlso String.IsNullOrWhiteSpace(processName) Then Return

        Dim poller As New Timer With {.Interval = 600}
        Dim everSeen As Boolean = False
        Dim gone As Integer = 0
        Dim ticks As Integer = 0
        AddHandler poller.Tick, Sub(s, e)
                                    ticks += 1
                                    Dim hasProcess As Boolean = False
                                    ' Any exception from HasExited counts as the process not
                                    ' running.
                                    Try : hasProcess = proc IsNot Nothing AndAlso Not proc.HasExited : Catch : End Try
                                    Dim toolVisible As Boolean = hasProcess OrElse ProcessWindows.HasVisibleWindow(processName)
                                    If toolVisible Then
                                        everSeen = True
                                        gone = 0
                                    Else
                                        gone += 1
                                    End If
                                    Dim consentUp As Boolean = False
                                    If Not toolVisible Then
                                        ' While a process named consent, the Windows elevation
                                        ' prompt, is running, the absence count is reset, so an
                                        ' elevation prompt isn't taken for the tool having closed.
                                        Try : consentUp = System.Diagnostics.Process.GetProcessesByName("consent").Length > 0 : Catch : End Try
                                    End If
                                    If consentUp Then gone = 0
                                    ' After the tool has been seen, 5 ticks in a row without it
                                    ' (about 3 s) close the hint and release the process.
                                    If everSeen AndAlso gone >= 5 Then
                                        poller.Stop()
                                        poller.Dispose()
                                        If proc IsNot Nothing Then proc.Dispose()
                                        HintDialog.CloseFloating(token)
                                    ElseIf Not everSeen AndAlso ticks >= 100 Then
                                        poller.Stop()
                                        poller.Dispose()
                                        If proc IsNot Nothing Then proc.Dispose()
                                    End If
                                End Sub
        poller.Start()
    End Sub

    Private Sub ButtonRunSoftware_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonRunSoftware.Click
        OpenSoftwareUpgrades()
    End Sub

    ''' <summary>
    ''' Also called from outside the view. The run is recorded and the hint shown even when an
    ''' existing window is only brought back to the front.
    ''' </summary>
    Friend Sub OpenSoftwareUpgrades()
        RecordRun(KeySoftware)
        _upgradesHintToken = HintDialog.ShowSoftwareUpgradesHint(Me, True)
        If _upgradesForm IsNot Nothing AndAlso Not _upgradesForm.IsDisposed Then
            If _upgradesForm.WindowState = FormWindowState.Minimized Then _upgradesForm.WindowState = FormWindowState.Normal
            _upgradesForm.Activate()
            Return
        End If

        _upgradesForm = New SoftwareUpgradesForm()
        Dim ownerForm As Form = FindForm()
        ' The owner's window state is saved before minimizing, so the close handler can restore
        ' it.
        Dim priorState As FormWindowState = If(ownerForm Is Nothing, FormWindowState.Normal, ownerForm.WindowState)
        AddHandler _upgradesForm.FormClosed, Sub(s, ev)
                                                 HintDialog.CloseFloating(_upgradesHintToken)
                                                 ' Closing the upgrades window re-counts available
                                                 ' updates, since upgrades may have been installed.
                                                 RefreshUpdateCountAsync()
                                                 RestoreMainWindow(ownerForm, priorState)
                                             End Sub
        If ownerForm IsNot Nothing Then
            _upgradesForm.StartPosition = FormStartPosition.Manual
            ' Centers the window over its owner; Math.Max keeps it from starting above or left of
            ' the owner when it is larger.
            _upgradesForm.Location = New Point(
                ownerForm.Left + Math.Max(0, (ownerForm.Width - _upgradesForm.Width) \ 2),
                ownerForm.Top + Math.Max(0, (ownerForm.Height - _upgradesForm.Height) \ 2))
        End If
        _upgradesForm.Show()
        ' The owner is minimized only after Show, so the new window is already open when the main
        ' one goes down.
        If ownerForm IsNot Nothing Then ownerForm.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Offers the cleanup tools other than the configured one: classic Disk Cleanup unless it is
    ''' configured, Storage Sense unless it is configured, then any detected third-party cleaners.
    ''' </summary>
    Private Sub BuildCleanupMenu(ByVal sender As Object, ByVal e As CancelEventArgs)
        _cleanupMenu.Items.Clear()
        If Not SystemToolsService.ConfiguredCleanupIsClassicDiskCleanup() Then
            Dim classicDisk As New ToolStripMenuItem("Disk Cleanup")
            AddHandler classicDisk.Click,
                Sub(s, ev)
                    RecordRun(KeyCleanup)
                    Dim hintToken = HintDialog.ShowWindowsDiskCleanupHint(Me, True)
                    CloseHintWhenToolExits(SystemToolsService.RunDiskCleanup(), "cleanmgr", hintToken)
                End Sub
            _cleanupMenu.Items.Add(classicDisk)
        End If

        If Not SystemToolsService.ConfiguredCleanupIsStorageSense() Then
            Dim storageSense As New ToolStripMenuItem("Storage Sense")
            AddHandler storageSense.Click,
                Sub(s, ev)
                    RecordRun(KeyCleanup)
                    Dim hintToken = HintDialog.ShowDeviceCleanupHint(Me, True)
                    SystemToolsService.OpenTemporaryFilesSettings()
                    CloseHintWhenToolExits(Nothing, "SystemSettings", hintToken)
                End Sub
            _cleanupMenu.Items.Add(storageSense)
        End If

        AddDetectedCleaners()
    End Sub

    Private Sub AddDetectedCleaners()
        Dim cleaners = SystemToolsService.AlternateCleanupTools()
        If cleaners.Count = 0 Then Return
        ' A separator is added only when built-in items come before the detected cleaners.
        If _cleanupMenu.Items.Count > 0 Then _cleanupMenu.Items.Add(New ToolStripSeparator())
        For Each cleaner In cleaners
            ' Per-item copy of the path for the Click lambda.
            Dim path As String = cleaner
            Dim item As New ToolStripMenuItem(AppScanService.DescribeCleaner(path))
            AddHandler item.Click,
                Sub(s, ev)
                    RecordRun(KeyCleanup)
                    Dim hintToken As Object = Nothing
                    ' Only the two listed tool kinds have a hint; for others the token stays
                    ' Nothing.
                    Select Case SystemToolsService.CleanupKindFor(path)
                        Case SystemToolsService.CleanupToolKind.CCleanerV7
                            hintToken = HintDialog.ShowCCleanerV7Hint(Me, True)
                        Case SystemToolsService.CleanupToolKind.CCleanerPortableV6
                            hintToken = HintDialog.ShowCCleanerPortableV6Hint(Me, True)
                    End Select
                    Dim launched = SystemToolsService.LaunchConfiguredTool(path)
                    ' The tool's file name without extension serves as the process name for window
                    ' polling.
                    CloseHintWhenToolExits(launched, System.IO.Path.GetFileNameWithoutExtension(path), hintToken)
                End Sub
            _cleanupMenu.Items.Add(item)
        Next
    End Sub

    Private Sub ButtonRunCleanup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonRunCleanup.Click
        RecordRun(KeyCleanup)
        Dim cleanupHint As Object
        ' The hint matches the configured cleanup tool; any unlisted kind gets the classic Disk
        ' Cleanup hint.
        Select Case SystemToolsService.ConfiguredCleanupKind()
            Case SystemToolsService.CleanupToolKind.CCleanerV7
                cleanupHint = HintDialog.ShowCCleanerV7Hint(Me, True)
            Case SystemToolsService.CleanupToolKind.CCleanerPortableV6
                cleanupHint = HintDialog.ShowCCleanerPortableV6Hint(Me, True)
            Case SystemToolsService.CleanupToolKind.SystemStorage
                cleanupHint = HintDialog.ShowDeviceCleanupHint(Me, True)
            Case Else
                cleanupHint = HintDialog.ShowWindowsDiskCleanupHint(Me, True)
        End Select
        Dim cleanupProcess As String = SystemToolsService.ConfiguredCleanupProcessName()
        CloseHintWhenToolExits(SystemToolsService.RunConfiguredDiskCleanup(), cleanupProcess, cleanupHint)
    End Sub

    Private Sub ButtonRunDefrag_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonRunDefrag.Click
        RecordRun(KeyDefrag)
        Dim defragHint = HintDialog.ShowDefragmentHint(Me, True)
        Dim defragProcess As String = SystemToolsService.ConfiguredDefragProcessName()
        CloseHintWhenToolExits(SystemToolsService.RunConfiguredDefrag(), defragProcess, defragHint)
    End Sub

    ''' <summary>
    ''' A right click opens the in-app defrag window instead of the configured tool, and minimizes
    ''' the main window until that window closes.
    ''' </summary>
    Private Sub ButtonRunDefrag_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ButtonRunDefrag.MouseUp
        If e.Button <> System.Windows.Forms.MouseButtons.Right Then Return
        RecordRun(KeyDefrag)

        If _defragForm IsNot Nothing AndAlso Not _defragForm.IsDisposed Then
            If _defragForm.WindowState = FormWindowState.Minimized Then _defragForm.WindowState = FormWindowState.Normal
            _defragForm.Activate()
            Return
        End If

        Dim ownerForm As Form = FindForm()
        Dim priorState As FormWindowState = If(ownerForm Is Nothing, FormWindowState.Normal, ownerForm.WindowState)
        Dim defragHint = HintDialog.ShowDefragToolHint(Me, True)
        _defragForm = New DefragForm()
        _defragForm.StartPosition = FormStartPosition.CenterScreen
        AddHandler _defragForm.FormClosed, Sub(s, ev)
                                               ' Clearing the field lets the next right click
                                               ' create a new window.
                                               _defragForm = Nothing
                                               HintDialog.CloseFloating(defragHint)
                                               If ownerForm IsNot Nothing AndAlso Not ownerForm.IsDisposed Then
                                                   ownerForm.WindowState = priorState
                                                   ownerForm.Activate()
                                               End If
                                           End Sub
        If ownerForm IsNot Nothing Then ownerForm.WindowState = FormWindowState.Minimized
        _defragForm.Show()
        _defragForm.Activate()
    End Sub

    Private Sub ButtonRunSecurity_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonRunSecurity.Click
        RecordRun(KeySecurity)
        Dim securityHint = HintDialog.ShowSecurityHint(Me, True)
        Dim securityProcess As String = SystemToolsService.ConfiguredSecurityProcessName()
        CloseHintWhenToolExits(SystemToolsService.RunConfiguredSecurity(), securityProcess, securityHint)
    End Sub

    ''' <summary>
    ''' Creates a restore point named with the date prefix on a worker thread. The button is
    ''' disabled meanwhile so it can't be started twice.
    ''' </summary>
    Private Async Sub ButtonSystemRestore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonSystemRestore.Click
        Dim daySuffix As String = "IXRORIO | " & DateTime.Now.ToString("MM/dd/yyyy")
        Dim originalText As String = ButtonSystemRestore.Text
        ButtonSystemRestore.Enabled = False
        ButtonSystemRestore.Text = "Creating…"
        Dim outcome As SystemToolsService.RestorePointResult = Await Task.Run(Function() SystemToolsService.CreateRestorePoint(daySuffix))
        ' The view may be disposed while the work runs, so the controls are left alone in that
        ' case.
        If IsDisposed Then Return
        ButtonSystemRestore.Text = originalText
        ButtonSystemRestore.Enabled = True

        ' Created and AlreadyCreatedToday get their own messages; every other result is reported
        ' as System Protection being off.
        Select Case outcome
            Case SystemToolsService.RestorePointResult.Created
                MessageBox.Show(FindForm(), $"A System Restore point named ""{daySuffix}"" was created.",
                                "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case SystemToolsService.RestorePointResult.AlreadyCreatedToday
                MessageBox.Show(FindForm(), "Failed — a System Restore point was already created on this PC in the last 24 hours. Windows only allows one restore point per 24 hours, so please wait 24 hours before creating another.",
                                "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case Else
                MessageBox.Show(FindForm(), "Couldn't create a System Restore point. Make sure System Protection is turned on for your system drive (right-click System Restore to open its settings), then try again.",
                                "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Select
    End Sub

    Private Sub ButtonSystemRestore_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ButtonSystemRestore.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then SystemToolsService.OpenSystemRestore()
    End Sub

    Private Async Sub ButtonRunStore_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ButtonRunStore.MouseUp
        If e.Button <> System.Windows.Forms.MouseButtons.Right Then Return
        ' Ignores a right button released outside the button.
        If Not ButtonRunStore.ClientRectangle.Contains(e.Location) Then Return

        Dim answer As DialogResult = MessageBox.Show(Me,
            "Repair the Microsoft Store?" & vbCrLf & vbCrLf &
            "This resets the Store cache, which clears up most download and app problems. It takes a moment, and the Store may open when it finishes.",
            "Repair Microsoft Store", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If answer <> DialogResult.Yes Then Return

        Dim originalCursor As Cursor = Cursor
        Cursor = Cursors.WaitCursor
        ButtonRunStore.Enabled = False
        Dim repaired As Boolean
        ' Any exception from the repair counts as failure; the cursor and the button are restored
        ' in Finally unless the view is gone.
        Try
            repaired = Await SystemToolsService.RepairMicrosoftStoreAsync()
        Catch ex As Exception
            repaired = False
        Finally
            If Not IsDisposed Then
                Cursor = originalCursor
                ButtonRunStore.Enabled = True
            End If
        End Try
        If IsDisposed Then Return

        If repaired Then
            MessageBox.Show(Me, "Microsoft Store repaired successfully.", "Repair Microsoft Store",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show(Me, "Microsoft Store repair was not successful. Please try again, or contact Calsarex Computers.",
                            "Repair Microsoft Store", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub ButtonRunStore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonRunStore.Click
        RecordRun(KeyStore)
        Dim storeHint = HintDialog.ShowStoreHint(Me, True)
        SystemToolsService.OpenMicrosoftStore()
        ' The Store is tracked by the process name WinStore for closing its hint.
        CloseHintWhenToolExits(Nothing, "WinStore", storeHint)
    End Sub

    Private Sub ButtonWinGet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonWinGet.Click
        If _wingetForm IsNot Nothing AndAlso Not _wingetForm.IsDisposed Then
            If _wingetForm.WindowState = FormWindowState.Minimized Then _wingetForm.WindowState = FormWindowState.Normal
            _wingetForm.Activate()
            Return
        End If

        _wingetForm = New WinGetUpdatesForm()
        Dim ownerForm As Form = FindForm()
        If ownerForm IsNot Nothing Then
            _wingetForm.StartPosition = FormStartPosition.Manual
            _wingetForm.Location = New Point(
                ownerForm.Left + Math.Max(0, (ownerForm.Width - _wingetForm.Width) \ 2),
                ownerForm.Top + Math.Max(0, (ownerForm.Height - _wingetForm.Height) \ 2))
        End If
        _wingetForm.Show()
    End Sub

    Private Sub ButtonWinGet_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ButtonWinGet.MouseUp
        ' A right click runs the upgrade-all console directly, without opening the window.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then WinGetService.LaunchUpgradeAllConsole()
    End Sub

    Private Sub ButtonMelmeRio_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonMelmeRio.Click
        ' Does nothing when the hosting form isn't a MainForm.
        TryCast(FindForm(), MainForm)?.ShowMelmeRio()
    End Sub

    ''' <summary>
    ''' The lambdas capture the recommendation text, so each button keeps its own message.
    ''' </summary>
    Private Sub WireRecommendation(ByVal button As Button, ByVal recommendation As String)
        AddHandler button.MouseEnter, Sub(s, e) LabelRestoreNotice.Text = recommendation
        AddHandler button.MouseLeave, Sub(s, e) LabelRestoreNotice.Text = RecommendDefault
    End Sub

    Private Const RecommendDefault As String = "BriroVel recommends creating a System Restore Point before updating!"

    Private Sub ApplyNoticeStyle()
        Dim t As Theme = ThemeManager.Current
        ' Theme colors are reapplied on every layout pass, so a theme change shows on the next
        ' refresh.
        LabelRestoreNotice.BackColor = NoticeFillColor(t)
        LabelRestoreNotice.ForeColor = t.TextSecondary
        LabelRestoreNotice.Invalidate()
    End Sub

    ''' <summary>
    ''' Draws a one-pixel border, a 4 px accent bar on the left edge, and an icon glyph centered in
    ''' a 26 px box at x 12, all inside the 44 px text padding.
    ''' </summary>
    Private Sub NoticePaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim t As Theme = ThemeManager.Current
        Dim w As Integer = LabelRestoreNotice.ClientSize.Width
        Dim h As Integer = LabelRestoreNotice.ClientSize.Height

        Using borderPen As New Pen(NoticeBorderColor(t))
            g.DrawRectangle(borderPen, 0, 0, w - 1, h - 1)
        End Using

        Using accent As New SolidBrush(t.Accent)
            g.FillRectangle(accent, 0, 0, 4, h)
        End Using

        ' Font or drawing failures are ignored, so the notice then shows without its icon.
        Try
            Using f As New Font("Segoe MDL2 Assets", 12.0!)
                TextRenderer.DrawText(g, ChrW(&HE946), f, New Rectangle(12, 0, 26, h),
                                      t.Accent, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix)
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Dark themes use the theme's colors; light themes use fixed pale blue-grey values.
    ''' </summary>
    Private Shared Function NoticeFillColor(ByVal t As Theme) As Color
        Return If(t.IsDark, t.SurfaceAlt, Color.FromArgb(239, 244, 251))
    End Function

    Private Shared Function NoticeBorderColor(ByVal t As Theme) As Color
        Return If(t.IsDark, t.Border, Color.FromArgb(210, 222, 237))
    End Function

    ''' <summary>
    ''' Dates are stored at day resolution, so several runs on one day count the same.
    ''' </summary>
    Private Sub RecordRun(ByVal taskKey As String)
        AppSettings.SetUpkeepLastRun(taskKey, Date.Today)
        RefreshRows()
    End Sub

    ''' <summary>
    ''' Writes all six dates first and then refreshes once, instead of once per task.
    ''' </summary>
    Friend Sub MarkAllTasksRun()
        For Each taskKey In New String() {KeyUpdate, KeySoftware, KeyCleanup, KeyStore, KeyDefrag, KeySecurity}
            AppSettings.SetUpkeepLastRun(taskKey, Date.Today)
        Next
        RefreshRows()
    End Sub

    ''' <summary>
    ''' Order matters: rows are styled first, then the count is started (it returns early if one is
    ''' running), then the layout uses the current count, and last the right-click borders override
    ''' row borders on their buttons.
    ''' </summary>
    Private Sub RefreshRows()
        StyleRow(RowUpdate, ButtonRunUpdate, LabelTaskUpdate, LabelLastUpdate, KeyUpdate, RedDaysUpdate)
        StyleRow(RowSoftware, ButtonRunSoftware, LabelTaskSoftware, LabelLastSoftware, KeySoftware, RedDaysSoftware)
        StyleRow(RowCleanup, ButtonRunCleanup, LabelTaskCleanup, LabelLastCleanup, KeyCleanup, RedDaysCleanup)
        StyleRow(RowStore, ButtonRunStore, LabelTaskStore, LabelLastStore, KeyStore, RedDaysStore)
        StyleRow(RowDefrag, ButtonRunDefrag, LabelTaskDefrag, LabelLastDefrag, KeyDefrag, RedDaysDefrag)
        StyleRow(RowSecurity, ButtonRunSecurity, LabelTaskSecurity, LabelLastSecurity, KeySecurity, RedDaysSecurity)
        CardUpkeep.Invalidate()
        RefreshUpdateCountAsync()
        LayoutUpkeepCard()
        ApplyRightClickBorders()
        If _pendingScrollTop Then AutoScrollPosition = New Point(0, 0)
    End Sub

    Private Sub ApplyRightClickBorders()
        ' Applies a fixed 2 px border to every button that also has a right-click action.
        For Each actionButton As Button In {ButtonWinGet, ButtonSystemRestore, ButtonRunCleanup, ButtonRunDefrag,
                                            ButtonRunStore}
            actionButton.FlatStyle = FlatStyle.Flat
            actionButton.FlatAppearance.BorderColor = RightClickBorder
            actionButton.FlatAppearance.BorderSize = 2
        Next
    End Sub

    ''' <summary>
    ''' Sets the time label text and colors from the stored date. Never run leaves theme colors;
    ''' otherwise the row is red or green against redAfterDays.
    ''' </summary>
    Private Sub StyleRow(ByVal rowPanel As Panel, ByVal runButton As Button, ByVal nameLabel As Label,
                         ByVal lastLabel As Label, ByVal taskKey As String, ByVal redAfterDays As Integer)
        Dim last = AppSettings.GetUpkeepLastRun(taskKey)
        lastLabel.Visible = True
        If Not last.HasValue Then
            lastLabel.Text = "Last Run: Never"
            ApplyRowColors(rowPanel, runButton, nameLabel, lastLabel, Nothing, Nothing, Nothing)
        Else
            ' The age counts calendar days and is clamped at 0, so a stored date in the future
            ' shows "Today". Example: last run 8 days ago with threshold 8 gives "Last Run: 8 days
            ' ago" in red.
            Dim days As Integer = Math.Max(0, CInt((Date.Today - last.Value.Date).TotalDays))
            lastLabel.Text = If(days = 0, "Last Run: Today", "Last Run: " & days.ToString() & If(days = 1, " day ago", " days ago"))
            If days >= redAfterDays Then
                ApplyRowColors(rowPanel, runButton, nameLabel, lastLabel, RedRow, RedButtonBack, Color.Red)
            Else
                ApplyRowColors(rowPanel, runButton, nameLabel, lastLabel, GreenRow, GreenButtonBack, Color.Green)
            End If
        End If
        rowPanel.Invalidate()
    End Sub

    ''' <summary>
    ''' With a color, the row gets the solid fill with white text and a flat button with the given
    ''' back color and border. With Nothing, the row is transparent and uses the current theme's
    ''' text, button and border colors.
    ''' </summary>
    Private Shared Sub ApplyRowColors(ByVal rowPanel As Panel, ByVal runButton As Button, ByVal nameLabel As Label,
                                      ByVal lastLabel As Label, ByVal rowColor As Color?,
                                      ByVal buttonBack As Color?, ByVal buttonBorder As Color?)
        If rowColor.HasValue Then
            rowPanel.BackColor = rowColor.Value
            nameLabel.BackColor = rowColor.Value
            lastLabel.BackColor = rowColor.Value
            nameLabel.ForeColor = Color.White
            lastLabel.ForeColor = Color.White
            runButton.FlatStyle = FlatStyle.Flat
            runButton.BackColor = buttonBack.Value
            runButton.ForeColor = Color.Black
            runButton.FlatAppearance.BorderColor = buttonBorder.Value
            runButton.UseVisualStyleBackColor = False
        Else
            Dim t As Theme = ThemeManager.Current
            rowPanel.BackColor = Color.Transparent
            nameLabel.BackColor = Color.Transparent
            lastLabel.BackColor = Color.Transparent
            nameLabel.ForeColor = t.TextPrimary
            lastLabel.ForeColor = t.TextSecondary
            runButton.FlatStyle = FlatStyle.Flat
            runButton.BackColor = t.ButtonBack
            runButton.ForeColor = t.TextPrimary
            runButton.FlatAppearance.BorderColor = t.Border
            runButton.UseVisualStyleBackColor = False
        End If
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        If m.Msg <> &H2E3 Then Return ' WM_DPICHANGED_AFTERPARENT
        ' Only runs after _rowsTop has been captured, so a DPI change before the first layout is
        ' simply taken at capture.
        If _rowsTopKnown AndAlso _dpiAtCapture > 0 AndAlso DeviceDpi <> _dpiAtCapture Then
            ' Scales the stored offset to the new DPI; for example 40 px captured at 96 DPI
            ' becomes 60 px at 144 DPI.
            _rowsTop = CInt(_rowsTop * (DeviceDpi / _dpiAtCapture))
            _dpiAtCapture = DeviceDpi
        End If
        LayoutUpkeepCard()
        ' A DPI change also restarts the refresh burst, because controls may keep resizing for a
        ' short while afterwards.
        RestartShowTimer()
    End Sub

    ''' <summary>
    ''' Draws a divider midway across the gap between each pair of visible rows, inset 12 logical
    ''' units from both row edges. Hidden rows are skipped, and fewer than two visible rows draw
    ''' nothing.
    ''' </summary>
    Private Sub CardUpkeepPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim rows() As Panel = {RowUpdate, RowSoftware, RowStore, RowCleanup, RowDefrag, RowSecurity}
        Dim visibleRows As New List(Of Panel)()
        For Each rowPanel In rows
            If rowPanel IsNot Nothing AndAlso rowPanel.Visible Then visibleRows.Add(rowPanel)
        Next
        If visibleRows.Count < 2 Then Return

        ' The divider color is the theme border blended with the surface color at 0.55, which
        ' gives a fainter line than a plain border.
        Dim divider As Color = ShapePainter.Blend(ThemeManager.Current.Border, ThemeManager.Current.Surface, 0.55)
        Using dividerPen As New Pen(divider)
            For i As Integer = 0 To visibleRows.Count - 2
                Dim above As Panel = visibleRows(i)
                Dim below As Panel = visibleRows(i + 1)
                Dim dividerY As Integer = (above.Bottom + below.Top) \ 2
                Dim inset As Integer = LogicalToDeviceUnits(12)
                e.Graphics.DrawLine(dividerPen, above.Left + inset, dividerY, above.Right - inset, dividerY)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Counts available software updates on a worker thread. The caption and layout are updated
    ''' only when the count changes. Exceptions are swallowed and the old count is kept.
    ''' </summary>
    Private Async Sub RefreshUpdateCountAsync()
        If _countingUpdates Then Return
        _countingUpdates = True
        Try
            Dim available As Integer = Await Task.Run(Function() SoftwareUpdaterService.CountAvailableUpdates())
            If IsDisposed Then Return
            If available <> _updateCount Then
                _updateCount = available
                ApplyUpdateCount()
            End If
            ' A zero count marks Software as run today. The RefreshRows that this triggers calls
            ' back here while the guard is still set, so no second count starts.
            If available = 0 Then MarkSoftwareCurrent()
        Catch ex As Exception
        Finally
            _countingUpdates = False
        End Try
    End Sub

    ''' <summary>
    ''' Looks for the maker's installed app without blocking the UI; a failed lookup counts as not
    ''' installed and leads to the install offer in the menu.
    ''' </summary>
    Private Async Sub MakerHelpClicked()
        If _maker Is Nothing Then Return
        Dim app As VendorToolsService.VendorTool = Nothing
        Try
            app = Await VendorToolsService.FindMakerAppAsync(_maker)
        Catch ex As Exception
            app = Nothing
        End Try
        If IsDisposed Then Return
        ShowMakerMenu(app)
    End Sub

    ''' <summary>
    ''' Asks whether to install the missing maker app. The prompt differs by capability: direct
    ''' install, a download page, or the support site. Only the direct install path opens
    ''' VendorInstallForm.
    ''' </summary>
    Private Async Sub OfferMakerApp()
        If _maker Is Nothing OrElse _maker.AppName.Length = 0 Then Return
        Dim canInstall As Boolean = _maker.CanInstallApp
        Dim prompt As String = "You don't have " & _maker.AppName & " installed on your system." & vbCrLf & vbCrLf &
            If(canInstall, "Would you like to install it now?",
               If(_maker.CanOfferApp, "Would you like to install it?",
                  "Would you like to visit " & _maker.DisplayName & "'s support site to get it?"))
        Dim answer As DialogResult = MessageBox.Show(Me, prompt, _maker.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If answer <> DialogResult.Yes Then Return
        If Not canInstall Then
            If _maker.CanOfferApp Then
                VendorToolsService.OpenAppDownload(_maker)
            Else
                VendorToolsService.OpenSupportSite(_maker)
            End If
            Return
        End If

        Dim outcome As VendorToolsService.InstallOutcome
        Using installForm As New VendorInstallForm(_maker)
            installForm.ShowDialog(Me)
            ' The outcome is read before the form is disposed at End Using.
            outcome = installForm.Outcome
        End Using
        If IsDisposed Then Return

        Select Case outcome
            Case VendorToolsService.InstallOutcome.Installed
                Dim originalCursor As Cursor = Cursor
                Cursor = Cursors.WaitCursor
                Dim launched As Boolean
                Try
                    ' Waits for the freshly installed app to start, with a wait cursor restored in
                    ' Finally; if it doesn't start, the user is told to use the help button again
                    ' later.
                    launched = Await VendorToolsService.LaunchAfterInstallAsync(_maker)
                Finally
                    If Not IsDisposed Then Cursor = originalCursor
                End Try
                If IsDisposed Then Return
                If Not launched Then
                    MessageBox.Show(Me, _maker.AppName & " has been installed." & vbCrLf & vbCrLf &
                                    "It may take a moment to become available. Use the " & _maker.DisplayName & " Help button again to open it.",
                                    _maker.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            ' A cancelled install needs no message.
            Case VendorToolsService.InstallOutcome.Cancelled
            Case VendorToolsService.InstallOutcome.WinGetMissing
                OfferTheWebsiteInstead("Windows Package Manager isn't available on this PC, so " & _maker.AppName & " can't be installed from here.")
            Case Else
                OfferTheWebsiteInstead(_maker.AppName & " could not be installed.")
        End Select
    End Sub

End Class
