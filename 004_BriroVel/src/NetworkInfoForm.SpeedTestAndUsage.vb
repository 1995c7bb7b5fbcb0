Partial Class NetworkInfoForm
    Inherits System.Windows.Forms.Form

    Private _pastUsageRequest As Integer

    ' ==================================================================
    '   Speed test, recent app usage and online status, plus the repair
    '   buttons.
    ' ==================================================================

    Private Sub ButtonRepairRenew_Click(sender As Object, e As EventArgs) Handles ButtonRepairRenew.Click
        ' Both repairs go through the same RunRepair helper and differ only in the ipconfig
        ' switch, the caption and the button passed in.
        RunRepair(Me.ButtonRepairRenew, "ipconfig.exe", New String() {"/renew"},
                  "Renewing the IP address", False)
    End Sub

    Private Sub ButtonRepairDns_Click(sender As Object, e As EventArgs) Handles ButtonRepairDns.Click
        RunRepair(Me.ButtonRepairDns, "ipconfig.exe", New String() {"/flushdns"},
                  "Flushing the DNS cache", False)
    End Sub

    ' ==================================================================
    '   Speed test.
    '
    '   Fills the server dropdown from the SpeedTestService list and leaves
    '   the pick to the user (the first entry is the dropdown's default).
    ' ==================================================================
    Private Async Sub LoadSpeedServers()
        Me.ComboSpeedServer.Items.Clear()
        Dim servers = SpeedTestService.Servers()
        If servers.Count = 0 Then Return
        ' The first server is added and selected before any probing, so a test can start at once
        ' while the rest are still being checked.
        Me.ComboSpeedServer.Items.Add(servers(0))
        Me.ComboSpeedServer.SelectedIndex = 0
        For index = 1 To servers.Count - 1
            Dim server = servers(index)
            Dim reachable As Boolean
            If server.UsesNdt7 Then
                reachable = True ' M-Lab discovery already vetted this endpoint.
            Else
                ' Probes run one after another, so each reachable server appears in the dropdown
                ' as soon as its own check settles.
                reachable = Await SpeedTestService.CanReachAsync(server)
            End If
            If Me.IsDisposed Then Return ' The dialog closed while a reachability probe settled.
            If reachable Then Me.ComboSpeedServer.Items.Add(server)
        Next
    End Sub

    Private Async Sub ButtonSpeedTest_Click(sender As Object, e As EventArgs) Handles ButtonSpeedTest.Click
        ' A live token source doubles as the "test running" flag, so a second click on the same
        ' button cancels instead of starting another test.
        If Me._speedCts IsNot Nothing Then
            ' Running -> the Cancel button.
            Me._speedCts.Cancel()
            Return
        End If
        Me._speedCts = New Threading.CancellationTokenSource()
        Me._speedRunning = True
        Me.MeterSpeed.Clear()
        Me.MeterSpeedUp.Clear()
        Me.LabelSpeedMeasuredAt.Text = ""
        Me.ComboSpeedServer.Enabled = False
        Me.ButtonSpeedTest.BeginProgress("Cancel")
        Me.LabelSpeedDown.Text = "—"
        Me.LabelSpeedUp.Text = "—"
        Me.LabelSpeedLatency.Text = "—"
        Me.LabelSpeedJitter.Text = "—"
        Me.ReflowSpeedReadings()

        Dim result As SpeedTestService.SpeedResult = Nothing
        Try
            ' The Progress callback posts back to the thread that created it, here the UI thread,
            ' so it may update controls directly. A leg reports its running rate in bytes per
            ' second: it feeds that leg's meter and reading, and its ten seconds fill half the bar.
            Dim legStarted As DateTime
            Dim progress = New Progress(Of (stage As String, value As Double))(
                Sub(report)
                    ' A report still queued when the test has ended would cover its result.
                    If Not Me._speedRunning Then Return
                    If report.stage = "Complete" Then
                        ' The bar has run its course: pin it full.
                        Me.ButtonSpeedTest.ReportProgress(100)
                        Return
                    End If
                    If report.stage = "Cancelling" Then
                        ' Still running, but no longer cancellable.
                        Me.ButtonSpeedTest.Invalidate()
                    End If
                    Me.LabelSpeedStage.Text = report.stage
                    Dim upload = report.stage = "Testing upload…"
                    If Not upload AndAlso report.stage <> "Testing download…" Then Return
                    Dim meter = If(upload, Me.MeterSpeedUp, Me.MeterSpeed)
                    Dim reading = If(upload, Me.LabelSpeedUp, Me.LabelSpeedDown)
                    If meter.Caption.Length = 0 Then
                        meter.StartLeg(reading.ForeColor, If(upload, "Upload", "Download"))
                        legStarted = DateTime.Now
                    End If
                    meter.AddSample(report.value)
                    If report.value > 0 Then reading.Text = SpeedTestService.MbpsText(report.value) : Me.ReflowSpeedReadings()
                    Me.ButtonSpeedTest.ReportProgress(If(upload, 50, 0) + CInt(Math.Min(50, (DateTime.Now - legStarted).TotalSeconds * 5)))
                End Sub)
            result = Await SpeedTestService.RunAsync(TryCast(Me.ComboSpeedServer.SelectedItem, SpeedTestService.SpeedServer), progress, Me._speedCts.Token)
        Catch ex As Exception
            ' Last-ditch for anything unforeseen.
            Me.LabelSpeedStage.Text = "The test could not be completed."
        Finally
            Me._speedRunning = False
            ' Clearing the token source is what lets the next click start a fresh test rather than
            ' cancel a finished one.
            Me._speedCts.Dispose()
            Me._speedCts = Nothing
            ' The form may have closed during the await, so its controls are only touched while it
            ' is still alive.
            If Not Me.IsDisposed Then
                Me.ComboSpeedServer.Enabled = True
                Me.ButtonSpeedTest.EndProgress()
            End If
        End Try

        If Me.IsDisposed OrElse result Is Nothing Then Return ' Cancelled or the server was unreachable.
        Me.ShowSpeedResult(result)
    End Sub

    ' ==================================================================
    '   Recent usage — the past-range panel, re-run whenever the range
    '   dropdown changes.
    ' ==================================================================
    Private Async Sub RefreshPastUsage()
        Dim usages = New UsageBreakdown()
        Me._pastUsageRequest += 1
        Dim request = Me._pastUsageRequest
        Dim range = Me.ComboUsageRange.SelectedIndex
        Dim window As NetworkInfoService.UsageWindow
        ' No selection (index -1) falls to Case Else and reads the last 30 days.
        Select Case range
            Case 0
                window = NetworkInfoService.UsageWindow.Last24Hours
            Case 1
                window = NetworkInfoService.UsageWindow.Last7Days
            Case Else
                window = NetworkInfoService.UsageWindow.Last30Days
        End Select

        ' With nothing selected, the caption reads just "From ".
        Dim timeFrame = If(Me.ComboUsageRange.SelectedItem Is Nothing, "", Me.ComboUsageRange.SelectedItem.ToString())
        Me.LabelUsagePastRange.Text = "From " & timeFrame.ToLowerInvariant()
        Dim rows As List(Of NetworkInfoService.AppUsage)
        Try
            rows = Await NetworkInfoService.GetAppUsageAsync(window)
        Catch ex As Exception
            rows = New List(Of NetworkInfoService.AppUsage)()
        End Try
        If Me.IsDisposed Then Return
        If request <> Me._pastUsageRequest Then Return ' A newer range request has replaced this one.
        Me._pastUsageRows = rows
        Dim totalBytes As Long = rows.Sum(Function(r) r.TotalBytes)
        ' A zero total, including a failed read, shows "--" rather than "0".
        Me.LabelUsagePastTotal.Text = If(totalBytes > 0, BackupRunner.FormatBytes(totalBytes), "--")


        ' The count only appears past five rows, formatted with separators, e.g. "View all 1,204
        ' apps".
        Me.LinkUsageAllApps.Text = If(rows.Count > UsageRowCount, "View all " & rows.Count.ToString("N0") & " apps", "View all apps")
        Me.LinkUsageAllApps.Visible = rows.Count > 0

        ' The first row sets MaxBytes here, so rows are taken as arriving largest first. The live
        ' list uses the sum of all rows instead.
        usages.MaxBytes = If(rows.Count > 0, rows(0).TotalBytes, 0L)
        Me.ListUsagePast.SetRows(rows.Take(UsageRowCount).Select(AddressOf usages.ToRow))
        Me.LoadUsageIcons(Me.ListUsagePast, rows)
    End Sub

    ' Load the icons of the five visible rows, one at a time.
    Private Async Sub LoadUsageIcons(panel As UsageListPanel, rows As List(Of NetworkInfoService.AppUsage))
        Dim visible = rows.Take(UsageRowCount).ToList()
        ' Index i matches the panel row because both lists take the same first five rows in the
        ' same order.
        For i = 0 To visible.Count - 1
            Dim icon As Image = Await NetworkInfoService.GetAppIconAsync(visible(i))
            If Me.IsDisposed Then Return
            If icon IsNot Nothing Then panel.SetIcon(i, icon, True)
        Next
    End Sub

    ' The live Recent App Usage list — the top 5 apps for the last
    ' LiveUsageSeconds. One request at a time: a call while a read is still
    ' running is ignored.
    Private Async Sub RefreshLiveUsage()
        If Me._usageBusy Then Return
        Me._usageBusy = True
        Me.ButtonUsageRefresh.Enabled = False
        Try
            Dim live = New UsageBreakdown()
            Dim rows As List(Of NetworkInfoService.AppUsage)
            Try
                rows = Await NetworkInfoService.GetRecentAppUsageAsync(LiveUsageSeconds)
            Catch ex As Exception
                rows = New List(Of NetworkInfoService.AppUsage)()
            End Try
            ' Returning here still runs the Finally, so the busy flag is cleared and the button
            ' comes back.
            If Me.IsDisposed Then Return ' The dialog closed while the read settled.
            Me.LabelUsageLiveUpdated.Text = Date.Now.ToString("h:mm:ss tt")
            Me.PositionLiveUpdatedCaption()
            live.MaxBytes = rows.Sum(Function(r) r.TotalBytes)
            Me.ListUsageLive.SetRows(rows.Take(UsageRowCount).Select(AddressOf live.ToRow))
            Me.LoadUsageIcons(Me.ListUsageLive, rows)
        Finally
            Me._usageBusy = False
            If Not Me.IsDisposed Then Me.ButtonUsageRefresh.Enabled = True
        End Try
    End Sub

    ' ==================================================================
    '   Online status. Sends a GET to a known site and reads the headers
    '   only: any response means online, a failure means offline.
    ' ==================================================================
    Private Async Sub RefreshOnlineStatus()

        If Me._onlineCheckBusy Then Return
        Me._onlineCheckBusy = True
        Dim online As Boolean

        Try

            Try
                ' ResponseHeadersRead completes once the headers arrive, so no body is downloaded,
                ' and the Using block releases the response.
                Using response As Net.Http.HttpResponseMessage = Await HomeView.InternetProbe.GetAsync(JalraRen.AppPaths.ServerUrl("https://www.helpdesk-site.example"), Net.Http.HttpCompletionOption.ResponseHeadersRead)
                    online = True
                End Using
            Catch ex As Exception
                online = False ' No Wi-Fi, no internet or a blocked host.
            End Try

            If Me.IsDisposed Then Return
            Me.LabelOnlineStatus.Text = If(online, "Your device is online", "Your device is offline")
            ThemeManager.SetStatus(Me.LabelOnlineStatus, If(online, ThemeManager.StatusKind.Success, ThemeManager.StatusKind.Danger))


        Finally

            ' This runs on every path, including the early return for a closed form, so later
            ' checks are not blocked.
            Me._onlineCheckBusy = False

        End Try


    End Sub

End Class
