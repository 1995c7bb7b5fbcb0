' Keeps an uptime tracker running behind a tray icon, and gives the user a context menu and an
' optional status window. A one-second WinForms timer drives the periodic work as multiples of its
' tick count: it refreshes the window, the tooltip, the command polling with a theme reload, and
' the installer check, then asks the tracker to flush. The menu exit, a polled Close command and a
' detected installer all end in ExitTracker, which finishes the tracker, unhooks the system
' events, disposes the UI, arms a forced-exit backstop and ends the message loop. Session end and
' suspend are handled separately on the SystemEvents side. UpkeepMenu builds the System Upkeep
' submenu fresh each time it opens and launches the chosen tool. It then watches that tool's
' process or window so it can close the hint shown beside it.
Imports Microsoft.Win32
Imports JalraRen.ThemeManager

Friend NotInheritable Class TrayContext
    Inherits ApplicationContext

    ''' <summary>
    ''' Ticker fires every 1000 ms and the other constants count its ticks, so commands are polled
    ''' every 2 s, the installer is checked every 5 s and the tooltip is refreshed every 15 s.
    ''' </summary>
    Private Const TickIntervalMs As Integer = 1000
    Private Const TicksPerPoll As Integer = 2
    Private Const TicksPerTooltip As Integer = 15
    Private Const TicksPerInstallerCheck As Integer = 5

    ''' <summary>
    ''' Finish is called on this tracker in every shutdown path: ExitTracker, SessionEnding and
    ''' Dispose.
    ''' </summary>
    Private ReadOnly _tracker As UptimeTracker
    ''' <summary>
    ''' Declared WithEvents, so the Handles clause on Ticker_Tick attaches as soon as the
    ''' constructor assigns the timer.
    ''' </summary>
    Private WithEvents Ticker As Timer
    ''' <summary>
    ''' SessionEnding uses this context to run TearDownUi synchronously on the thread that owns the
    ''' timer and the icon.
    ''' </summary>
    Private ReadOnly _ui As System.Threading.SynchronizationContext
    Private ReadOnly _notifyIcon As NotifyIcon
    Private ReadOnly _menu As ContextMenuStrip
    Private ReadOnly _menuShow As ToolStripMenuItem
    Private ReadOnly _menuOpenIxrorio As ToolStripMenuItem
    Private ReadOnly _menuOpenSearch As ToolStripMenuItem
    Private ReadOnly _upkeepMenu As UpkeepMenu
    Private ReadOnly _remoteMenu As RemoteMenu
    Private ReadOnly _menuReset As ToolStripMenuItem
    Private ReadOnly _menuAutostart As ToolStripMenuItem
    Private ReadOnly _menuExit As ToolStripMenuItem

    Private _window As UptimeWindow
    ''' <summary>
    ''' Counts ticks since start; the Mod checks in Ticker_Tick decide which periodic jobs run on a
    ''' given tick.
    ''' </summary>
    Private _ticks As Integer
    ''' <summary>
    ''' Set once shutdown begins, so queued ticks do nothing and repeated ExitTracker calls return
    ''' at once.
    ''' </summary>
    Private _exiting As Boolean

    ''' <summary>
    ''' Starts the tracker, the tray icon with its menu and the timer; the window opens unless the
    ''' launch was silent (/tray).
    ''' </summary>
    Friend Sub New(silent As Boolean)
        ' The tracker comes first, because it writes the running flag and counts this boot.
        _tracker = New UptimeTracker()
        _menu = New ContextMenuStrip()
        ' The first control created installs the UI thread's context, so it is read after the menu.
        _ui = System.Threading.SynchronizationContext.Current
        _menuOpenIxrorio = New ToolStripMenuItem("Open ValdeTia Support")
        _menuShow = New ToolStripMenuItem("Show Up Time")
        _menuOpenSearch = New ToolStripMenuItem("Open Search")
        _upkeepMenu = New UpkeepMenu()
        _remoteMenu = New RemoteMenu()
        _menuReset = New ToolStripMenuItem("Reset Counts…")
        _menuAutostart = New ToolStripMenuItem("Start with Windows")
        _menuExit = New ToolStripMenuItem("Exit")
        ' BuildMenu wires and adds the items, so every item above must already exist.
        BuildMenu()

        _notifyIcon = New NotifyIcon() With {.Icon = AppIcons.Tray, .ContextMenuStrip = _menu, .Visible = True}
        AddHandler _notifyIcon.MouseDoubleClick, AddressOf NotifyIcon_MouseDoubleClick
        ' Sets the tooltip now, otherwise it would stay empty until the 15th tick.
        UpdateTooltip()

        ' These are static events and keep this instance reachable until they are removed in
        ' ExitTracker or Dispose.
        AddHandler SystemEvents.SessionEnding, AddressOf SystemEvents_SessionEnding
        AddHandler SystemEvents.PowerModeChanged, AddressOf SystemEvents_PowerModeChanged
        Ticker = New Timer() With {.Interval = TickIntervalMs}
        Ticker.Start()

        ' A silent launch shows only the tray icon; ShowWindow creates the window lazily later.
        If Not silent Then ShowWindow()
    End Sub

    Private Sub BuildMenu()
        AddHandler _menuShow.Click, Sub() ShowWindow()
        AddHandler _menuReset.Click, AddressOf MenuReset_Click
        ' With CheckOnClick the check mark flips before Click is raised, so MenuAutostart_Click
        ' reads the newly requested state.
        _menuAutostart.CheckOnClick = True
        _menuAutostart.Checked = Autostart.IsEnabled()
        AddHandler _menuAutostart.Click, AddressOf MenuAutostart_Click
        AddHandler _menuExit.Click, AddressOf MenuExit_Click
        AddHandler _menuOpenIxrorio.Click, AddressOf MenuOpenIxrorio_Click
        AddHandler _menuOpenSearch.Click, AddressOf MenuOpenSearch_Click
        _menu.Items.AddRange(New ToolStripItem() {_menuOpenIxrorio, _menuShow, _menuOpenSearch, New ToolStripSeparator(), _upkeepMenu.Item, _remoteMenu.Item, New ToolStripSeparator(), _menuReset, _menuAutostart, New ToolStripSeparator(), _menuExit})
        ' Registered so the menu is styled with the current theme.
        ThemeManager.Register(_menu)
    End Sub

    ''' <summary>
    ''' For example, tick 10 polls (10 Mod 2 = 0) and checks for the installer (10 Mod 5 = 0) but
    ''' skips the tooltip, while tick 30 runs all three.
    ''' </summary>
    Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
        If _exiting Then Return

        _ticks += 1

        ' Refreshed every tick only while the window is visible; a hidden or disposed window is
        ' left alone.
        If _window IsNot Nothing AndAlso Not _window.IsDisposed AndAlso _window.Visible Then
            _window.ShowState(_tracker)
        End If

        If _ticks Mod TicksPerTooltip = 0 Then
            UpdateTooltip()
        End If

        If _ticks Mod TicksPerPoll = 0 Then
            PollCommand()
            ' The window is restyled only when ReloadFromSettings returns True.
            If ThemeManager.ReloadFromSettings() Then RestyleWindow()
        End If

        If _ticks Mod TicksPerInstallerCheck = 0 Then
            CheckForInstaller()
        End If

        ' Called every tick; the tracker's FlushIfDue decides whether anything is written.
        _tracker.FlushIfDue()
    End Sub

    ''' <summary>
    ''' Builds the tooltip as "ValdeTia Support Active", a line break, then "&lt;days&gt; days |
    ''' &lt;clock&gt;", and cuts it to 63 characters so it stays within NotifyIcon's text length
    ''' limit.
    ''' </summary>
    Private Sub UpdateTooltip()
        Dim total As TimeSpan = _tracker.Accumulated
        Dim tip As String = "ValdeTia Support Active" & Environment.NewLine & UptimeTracker.FormatDays(total) & " days | " & UptimeTracker.FormatClock(total)
        If tip.Length > 63 Then
            tip = tip.Substring(0, 63)
        End If
        _notifyIcon.Text = tip
    End Sub

    Private Sub PollCommand()
        ' Only Show, Reset and Close act; any other value returned by TakeCommand does nothing.
        ' Close exits without the confirmation prompt.
        Select Case UptimeStore.TakeCommand()
            Case UptimeStore.Command.Show
                ShowWindow()
            Case UptimeStore.Command.Reset
                _tracker.Reset()
                RefreshWindow()
            Case UptimeStore.Command.Close
                ExitTracker(confirm:=False)
        End Select
    End Sub

    ''' <summary>
    ''' Any running process named SetupIXRORIO ends the tracker without a prompt. The Finally
    ''' disposes every returned Process even if ExitTracker throws, and the outer Catch keeps a
    ''' failed process query from escaping the tick handler.
    ''' </summary>
    Private Sub CheckForInstaller()
        Try
            Dim setups() As Process = Process.GetProcessesByName("SetupIXRORIO")

            Try
                If setups.Length > 0 Then
                    ExitTracker(confirm:=False)
                End If
            Finally
                For Each setup As Process In setups
                    setup.Dispose()
                Next
            End Try
        Catch ex As Exception
        End Try
    End Sub

    Private Sub NotifyIcon_MouseDoubleClick(sender As Object, e As MouseEventArgs)
        ' Only a left double-click opens the app; other buttons are ignored.
        If e.Button = MouseButtons.Left Then
            OpenIxrorio()
        End If
    End Sub

    Private Sub OpenIxrorio()
        ' Passes Nothing as the launch argument, unlike OpenInIxrorio. The warning appears only
        ' when Launch returns False.
        If IxrorioLauncher.Launch(Nothing) Then Return

        Dialogs.Show("ValdeTia Support wasn't found on this computer.",
                     MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
    End Sub

    Private Sub OpenSearch()
        If SearchLauncher.Launch() Then Return

        Dialogs.Show("AlroRa wasn't found on this computer.",
                     MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
    End Sub

    Private Sub ShowWindow()
        ' A form shown with Show is disposed when closed, so a new one is created and
        ' ResetRequested is attached again.
        If _window Is Nothing OrElse _window.IsDisposed Then
            _window = New UptimeWindow()
            AddHandler _window.ResetRequested, AddressOf Window_ResetRequested
        End If

        ' State is pushed before Show so the first paint is current; a minimized window is then
        ' restored and brought to the front.
        _window.ShowState(_tracker)
        If Not _window.Visible Then _window.Show()
        If _window.WindowState = FormWindowState.Minimized Then _window.WindowState = FormWindowState.Normal
        _window.Activate()
    End Sub

    Private Sub RefreshWindow()
        ' Unlike the tick path, this refreshes a window even while it is hidden.
        If _window IsNot Nothing AndAlso Not _window.IsDisposed Then
            _window.ShowState(_tracker)
        End If
    End Sub

    Private Sub RestyleWindow()
        If _window IsNot Nothing AndAlso Not _window.IsDisposed Then
            ThemeManager.ApplyToWindow(_window)
        End If
    End Sub

    ''' <summary>
    ''' This path does not refresh the tooltip, which catches up on the next 15th tick.
    ''' </summary>
    Private Sub Window_ResetRequested(sender As Object, e As EventArgs)
        _tracker.Reset()
        RefreshWindow()
    End Sub

    Private Sub MenuReset_Click(sender As Object, e As EventArgs)
        ' No (Button2) is the default, so pressing Enter does not wipe the counts.
        Dim result As DialogResult = Dialogs.Show("Set the up time, boot and problem counts back to zero and start counting from today?" & Environment.NewLine & Environment.NewLine & "The history this machine has built up can't be recovered afterwards.",
                                                  MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)

        If result = DialogResult.Yes Then
            _tracker.Reset()
            RefreshWindow()
            UpdateTooltip()
        End If
    End Sub

    Private Sub MenuAutostart_Click(sender As Object, e As EventArgs)
        ' The Checked value passed here is already the toggled one. When SetEnabled fails, the
        ' check mark is flipped back so it matches the saved setting.
        If Not Autostart.SetEnabled(_menuAutostart.Checked) Then
            _menuAutostart.Checked = Not _menuAutostart.Checked
            Dialogs.Show("Windows wouldn't let that setting be saved.",
                         MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    Private Sub MenuOpenIxrorio_Click(sender As Object, e As EventArgs)
        OpenIxrorio()
    End Sub

    Private Sub MenuOpenSearch_Click(sender As Object, e As EventArgs)
        OpenSearch()
    End Sub

    Private Sub MenuExit_Click(sender As Object, e As EventArgs)
        ExitTracker(confirm:=True)
    End Sub

    Private Sub ExitTracker(confirm As Boolean)
        ' Declining the prompt returns before anything changes, so the tracker keeps running.
        If _exiting Then Return

        If confirm Then
            Dim result As DialogResult = Dialogs.Show("Closing ValdeTia Support Active stops it counting. The totals so far are kept, and counting picks up again the next time it starts." & Environment.NewLine & Environment.NewLine & "Close it?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            If result <> DialogResult.Yes Then Return
        End If

        ' _exiting is set first so ticks already queued and re-entrant calls from the menu or
        ' PollCommand stop here, then the timer stops and the tracker writes its final state
        ' before the UI is torn down.
        _exiting = True
        Ticker.Stop()
        _tracker.Finish()

        Try
            RemoveHandler SystemEvents.SessionEnding, AddressOf SystemEvents_SessionEnding
            RemoveHandler SystemEvents.PowerModeChanged, AddressOf SystemEvents_PowerModeChanged
        Catch ex As Exception
        End Try

        If _window IsNot Nothing AndAlso Not _window.IsDisposed Then
            _window.Close()
            _window.Dispose()
            _window = Nothing
        End If

        If _notifyIcon IsNot Nothing Then
            _notifyIcon.Visible = False
            _notifyIcon.Dispose()
        End If

        ' The backstop is armed before ExitThread, so the process ends within two seconds even if
        ' the message loop does not let Main return.
        MakeSureWeGo()

        ExitThread()
    End Sub

    Private Sub MakeSureWeGo()
        Dim backstop As Threading.Timer = Nothing
        ' A one-shot thread-pool timer: 2000 ms due time with an infinite period. The lambda
        ' captures the local so the timer can dispose itself, and Environment.Exit(0) then ends
        ' the process regardless of any threads still alive.
        backstop = New Threading.Timer(Sub()
                                           backstop.Dispose()
                                           Environment.Exit(0)
                                       End Sub, Nothing, 2000, Threading.Timeout.Infinite)
    End Sub

    Private Sub SystemEvents_SessionEnding(sender As Object, e As SessionEndingEventArgs)
        ' The session end is not cancelled. The tracker is finished on the raising thread first,
        ' and Send then blocks until TearDownUi has run on the UI thread.
        _exiting = True
        _tracker.Finish()
        _ui.Send(AddressOf TearDownUi, Nothing)
    End Sub

    ''' <summary>
    ''' The parameter is required by the SendOrPostCallback signature and is not used.
    ''' </summary>
    Private Sub TearDownUi(unused As Object)
        Ticker.Stop()
        If _notifyIcon IsNot Nothing Then _notifyIcon.Visible = False
    End Sub

    Private Sub SystemEvents_PowerModeChanged(sender As Object, e As PowerModeChangedEventArgs)
        ' Only Suspend writes, using an unconditional Flush rather than FlushIfDue; other power
        ' modes are ignored.
        If e.Mode = PowerModes.Suspend Then
            _tracker.Flush()
        End If
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            RemoveHandler SystemEvents.SessionEnding, AddressOf SystemEvents_SessionEnding
            RemoveHandler SystemEvents.PowerModeChanged, AddressOf SystemEvents_PowerModeChanged
            Ticker.Stop()
            Ticker.Dispose()
            _tracker.Finish()
            ' ExitTracker may already have disposed the icon, so an ObjectDisposedException from
            ' it is ignored.
            Try
                If _notifyIcon IsNot Nothing Then
                    _notifyIcon.Visible = False
                    _notifyIcon.Dispose()
                End If
            Catch ex As ObjectDisposedException
            End Try
            _menu.Dispose()
            If _window IsNot Nothing AndAlso Not _window.IsDisposed Then _window.Dispose()
        End If

        MyBase.Dispose(disposing)
    End Sub
End Class

Friend NotInheritable Class UpkeepMenu
    Friend ReadOnly Item As ToolStripMenuItem

    ''' <summary>
    ''' Each Key must match a Case label in Run; a key with no label would produce a menu item that
    ''' does nothing.
    ''' </summary>
    Private Shared ReadOnly Tasks As UpkeepStore.UpkeepTask() =
    {New UpkeepStore.UpkeepTask("MSUD", "Windows Update", 8), New UpkeepStore.UpkeepTask("SOFTWAREUPGRADE", "Software Upgrades", 8), New UpkeepStore.UpkeepTask("CLEANER", "Disk Cleanup", 16), New UpkeepStore.UpkeepTask("MSSTORE", "Microsoft Store", 8), New UpkeepStore.UpkeepTask("DEFRAG", "Defrag", 16), New UpkeepStore.UpkeepTask("SECURITY", "Security Scan", 16)}

    Friend Sub New()
        Item = New ToolStripMenuItem("System Upkeep")
        AddHandler Item.DropDownOpening, AddressOf Rebuild
        ' The placeholder gives the item a dropdown so DropDownOpening fires; Rebuild replaces it
        ' on the first open.
        Item.DropDownItems.Add(New ToolStripMenuItem("…"))
    End Sub

    ''' <summary>
    ''' Rebuilt on every open, so the age text and colours reflect the latest RecordRun.
    ''' </summary>
    Private Sub Rebuild(sender As Object, e As EventArgs)
        Item.DropDownItems.Clear()
        For Each upkeep In Tasks
            Item.DropDownItems.Add(BuildUpkeepItem(upkeep))
        Next
        ThemeManager.StyleMenuTree(Item.DropDown)
    End Sub

    Private Function BuildUpkeepItem(upkeep As UpkeepStore.UpkeepTask) As ToolStripMenuItem
        Dim menuItem As ToolStripMenuItem = New ToolStripMenuItem(upkeep.Title)
        ' The shortcut-key slot is used to show the task's age, right-aligned beside the title.
        menuItem.ShortcutKeyDisplayString = UpkeepStore.DescribeAge(upkeep.Key)
        menuItem.ShowShortcutKeys = True
        menuItem.Tag = "theme:static"

        ' Colours are taken from the theme current at open time, by the status UpkeepStore reports
        ' for the task.
        Dim currentTheme As Theme = ThemeManager.Current
        Select Case UpkeepStore.StatusOf(upkeep)
            Case ThemeManager.StatusKind.Success
                menuItem.ForeColor = currentTheme.SuccessText
            Case ThemeManager.StatusKind.Danger
                menuItem.ForeColor = currentTheme.DangerText
            Case Else
                menuItem.ForeColor = currentTheme.TextPrimary
        End Select

        ' The lambda captures this item's task, so each item runs its own entry.
        AddHandler menuItem.Click, Sub() Run(upkeep)
        Return menuItem
    End Function

    ''' <summary>
    ''' Polls every 600 ms and treats the tool as active while the started process runs or
    ''' processName has a visible window. The hint closes only after the tool has been seen active
    ''' and then inactive. If the tool is never seen within 100 ticks (about 60 s), the watcher
    ''' gives up and leaves the hint open. For example, with Nothing and "SystemSettings", the hint
    ''' closes on the first tick after the Settings window disappears.
    ''' </summary>
    Private Shared Sub CloseHintWhenToolExits(startedProcess As Process, processName As String, token As Object)
        ' With neither a process nor a name to watch, no watcher starts and the hint stays open.
        If startedProcess Is Nothing AndAlso String.IsNullOrWhiteSpace(processName) Then Return

        Dim checker As New Timer()
        checker.Interval = 600

        Dim ticks As Integer
        Dim sawTool As Boolean
        AddHandler checker.Tick,
            Sub(s, e)
                ticks += 1
                Dim running As Boolean = False
                Dim active As Boolean
                Try
                    ' If HasExited throws, the Catch leaves running False and the tool is treated
                    ' as not running.
                    running = startedProcess IsNot Nothing AndAlso Not startedProcess.HasExited
                Catch
                End Try
                active = running OrElse ProcessWindows.HasVisibleWindow(processName)

                If active Then sawTool = True
                If sawTool AndAlso Not active Then
                    checker.Stop()
                    checker.Dispose()
                    If startedProcess IsNot Nothing Then startedProcess.Dispose()
                    HintDialog.CloseFloating(token)
                ElseIf Not sawTool AndAlso ticks >= 100 Then
                    checker.Stop()
                    checker.Dispose()
                    If startedProcess IsNot Nothing Then startedProcess.Dispose()
                End If
            End Sub
        checker.Start()
    End Sub

    ''' <summary>
    ''' Every branch except SOFTWAREUPGRADE records the run before launching, so the age resets even
    ''' if the launch throws. Any exception is shown with the task title.
    ''' </summary>
    Private Sub Run(upkeep As UpkeepStore.UpkeepTask)
        Try
            Select Case upkeep.Key
                Case "MSUD"
                    UpkeepStore.RecordRun(upkeep.Key)
                    Dim hintToken As Object = HintDialog.ShowWindowsUpdateHint(Nothing, True)
                    SystemToolsService.CheckForWindowsUpdates()
                    CloseHintWhenToolExits(Nothing, "SystemSettings", hintToken)
                Case "SOFTWAREUPGRADE"
                    ' This branch records no run and shows no hint; it only opens the app at its
                    ' upgrades page.
                    OpenInIxrorio()
                Case "CLEANER"
                    UpkeepStore.RecordRun(upkeep.Key)
                    Dim hintToken As Object
                    ' The hint follows the configured cleanup kind, and any kind not listed gets
                    ' the Windows Disk Cleanup hint.
                    Select Case SystemToolsService.ConfiguredCleanupKind()
                        Case SystemToolsService.CleanupToolKind.CCleanerV7
                            hintToken = HintDialog.ShowCCleanerV7Hint(Nothing, True)
                        Case SystemToolsService.CleanupToolKind.CCleanerPortableV6
                            hintToken = HintDialog.ShowCCleanerPortableV6Hint(Nothing, True)
                        Case SystemToolsService.CleanupToolKind.SystemStorage
                            hintToken = HintDialog.ShowDeviceCleanupHint(Nothing, True)
                        Case Else
                            hintToken = HintDialog.ShowWindowsDiskCleanupHint(Nothing, True)
                    End Select
                    ' Arguments are evaluated left to right, so the cleanup is started before its
                    ' process name is looked up.
                    CloseHintWhenToolExits(SystemToolsService.RunConfiguredDiskCleanup(),
                                           SystemToolsService.ConfiguredCleanupProcessName(), hintToken)
                Case "MSSTORE"
                    UpkeepStore.RecordRun(upkeep.Key)
                    Dim hintToken As Object = HintDialog.ShowStoreHint(Nothing, True)
                    SystemToolsService.OpenMicrosoftStore()
                    CloseHintWhenToolExits(Nothing, "WinStore.App", hintToken)
                Case "DEFRAG"
                    UpkeepStore.RecordRun(upkeep.Key)
                    Dim hintToken As Object = HintDialog.ShowDefragmentHint(Nothing, True)
                    CloseHintWhenToolExits(SystemToolsService.RunConfiguredDefrag(),
                                           SystemToolsService.ConfiguredDefragProcessName(), hintToken)
                Case "SECURITY"
                    UpkeepStore.RecordRun(upkeep.Key)
                    Dim hintToken As Object = HintDialog.ShowSecurityHint(Nothing, True)
                    CloseHintWhenToolExits(SystemToolsService.RunConfiguredSecurity(),
                                           SystemToolsService.ConfiguredSecurityProcessName(), hintToken)
            End Select
        Catch ex As Exception
            Dialogs.Show(upkeep.Title & " couldn't be started." & Environment.NewLine & Environment.NewLine & ex.Message,
                         MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Shared Sub OpenInIxrorio()
        ' Passes "SoftwareUpgrades" so the app opens at that page; the warning appears only when
        ' Launch returns False.
        If IxrorioLauncher.Launch("SoftwareUpgrades") Then Return

        Dialogs.Show("ValdeTia Support wasn't found on this computer." & Environment.NewLine & Environment.NewLine & "The other System Upkeep tasks still run from here.",
                     MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
    End Sub
End Class
