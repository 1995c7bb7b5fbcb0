Partial Friend Class MainForm
    Inherits Form

    ' The feature sections, keyed by the nav control name (one view each).
    Private ReadOnly _views As New Dictionary(Of String, Control)
    ' Which section is visible now, so a repeat answer can refresh it.
    Private _visibleView As Control
    ''' <summary>
    ''' The item drawn as selected; for MelmeRio this is System Upkeep, not the view shown.
    ''' </summary>
    Private _activeNav As Label
    ' Nav items in the sidebar, in order.
    Private _navItems() As Label
    ' The search box sits in the header; the strip carries it when the
    ' header is too narrow to hold it.
    Private ReadOnly _search As New SearchBox()
    Private ReadOnly _searchStrip As New Panel()
    ''' <summary>
    ''' Also added to the content's top padding while the strip shows.
    ''' </summary>
    Private Const StripHeight As Integer = 52
    ''' <summary>
    ''' The header box never grows past this; narrower spans shrink it.
    ''' </summary>
    Private Const SearchWidest As Integer = 320

    ' The builder for each section, keyed by its nav control name.
    Private ReadOnly _viewFactories As New Dictionary(Of String, Func(Of Control))
    ' MelmeRio is not a sidebar section; this key routes it through the
    ' same view switching as the nav sections.
    Private ReadOnly NavMelmeRio As New Label() With {.Name = "NavMelmeRio"}

    ' Startup animation; removed as soon as a section is ready.
    Private _glassOverlay As StartupGlassOverlay
    ' Guarantees the animation is shown fully before it gives way.
    Private Const MinGlassMs As Integer = 700
    ' Upper bound so a glitch never traps the user on the overlay.
    Private Const GlassSafetyMs As Integer = 10000
    ''' <summary>
    ''' Set at load when not elevated; cleared by the first prompt.
    ''' </summary>
    Private _needsElevation As Boolean
    ' When software upgrades are requested while the glass is still up, the
    ' update window waits; this is true between that request and the overlay's exit.
    Private _pendingSoftwareUpgrades As Boolean

    ' Whether the Alerts nav item should be highlighted red, set by the
    ' baseline check and cleared once the marker is seen.
    Private _alertIsNew As Boolean
    ''' <summary>
    ''' The last published marker fetched; empty until a fetch succeeds.
    ''' </summary>
    Private _alertMarker As String = ""
    ' A right-click on the Alerts item marks it seen; the click it fires is
    ' swallowed so it doesn't switch sections.
    Private _suppressNavClick As Boolean
    ' Shows on launch on or around the app's anniversary; absent otherwise.
    Private _anniversary As AnniversaryBadge
    ' True while the header is stacked into two rows (header narrower than
    ' 1000 pixels).
    Private _headerStacked As Boolean

    ''' <summary>
    ''' Each sidebar item and NavMelmeRio must have a factory below; ShowSection has no fallback
    ''' for a missing one.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' HighlightActiveNav recolors only the items in this array.
        _navItems = {NavHome, NavSubscription, NavObteRia, NavSystemUpkeep, NavAlerts, NavWarranty, NavComputerServices, NavDeviceInfo, NavContactUs, NavNotes, NavBackup, NavWindowsInfo, NavHelpInfo, NavAbout}
        _viewFactories(NavHome.Name) = Function() New HomeView()
        _viewFactories(NavObteRia.Name) = Function() New ObteRiaView()
        _viewFactories(NavSystemUpkeep.Name) = Function() New SystemUpkeepView()
        _viewFactories(NavMelmeRio.Name) = Function() New MibeDor()
        _viewFactories(NavAlerts.Name) = Function() New AlertsView()
        _viewFactories(NavSubscription.Name) = Function() New SubscriptionView()
        _viewFactories(NavWarranty.Name) = Function() New WarrantyView()
        _viewFactories(NavComputerServices.Name) = Function() New ComputerServicesView()
        _viewFactories(NavDeviceInfo.Name) = Function() New DeviceInfoView()
        _viewFactories(NavContactUs.Name) = Function() New ContactUsView()
        _viewFactories(NavNotes.Name) = Function() New NotesView()
        _viewFactories(NavBackup.Name) = Function() New BackupView()
        _viewFactories(NavWindowsInfo.Name) = Function() New WindowsInfoView()
        _viewFactories(NavHelpInfo.Name) = Function() New HelpInfoView()
        _viewFactories(NavAbout.Name) = Function() New AboutView()

        ' Each nav item shows its own view; hover and activity recolor the row.
        For Each navItem In _navItems
            AddHandler navItem.Click, AddressOf NavItem_Click
            AddHandler navItem.MouseEnter, AddressOf NavItem_MouseEnter
            AddHandler navItem.MouseLeave, AddressOf NavItem_MouseLeave
            navItem.Cursor = Cursors.Hand
        Next
        ' About is reached from the Help menu, not the sidebar.
        NavAbout.Visible = False
        ' Removed from the panel but kept in _navItems and the factories, so NavigateTo can still
        ' show About.
        PanelNav.Controls.Remove(NavAbout)
        BuildSearch()
        ' MouseDown is raised before Click, so the right-click flag is set before NavItem_Click
        ' sees it.
        AddHandler NavAlerts.MouseDown, AddressOf NavAlerts_MouseDown
        AddHandler AppSettings.WarrantyChanged, AddressOf OnWarrantyChanged
        UpdateWarrantyNavText()
        AddHandler AppSettings.SubscriptionChanged, AddressOf OnSubscriptionChanged
        UpdateSubscriptionNavText()
        ' Runs after InitializeComponent, so MinimumSize is already set for the clamp.
        RestoreSavedWindowSize()
    End Sub

    ' Open at the size used last session, clamped so it always fits this screen.
    Private Sub RestoreSavedWindowSize()
        Dim saved = AppSettings.WindowSize
        If Not saved.HasValue Then Return
        ' Uses the screen under the cursor. For example, a saved 1600×1000 on a 1366×728 working
        ' area opens at 1366×728, and a saved 400×300 opens at the 560×420 minimum.
        Dim work = Screen.FromPoint(Cursor.Position).WorkingArea
        Size = New Size(Math.Max(MinimumSize.Width, Math.Min(saved.Value.Width, work.Width)),
                        Math.Max(MinimumSize.Height, Math.Min(saved.Value.Height, work.Height)))
    End Sub

    Private Sub MainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Unsubscribed on close so later settings changes no longer call into this form.
        RemoveHandler AppSettings.WarrantyChanged, AddressOf OnWarrantyChanged
        RemoveHandler AppSettings.SubscriptionChanged, AddressOf OnSubscriptionChanged
        Try
            ' Normal size when maximized/snapped — never the full-screen bounds.
            AppSettings.WindowSize = If(WindowState = FormWindowState.Normal, Size, RestoreBounds.Size)
        Catch
        End Try
        ' A leftover download folder is cleared on close.
        RemoveDownloadFolder()
        UsageService.Stop()
    End Sub

    Private Sub RemoveDownloadFolder()
        Try
            Dim folder = SoftwareUpdaterService.DownloadFolder
            ' Recursive; a folder that cannot be deleted now is tried again on a later close.
            If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The flag is cleared before asking, so the question comes at most once per run; declining or
    ''' a failed restart both continue unelevated.
    ''' </summary>
    Private Function PromptForElevation() As Boolean
        If Not _needsElevation Then Return False
        _needsElevation = False

        Dim answer = MessageBox.Show(Me, String.Format("{0} {1} requires administrative privileges.", "BriroVel", "v23") & vbCrLf & vbCrLf &
                        String.Format("Would you like to restart {0} with administrative privileges?", "BriroVel"),
                        "BriroVel",
                        MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If answer <> DialogResult.Yes Then Return False
        If Elevation.RestartElevated() Then
            Close()
            Return True
        End If
        MessageBox.Show(Me, String.Format("{0} will continue without administrative privileges. ", "BriroVel") & "Some maintenance tools will ask for permission individually.",
                        "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return False
    End Function

    ' The uptime tracker runs only while its own start-with-Windows setting is
    ' on; set that up on first open, and assume nothing else.
    Private Sub EnsureTrackerRunning()
        Try
            ' After the first open the tracker starts only while autorun is still on, so turning
            ' it off is respected.
            If ArrangeTrackerOnFirstOpen() Then Return
            If Not UptimeService.IsAutorunEnabled() Then Return
            UptimeService.StartTracker()
        Catch ex As Exception
        End Try
    End Sub

    ' First open of this install: make sure the tracker is registered once
    ' and start it; reports whether it did the work itself.
    Private Function ArrangeTrackerOnFirstOpen() As Boolean
        ' The flag is set only after autorun is on. If enabling fails, it stays unset and is tried
        ' again next open, and the tracker is not started now.
        If AppSettings.TrackerStartupArranged Then Return False
        If UptimeService.IsAutorunEnabled() Then
            AppSettings.TrackerStartupArranged = True
            UptimeService.StartTracker()
            Return True
        End If
        ' Turned on from the start.
        If Not UptimeService.SetAutorunEnabled(True) Then Return False
        ' For all users, not just this one.
        UptimeService.SetAutorunForAllUsers(True)
        AppSettings.TrackerStartupArranged = True
        UptimeService.StartTracker()
        Return True
    End Function

    ''' <summary>
    ''' Completes at once when Home was never built (another start section was opened) or is already
    ''' resolved; otherwise it completes only on the event, so the caller must bound the wait.
    ''' </summary>
    Private Function WaitForEncryptionAsync() As Task
        Dim home As HomeView = Nothing
        Dim homeControl As Control = Nothing
        If _views.TryGetValue(NavHome.Name, homeControl) Then home = TryCast(homeControl, HomeView)

        If home Is Nothing OrElse home.IsEncryptionResolved Then Return Task.CompletedTask

        Dim completion = New TaskCompletionSource(Of Boolean)()
        Dim handler As EventHandler = Nothing
        handler = Sub(s, ev)
                      RemoveHandler home.DriveEncryptionResolved, handler
                      completion.TrySetResult(True)
                  End Sub
        AddHandler home.DriveEncryptionResolved, handler
        ' Checks again after subscribing, so a resolution that lands between the first check and
        ' AddHandler still completes the task; TrySetResult makes a second completion harmless.
        If home.IsEncryptionResolved Then
            RemoveHandler home.DriveEncryptionResolved, handler
            completion.TrySetResult(True)
        End If
        Return completion.Task
    End Function

    ' Reveal the shell content and let the user interact.
    Private Sub RemoveGlassOverlay()
        ' Safe to call twice; load may reach it after the elevation prompt and again at the end.
        If _glassOverlay Is Nothing Then Return
        _glassOverlay.StopAnimation()
        Controls.Remove(_glassOverlay)
        _glassOverlay.Dispose()
        _glassOverlay = Nothing
        FocusFirstInActiveView()
        ' A software-upgrades request made under the glass opens only now, once the content is
        ' visible.
        If _pendingSoftwareUpgrades Then
            _pendingSoftwareUpgrades = False
            OpenSoftwareUpgradesWindow()
        End If
    End Sub


    ' Reopen whatever task was waiting on a computer restart.
    Private Sub ResumePendingRebootTasks()
        ' DISM wins over SFC; if both flags are set, only DISM runs now and SFC stays pending for
        ' a later start. Each flag is cleared before its window opens, so it is not offered twice.
        If AppSettings.DismRebootPending Then
            AppSettings.DismRebootPending = False
            SystemToolsService.ClearResumeAfterRestart()
            Using form As New RepairToolForm(RepairToolForm.RepairKind.Dism)
                form.ShowDialog(Me)
            End Using
        ElseIf AppSettings.SfcRebootPending Then
            AppSettings.SfcRebootPending = False
            SystemToolsService.ClearResumeAfterRestart()
            Using form As New RepairToolForm(RepairToolForm.RepairKind.Sfc)
                form.ShowDialog(Me)
            End Using
        End If

        If AppSettings.WinGetRebootPending Then
            AppSettings.WinGetRebootPending = False
            Dim answer = MessageBox.Show(Me, "Your computer restarted during app updates. Continue updating apps with WinGet?",
                                         "BriroVel", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If answer = DialogResult.Yes Then
                Using form As New WinGetForm()
                    form.ShowDialog(Me)
                End Using
            End If
        End If
    End Sub


    ' A second copy does not take its own window; Program sends it here so the
    ' one already running takes the foreground, moved to whatever section the
    ' new copy was asked to open.
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' A zero message number means none was registered; the check keeps WM_NULL (also 0) from
        ' triggering a restore.
        If Program.ShowExistingInstanceMessage <> 0 AndAlso m.Msg = Program.ShowExistingInstanceMessage Then
            RestoreAndActivate()
            ApplyRequestedSection()
        End If
        MyBase.WndProc(m)
    End Sub

    Private Sub RestoreAndActivate()
        If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal
        If Not Visible Then Show()
        ' Brings the window to the foreground past Windows' focus rules.
        TopMost = True
        TopMost = False
        Activate()
    End Sub

    Private Sub NavItem_Click(sender As Object, e As EventArgs)
        If _suppressNavClick Then
            _suppressNavClick = False
            Return
        End If
        ShowSection(DirectCast(sender, Label))
    End Sub

    Friend Sub ShowSection(navItem As Label)
        Dim view As Control = Nothing
        If Not _views.TryGetValue(navItem.Name, view) Then
            ' Built on first visit, only for sections actually opened.
            view = _viewFactories(navItem.Name)()
            view.Dock = DockStyle.Fill
            view.TabStop = False
            _views(navItem.Name) = view
            PanelContent.Controls.Add(view)
            ThemeManager.Apply(view)
        End If
        ' Hides every built view except the chosen one.
        For Each pair In _views
            pair.Value.Visible = (pair.Key = navItem.Name)
        Next
        view.BringToFront()
        ' The strip stays above the views.
        If _searchStrip IsNot Nothing Then _searchStrip.BringToFront()
        _visibleView = view
        _activeNav = navItem
        HighlightActiveNav()
        UpdateWarrantyNavText()
        UpdateSubscriptionNavText()
        ' Refreshable views refresh on every visit, including the first, right after being built.
        Dim refreshable = TryCast(view, IRefreshableView)
        If refreshable Is Nothing Then
            FocusFirstInActiveView()
            Return
        End If
        refreshable.RefreshView()
        FocusFirstInActiveView()
    End Sub

    ' Refreshes which keys the Windows Info view shows, if it was built.
    Friend Sub RefreshWindowsInfoKeys()
        Dim view As Control = Nothing
        If Not _views.TryGetValue(NavWindowsInfo.Name, view) Then Return
        Dim windowsView = TryCast(view, WindowsInfoView)
        If windowsView Is Nothing Then Return
        windowsView.RefreshKeyVisibility()
    End Sub

    ' Show MelmeRio; it is not a sidebar section, so System Upkeep stays highlighted.
    Friend Sub ShowMelmeRio()
        ' ShowSection marks NavMelmeRio active, which is not in _navItems, so the lines below
        ' hand the highlight back to System Upkeep.
        ShowSection(NavMelmeRio)
        _activeNav = NavSystemUpkeep
        HighlightActiveNav()
    End Sub

    ' Honors the start-page request if one is waiting; the request is taken
    ' once so it does not apply again.
    Private Function ApplyRequestedSection() As Boolean
        Dim name = AppSettings.TakeStartPage()
        If name.Length = 0 Then Return False
        Dim section As AppSection
        ' TryParse also accepts numeric text, so IsDefined rejects numbers outside the enum. For
        ' example, "alerts" opens Alerts, while "99" parses but is refused.
        If Not [Enum].TryParse(Of AppSection)(name, True, section) OrElse Not [Enum].IsDefined(GetType(AppSection), section) Then
            Return False
        End If
        NavigateTo(section)
        Return True
    End Function

    ' Shows the view for a section, from a search result, the menu or a start request.
    Friend Sub NavigateTo(section As AppSection)
        CrashLog.Breadcrumb("Navigate: " & section.ToString())
        SearchHighlighter.ClearSearchTarget()
        Select Case section
            Case AppSection.Home : ShowSection(NavHome)
            Case AppSection.ObteRia : ShowSection(NavObteRia)
            Case AppSection.SystemUpkeep : ShowSection(NavSystemUpkeep)
            Case AppSection.SoftwareUpgrades : ShowSoftwareUpgrades()
            Case AppSection.MelmeRio : ShowMelmeRio()
            Case AppSection.Alerts : ShowSection(NavAlerts)
            Case AppSection.Subscription : ShowSection(NavSubscription)
            Case AppSection.Warranty : ShowSection(NavWarranty)
            Case AppSection.ComputerServices : ShowSection(NavComputerServices)
            Case AppSection.DeviceInfo : ShowSection(NavDeviceInfo)
            Case AppSection.ContactUs : ShowSection(NavContactUs)
            Case AppSection.Notes : ShowSection(NavNotes)
            Case AppSection.Backup : ShowSection(NavBackup)
            Case AppSection.WindowsInfo : ShowSection(NavWindowsInfo)
            Case AppSection.HelpInfo : ShowSection(NavHelpInfo)
            Case AppSection.About : ShowSection(NavAbout)
        End Select
    End Sub

    ' Software upgrades are System Upkeep's own window, not a sidebar section;
    ' while the glass is up, the window waits for it to go.
    Private Sub ShowSoftwareUpgrades()
        ShowSection(NavSystemUpkeep)
        ' ShowSection above has built the System Upkeep view, so the deferred open finds it.
        If _glassOverlay IsNot Nothing Then
            _pendingSoftwareUpgrades = True
            Return
        End If
        OpenSoftwareUpgradesWindow()
    End Sub

    ' Opens the update window from System Upkeep once the UI is free.
    Private Sub OpenSoftwareUpgradesWindow()
        Dim view As Control = Nothing
        If Not _views.TryGetValue(NavSystemUpkeep.Name, view) Then Return
        Dim upkeep = TryCast(view, SystemUpkeepView)
        If upkeep Is Nothing Then Return
        ' Deferred until the current handler returns, so the window opens after the section switch
        ' has finished.
        BeginInvoke(Sub() upkeep.OpenSoftwareUpgrades())
    End Sub

    ' Active row in the selected colors; others in the plain nav colors.
    ' Hover (MouseEnter/Leave) handles the rest.
    Private Sub HighlightActiveNav()
        ' Base colors first; the warranty, subscription and alert colors then override ForeColor,
        ' even on the active row.
        Dim current = ThemeManager.Current
        For Each navItem In _navItems
            If navItem Is _activeNav Then
                navItem.BackColor = current.NavItemSelected
                navItem.ForeColor = current.TextPrimary
            Else
                navItem.BackColor = current.NavBack
                navItem.ForeColor = current.TextSecondary
            End If
        Next
        ApplyWarrantyNavColor()
        ApplySubscriptionNavColor()
        ApplyAlertNavColor()
    End Sub

    Private Sub NavItem_MouseEnter(sender As Object, e As EventArgs)
        Dim navItem = DirectCast(sender, Label)
        If Not ReferenceEquals(navItem, _activeNav) Then navItem.BackColor = ThemeManager.Current.NavItemHover
    End Sub

    Private Sub NavItem_MouseLeave(sender As Object, e As EventArgs)
        Dim navItem = DirectCast(sender, Label)
        If Not ReferenceEquals(navItem, _activeNav) Then navItem.BackColor = ThemeManager.Current.NavBack
    End Sub

    ' Days remaining on the nav label, tinted to match the warranty status.
    Private Sub UpdateWarrantyNavText()
        Dim suffix = WarrantyInfo.NavSuffix()
        NavWarranty.Text = If(suffix.Length = 0, "Warranty", "Warranty " & suffix)
        ApplyWarrantyNavColor()
    End Sub

    ' A marker newly published since the last baseline colors the Alerts row red.
    Private Sub ApplyAlertNavColor()
        ' When not new, this leaves the ForeColor set by HighlightActiveNav, so it must run after
        ' the base coloring.
        If Not _alertIsNew Then Return
        NavAlerts.ForeColor = ThemeManager.Current.DangerText
    End Sub

    Private Sub BuildSearch()
        ' Placed at open width; PlaceSearchResults positions the shared list
        ' relative to whichever panel currently hosts the box.
        _search.SetBounds(430, 17, SearchWidest, 28)
        _search.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        PanelHeader.Controls.Add(_search)
        _search.BringToFront()
        ' The list is a child of the form, not of the header, so it can drop below the 60-pixel
        ' header without being clipped.
        Controls.Add(_search.ResultsList)
        _search.ResultsList.BringToFront()

        _searchStrip.Height = StripHeight
        _searchStrip.Visible = False
        _searchStrip.Tag = "theme:static"
        _searchStrip.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        PanelContent.Controls.Add(_searchStrip)
        _searchStrip.BringToFront()
        AddHandler PanelContent.Resize, Sub() FitSearchStrip()
        AddHandler _search.LayoutRequested, AddressOf PlaceSearchResults
        AddHandler _search.ResultChosen, AddressOf OnSearchResultChosen
        _search.ApplyTheme()
    End Sub

    ' Positions the shared results list relative to the panel hosting the box,
    ' then brings it to front so it overlaps Home cards and header labels.
    Private Sub PlaceSearchResults()
        Dim host = _search.Parent
        If host Is Nothing Then Return
        ' Converts through screen coordinates because the host may be the header or the strip. For
        ' example, a box at (430, 17), 28 high, in the header at form y 24 puts the list top at 24
        ' + 17 + 28 + 2 = 71.
        Dim screenBounds = host.RectangleToScreen(_search.Bounds)
        Dim local = RectangleToClient(screenBounds)
        _search.ResultsList.SetBounds(local.Left, local.Bottom + 2, _search.Width, _search.PreferredResultsHeight())
        _search.ResultsList.BringToFront()
    End Sub

    Private Sub OnSearchResultChosen(section As AppSection, title As String, location As String)
        NavigateTo(section)
        ' Network results open Home's network window instead of a highlight; this relies on
        ' NavigateTo having made Home the visible view.
        If String.Equals(location, "Network Information", StringComparison.OrdinalIgnoreCase) Then
            Dim home = TryCast(_visibleView, HomeView)
            If home IsNot Nothing Then home.OpenNetworkWindow(title)
        ElseIf _visibleView IsNot Nothing Then
            SearchHighlighter.ShowSearchTarget(_visibleView, title)
        End If
    End Sub

    Private Sub ShowSearchStrip(visible As Boolean)
        If _searchStrip.Visible = visible Then Return
        _searchStrip.Visible = visible
        ' Strip overlaps the content; push the content down underneath it.
        Const Inset As Integer = 16
        ' For example, with the strip shown the top padding is 16 + 52 = 68; otherwise all sides
        ' are 16, as in the designer.
        PanelContent.Padding = New Padding(Inset, If(visible, Inset + StripHeight, Inset), Inset, Inset)
        _searchStrip.BringToFront()
        PanelContent.PerformLayout()
    End Sub

    ' Handle Alt+P to mark all tasks in System Upkeep as Run.
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' Returns True only when the System Upkeep view handled it; otherwise the key goes to the
        ' base handling.
        If keyData = (Keys.Alt Or Keys.P) Then
            ShowSection(NavSystemUpkeep)
            Dim upkeep = TryCast(ActiveView(), SystemUpkeepView)
            If upkeep IsNot Nothing Then
                upkeep.MarkAllTasksRun()
                Return True
            End If
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ' Returns the currently visible content view.
    Private Function ActiveView() As Control
        ' ShowSection keeps exactly one view visible, so the first visible one is the active one.
        For Each pair In _views
            If pair.Value.Visible Then Return pair.Value
        Next
        Return Nothing
    End Function

    ' The caption follows whether Office is installed; set from the background check.
    Friend Sub SetWindowsInfoCaption(caption As String)
        If NavWindowsInfo.Text = caption Then Return
        NavWindowsInfo.Text = caption
    End Sub

    ' Prefer a visible section's first card so arrowing goes to cards; otherwise
    ' fall back to plain tab order.
    Private Sub FocusFirstInActiveView()
        For Each pair In _views
            If Not pair.Value.Visible Then Continue For
            Dim home = TryCast(pair.Value, HomeView)
            If home IsNot Nothing AndAlso home.FocusFirstCard() Then Return
            ' With no tab stop in the view, the view itself takes focus.
            If Not pair.Value.SelectNextControl(Nothing, True, True, True, False) Then pair.Value.Focus()
            Return
        Next
    End Sub

    ' Moves the search box into the given host, unless it is already there.
    Private Sub MoveSearchTo(host As Control)
        ' Called on every header resize, so it does nothing when the box is already in place.
        If Object.ReferenceEquals(_search.Parent, host) Then Return
        _search.Parent?.Controls.Remove(_search)
        host.Controls.Add(_search)
        _search.BringToFront()
    End Sub

    Private Sub NavAlerts_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button <> MouseButtons.Right Then Return
        ' Set for every right-click, even with no marker known, so a right-click never switches
        ' sections.
        _suppressNavClick = True
        ' Empty until an alerts fetch has succeeded; there is nothing to mark seen yet.
        If _alertMarker.Length = 0 Then Return
        AlertsService.MarkSeen(_alertMarker)
        _alertIsNew = False
        HighlightActiveNav()
        NotifyAlertsViewChanged()
    End Sub

    Private Sub NotifyAlertsViewChanged()
        Dim view As Control = Nothing
        If Not _views.TryGetValue(NavAlerts.Name, view) Then Return
        Dim alerts = TryCast(view, AlertsView)
        If alerts IsNot Nothing Then alerts.RefreshAlertState()
    End Sub

    ' Back from the Alerts window, recolor the nav with the marker just marked seen.
    Friend Sub RefreshAlertHighlight()
        If IsDisposed Then Return
        ' The recheck can turn the red back on if the server publishes a newer marker.
        _alertIsNew = False
        HighlightActiveNav()
        CheckForAlertsAsync()
    End Sub

    ' Days remaining on the nav label, tinted to match the subscription
    ' status — never colored when the day count is unknown.
    Private Sub UpdateSubscriptionNavText()
        Dim suffix = SubscriptionInfo.NavSuffix()
        NavSubscription.Text = If(suffix.Length = 0, "Subscription", "Subscription " & suffix)
        ApplySubscriptionNavColor()
    End Sub

    Private Sub ApplySubscriptionNavColor()
        Dim days = SubscriptionInfo.DaysRemaining
        If Not days.HasValue Then
            RestoreNavColor(NavSubscription)
            Return
        End If
        NavSubscription.ForeColor = SubscriptionInfo.StatusColor(SubscriptionInfo.StatusFor(days.Value), ThemeManager.Current)
    End Sub

    Private Sub RestoreNavColor(navItem As NavLabel)
        Dim current = ThemeManager.Current
        navItem.ForeColor = If(navItem Is _activeNav, current.TextPrimary, current.TextSecondary)
    End Sub

    Private Sub OnSubscriptionChanged(sender As Object, e As EventArgs)
        If IsDisposed Then Return
        UpdateSubscriptionNavText()
    End Sub

    ' Color follows the warranty status; plain when the day count is unknown.
    Private Sub ApplyWarrantyNavColor()
        Dim days = WarrantyInfo.DaysRemaining
        If Not days.HasValue Then
            RestoreNavColor(NavWarranty)
            Return
        End If
        NavWarranty.ForeColor = WarrantyInfo.StatusColor(WarrantyInfo.StatusFor(days.Value), ThemeManager.Current)
    End Sub

    Private Sub OnWarrantyChanged(sender As Object, e As EventArgs)
        If IsDisposed Then Return
        UpdateWarrantyNavText()
    End Sub

    ' Recolors the shell and every built view when the theme changes.
    Private Sub OnThemeChanged()
        _search.ApplyTheme()
        HighlightActiveNav()
        UpdateWarrantyNavText()
        ' Keeps the menu check in step when the theme changes elsewhere.
        MenuOptionsDarkMode.Checked = ThemeManager.Current.IsDark
        For Each pair In _views
            ThemeManager.Apply(pair.Value)
        Next
    End Sub

    Private Sub LinkWebsite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkWebsite.LinkClicked
        ProcessRunner.OpenUrl("https://www.valdetia.example/")
    End Sub

    ' Shows the anniversary badge when due (no-op otherwise, and fails
    ' silent so a render slip can't take down startup).
    Private Sub ShowAnniversaryIfDue()
        Try
            ' Only one badge at a time.
            If _anniversary IsNot Nothing OrElse Not AnniversaryBadge.ShouldShow Then Return
            _anniversary = New AnniversaryBadge()
            AddHandler _anniversary.Dismissed, Sub(s, e)
                                                   Try
                                                       Controls.Remove(_anniversary)
                                                       _anniversary.Dispose()
                                                   Catch
                                                   End Try
                                                   ' Cleared even if removal or disposal threw, so a
                                                   ' later call may show a new badge.
                                                   _anniversary = Nothing
                                               End Sub
            Controls.Add(_anniversary)
            _anniversary.BringToFront()
            PositionAnniversary()
        Catch ex As Exception
            _anniversary = Nothing
        End Try
    End Sub

    Private Sub PositionAnniversary()
        If _anniversary Is Nothing OrElse PanelHeader Is Nothing Then Return
        Dim pad = LogicalToDeviceUnits(16)
        ' For example, a 1103-wide client at 100% scaling gives min(340, max(220, 1071)) = 340,
        ' placed at x 1103 − 340 − 16 = 747.
        _anniversary.Width = Math.Min(LogicalToDeviceUnits(340), Math.Max(LogicalToDeviceUnits(220), ClientSize.Width - pad * 2))
        _anniversary.FitToContent()
        _anniversary.Location = New Point(Math.Max(0, ClientSize.Width - _anniversary.Width - pad), PanelHeader.Bottom + pad)
    End Sub

    ' Keeps the links at the right of the header and the search box in the
    ' clear span between them and the app name.
    Private Sub RepositionHeader()
        If FlowHeader Is Nothing OrElse PanelHeader Is Nothing OrElse LabelAppTitle Is Nothing Then Return
        SetHeaderStacked(PanelHeader.ClientSize.Width < 1000)
        ' For example, a 1184-wide header with a 371-wide link group puts the links at 1184 − 371
        ' − 24 = 789, but never left of the title plus 24.
        Dim searchLeft As Integer = LabelAppTitle.Right + 24
        Dim contactLeft As Integer = PanelHeader.ClientSize.Width - FlowHeader.Width - 24
        If contactLeft < searchLeft Then contactLeft = searchLeft
        FlowHeader.Left = contactLeft
        ' Max(0) keeps the links inside the header when the stacked two-row group is taller than
        ' it.
        FlowHeader.Top = Math.Max(0, (PanelHeader.ClientSize.Height - FlowHeader.Height) \ 2)
        PositionSearch(contactLeft)
        PositionAnniversary()
    End Sub

    Private Sub PositionSearch(contactLeft As Integer)
        If _search Is Nothing Then Return
        Dim searchLeft As Integer = LabelAppTitle.Right + 16
        Dim available As Integer = contactLeft - 16 - searchLeft
        ' Under 140 pixels the box moves into the strip below the header.
        If available < 140 Then
            ' Too narrow to share the band next to the links: drop the box under
            ' the header instead, on theme-colored content.
            MoveSearchTo(_searchStrip)
            ShowSearchStrip(True)
            ' Set on every narrow layout, so the strip follows the current theme.
            _searchStrip.BackColor = ThemeManager.Current.WindowBack
            _search.Visible = True
            FitSearchStrip()
            Return
        End If
        ' Wide enough: close the strip and ride in the header, sized to fit the
        ' clear span between the name and the links.
        MoveSearchTo(PanelHeader)
        ShowSearchStrip(False)
        _search.Visible = True
        ' With the title ending at 130 and the links at 789, available = 789 − 16 − 146 = 627, so
        ' the box is 320 wide at 146 + (627 − 320) \ 2 = 299.
        Dim searchWidth As Integer = Math.Min(SearchWidest, available)
        _search.SetBounds(searchLeft + (available - searchWidth) \ 2, Math.Max(0, (PanelHeader.ClientSize.Height - _search.Height) \ 2), searchWidth, _search.Height)
        If _search.ResultsList.Visible Then
            PlaceSearchResults()
        End If
    End Sub

    ' The strip is shown only when the header cannot fit the box; it spans the
    ' content width and holds the box at its left.
    Private Sub FitSearchStrip()
        If _searchStrip Is Nothing OrElse _search Is Nothing Then Return
        If Not _searchStrip.Visible OrElse Not ReferenceEquals(_search.Parent, _searchStrip) Then Return
        ' The strip sits at y 12, inside the 68-pixel top padding. For example, a 972-wide content
        ' panel gives a strip 972 − 32 = 940 wide, never under 120.
        _searchStrip.SetBounds(PanelContent.Padding.Left, 12, Math.Max(120, PanelContent.ClientSize.Width - PanelContent.Padding.Horizontal), StripHeight)
        Dim scrollBar = SystemInformation.VerticalScrollBarWidth + 4
        ' Leaves room for a vertical scroll bar. For example, a 17-pixel bar gives 940 − 21 = 919
        ' usable, and the box is capped at 320.
        Dim usable = Math.Max(60, _searchStrip.ClientSize.Width - scrollBar)
        _search.SetBounds(0, 10, Math.Min(SearchWidest, usable), _search.Height)
        If _search.ResultsList.Visible Then
            PlaceSearchResults()
        End If
    End Sub

    Private Sub SetHeaderStacked(stacked As Boolean)
        If stacked = _headerStacked Then Return
        _headerStacked = stacked
        If stacked Then
            FlowHeader.FlowDirection = FlowDirection.TopDown
            LabelPhone.Text = "Phone: 555.555.0100"
            LabelPhone.Margin = New Padding(0, 4, 0, 0)
            ' Laid out first so the widths reflect the new text; the phone is then indented to
            ' center under the link, e.g. a 160-wide link over a 140-wide phone gives 10.
            FlowHeader.PerformLayout()
            Dim indent As Integer = Math.Max(0, LinkWebsite.Width - LabelPhone.Width) \ 2
            LabelPhone.Margin = New Padding(indent, 4, 0, 0)
        Else
            FlowHeader.FlowDirection = FlowDirection.LeftToRight
            LabelPhone.Margin = New Padding(0, 3, 3, 0)
            ' Restores the designer's margin and text for the single row.
            LabelPhone.Text = "  |   Phone: 555.555.0100"
        End If
        FlowHeader.PerformLayout()
    End Sub

    Private Sub PanelHeader_SizeChanged(sender As Object, e As EventArgs) Handles PanelHeader.SizeChanged
        RepositionHeader()
    End Sub

    ' When the nav items can't all fit vertically, the panel should scroll.
    Private Sub UpdateNavScrolling()
        If PanelNav Is Nothing Then Return
        ' Turned on once and left on.
        If Not PanelNav.AutoScroll Then PanelNav.AutoScroll = True
    End Sub

    Private Sub PanelNav_SizeChanged(sender As Object, e As EventArgs) Handles PanelNav.SizeChanged
        UpdateNavScrolling()
    End Sub

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        UpdateNavScrolling()
    End Sub

    Private Sub MenuFileExit_Click(sender As Object, e As EventArgs) Handles MenuFileExit.Click
        Close()
    End Sub

    Private Sub MenuOptions_DropDownOpening(sender As Object, e As EventArgs) Handles MenuOptions.DropDownOpening
        MenuOptionsDarkMode.Checked = ThemeManager.Current.IsDark
        Try
            ' A failed read shows the option unchecked.
            MenuOptionsAutorun.Checked = SystemToolsService.IsAutorunEnabled()
        Catch ex As Exception
            MenuOptionsAutorun.Checked = False
        End Try
    End Sub

    Private Sub MenuOptionsDarkMode_Click(sender As Object, e As EventArgs) Handles MenuOptionsDarkMode.Click
        ThemeManager.ToggleTheme()
    End Sub

    Private Sub MenuOptionsAutorun_Click(sender As Object, e As EventArgs) Handles MenuOptionsAutorun.Click
        Try
            SystemToolsService.SetAutorunEnabled(Not SystemToolsService.IsAutorunEnabled())
            ' Reads the setting back rather than trusting the toggle.
            MenuOptionsAutorun.Checked = SystemToolsService.IsAutorunEnabled()
        Catch ex As Exception
            MessageBox.Show(Me, "The start-with-Windows setting could not be changed.", "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub MenuHelpCrashLog_Click(sender As Object, e As EventArgs) Handles MenuHelpCrashLog.Click
        Try
            If Not IO.File.Exists(CrashLog.CrashLogPath) Then
                MessageBox.Show(Me, "No errors have been recorded on this computer." & vbCrLf &
                                vbCrLf & "The log is written to:" & vbCrLf & CrashLog.CrashLogPath,
                                "Error Log", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            ' Quoted so a path with spaces opens as one argument.
            Process.Start(New ProcessStartInfo("notepad.exe", """" & CrashLog.CrashLogPath & """") With {.UseShellExecute = True})
        Catch ex As Exception
            MessageBox.Show(Me, "The log could not be opened." & vbCrLf & vbCrLf & CrashLog.CrashLogPath, "Error Log", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    Private Sub MenuAbout_Click(sender As Object, e As EventArgs) Handles MenuAbout.Click
        NavigateTo(AppSection.About)
    End Sub

    Private Async Sub MainForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Taken first, so the minimum glass time counts from the start of load, including the work
        ' below.
        Dim shownAt = DateTime.UtcNow
        AppPaths.EnsureConfigDirectory()
        ShowAnniversaryIfDue()
        Try
            SystemToolsService.RemoveLegacyAutorunValue()
        Catch ex As Exception
        End Try
        ' A pending update that starts closes this copy before any background work begins.
        If SystemToolsService.RunPendingUpdate() Then
            Close()
            Return
        End If
        ' A Pre-Set armed the setup wizard for this start: it opens in place of this copy, and its
        ' Finish page opens the app again.
        If AppSettings.OobePending Then
            AppSettings.OobePending = False
            Dim wizard = AppPaths.FindSuiteExe("IxmeRio.exe")
            If wizard IsNot Nothing AndAlso ProcessRunner.LaunchTool(wizard) IsNot Nothing Then
                Close()
                Return
            End If
        End If
        DesktopWatch.Begin(Me)
        ' Remove download folders left behind by earlier updates.
        SystemToolsService.RemoveBetaDownloadFolder()
        SystemToolsService.RemoveReleaseDownloadFolder()

        ' Alerts marker, if the server is reachable — recolored red
        ' when newer than the seen baseline.
        CheckForAlertsAsync()

        ' Name the Windows Info entry after whether Office is installed.
        NameWindowsInfoEntryAsync()

        EnsureTrackerRunning()
        UsageService.Start()

        ' Set the form icon so it shows in the taskbar
        Try
            Me.Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch ex As Exception
        End Try

        ' Interface Colors (built-in light / dark themes).
        ThemeManager.Initialize()

        ' Server watcher.
        ServerWatcher.Start()

        _search.ApplyTheme()
        ThemeManager.Register(Me)
        AddHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        MenuOptionsDarkMode.Checked = ThemeManager.Current.IsDark

        If Not ApplyRequestedSection() Then
            ShowSection(NavHome)
        End If

        RepositionHeader()

        ' Show the startup overlay and let the background work run beneath it.
        _glassOverlay = New StartupGlassOverlay()
        Controls.Add(_glassOverlay)
        ' Covers the whole client area and follows resizes through the anchors.
        _glassOverlay.Bounds = ClientRectangle
        _glassOverlay.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        _glassOverlay.BringToFront()
        _glassOverlay.StartAnimation()

        _needsElevation = Not Elevation.IsElevated()
        Dim encryptionResolved = WaitForEncryptionAsync()
        ' When not elevated, the glass finishes and is removed here, so the block at the end skips
        ' its wait; if the restart goes ahead, nothing after this runs.
        If _needsElevation Then
            ' Let the intro finish before asking to restart as administrator.
            If _glassOverlay IsNot Nothing Then
                Await _glassOverlay.FinishAsync()
            End If
            RemoveGlassOverlay()
            ' True only when an elevated copy was started and this form is closing.
            If PromptForElevation() Then Return
        End If

        ' Comes after the elevation prompt, so a repair window is not opened in a copy that is
        ' about to restart.
        ResumePendingRebootTasks()

        ' Check whether a newer full release is published (begins a download if so).
        CheckForReleaseUpdateAsync()

        ' Runs beneath the glass and is not awaited.
        Dim contentRefresh = RefreshServerContentAsync()

        ' Keep the glass up until the encryption state is known (or the safety
        ' limit passes), and for at least the minimum time.
        If _glassOverlay IsNot Nothing Then
            ' Waits for the encryption state or 10 seconds, whichever comes first, so a Home view
            ' that never resolves cannot hold the glass up.
            Await Task.WhenAny(encryptionResolved, Task.Delay(GlassSafetyMs))
            Dim elapsed = (DateTime.UtcNow - shownAt).TotalMilliseconds
            If elapsed < MinGlassMs Then
                ' For example, if encryption resolves 300 ms after load began, this waits 400 ms
                ' more; if it took 2 seconds, there is no extra wait.
                Await Task.Delay(CInt(MinGlassMs - elapsed))
            End If
            Await _glassOverlay.FinishAsync()
            RemoveGlassOverlay()
        End If

        ' The glass is gone; offer the recovery key backup once the user can see it.
        Await OfferRecoveryKeyBackupAsync()
    End Sub

    ' When the system drive is BitLocker-protected, offer to save the recovery
    ' key. Once answered, it is not asked again.
    Private Async Function OfferRecoveryKeyBackupAsync() As Task
        Try
            ' Offered only when elevated; once answered, the flag stops further offers.
            If AppSettings.RecoveryKeyBackupAsked OrElse IsDisposed OrElse Not Elevation.IsElevated() Then Return
            Dim driveState = Await BitLockerService.GetSystemDriveStateAsync()
            If IsDisposed Then Return
            ' Any other drive state leaves the flag unset, so the offer is checked again on a
            ' later launch.
            If driveState <> BitLockerService.BitLockerState.FullyEncrypted AndAlso
               driveState <> BitLockerService.BitLockerState.EncryptionInProgress AndAlso
               driveState <> BitLockerService.BitLockerState.Suspended Then Return
            Dim recoveryKey = Await BitLockerService.BuildRecoveryKeyTextAsync()
            ' The form can close during either await, so disposal is checked after each one.
            If IsDisposed OrElse recoveryKey.Length = 0 Then Return

            Dim choice As RecoveryKeyPromptForm.PromptChoice
            Using prompt As New RecoveryKeyPromptForm()
                prompt.ShowDialog(Me)
                choice = prompt.Choice
            End Using
            Select Case choice
                Case RecoveryKeyPromptForm.PromptChoice.Save
                    Dim saved = RecoveryKeyService.SaveAs(Me, recoveryKey)
                    ' An empty path leaves the flag unset, so the offer returns next launch; the
                    ' same holds for a failed print.
                    If saved.Length = 0 Then Return
                    AppSettings.RecoveryKeyBackupAsked = True
                    MessageBox.Show(Me, "Recovery key saved to " & saved & vbCrLf &
                                    "Store it somewhere safe — not on this computer.",
                                    "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case RecoveryKeyPromptForm.PromptChoice.PrintIt
                    If RecoveryKeyService.PrintKey(Me, recoveryKey) Then AppSettings.RecoveryKeyBackupAsked = True
                Case RecoveryKeyPromptForm.PromptChoice.Decline
                    ' Declining counts as an answer. Any other choice leaves the flag unset.
                    AppSettings.RecoveryKeyBackupAsked = True
            End Select
        Catch ex As Exception
        End Try
    End Function

    ' Bring current data from the server; a no-op (keeping what it has) offline.
    Private Async Function RefreshServerContentAsync() As Task
        Try
            Await UpdateService.RefreshServerDataAsync(Threading.CancellationToken.None)
        Catch ex As Exception
        End Try
    End Function

    ' Automatic release check: when it finds a newer build and begins the silent
    ' install, close BriroVel so the installer can replace its folder.
    Private Async Sub CheckForReleaseUpdateAsync()
        Try
            If Await ReleaseUpdateFlow.RunAutomaticCheckAsync(Me) Then Close()
        Catch ex As Exception
        End Try
    End Sub

    ' Names the Windows Info entry after whether Office is installed.
    Private Async Sub NameWindowsInfoEntryAsync()
        Try
            ' The check runs on a pool thread; after the await the caption is set back on the UI
            ' thread.
            Dim present = Await Task.Run(Function() OfficeService.IsInstalled())
            If IsDisposed Then Return
            ' "&&" shows as a single ampersand in the label.
            SetWindowsInfoCaption(If(present, "Windows && Office Info", "Windows Info"))
        Catch ex As Exception
        End Try
    End Sub

    Private Async Sub CheckForAlertsAsync()
        Dim marker As String
        Try
            ' On failure the previous marker and highlight stay as they were.
            marker = Await AlertsService.GetPublishedMarkerAsync()
        Catch ex As Exception
            Return
        End Try
        If IsDisposed Then Return
        _alertMarker = marker
        _alertIsNew = AlertsService.IsNewSinceBaseline(marker)
        HighlightActiveNav()
    End Sub
End Class
