' Lays out and drives a network window with three pages (network details, a speed test and repair
' actions) that a tab strip switches between. On a size change, PositionPagesAndButtons runs first
' to size the page canvases and bottom buttons, and then only the visible page is laid out; the
' tab handler lays out a page when it becomes visible. Card helpers place their children at
' offsets inside the card and return a height, which the page layouts use to stack cards down a
' running y, and MeasuredHeight gives wrapped labels their multi-line height. Two timers feed the
' rest: one turns traffic counters into graph samples by comparing each reading with the one kept
' in _lastCounters, and one counts down to the next live app-usage refresh. Shown starts the usage
' cards once, and FormClosed stops both timers and cancels a running speed test.
Partial Friend Class NetworkInfoForm
    Inherits Form

    ''' <summary>
    ''' Title and caption go in the parent's coordinates at left and top, while reading, control,
    ''' subText, list and footer go at pad offsets inside the card. The card's own top is the
    ''' caption's bottom plus 8 units, and the returned height is the list's bottom (or the
    ''' footer's, when one is given) plus pad; for example, a list bottom of 300 with pad 14 gives
    ''' 314.
    ''' </summary>
    Private Function LayoutUsageCard(title As Label, caption As Label, card As Panel,
                                     left As Integer, top As Integer, width As Integer,
                                     pad As Integer, reading As Label, subText As Label,
                                     control As Control, list As UsageListPanel,
                                     listTop As Integer, Optional footer As Control = Nothing) As Integer
        title.SetBounds(left, top, title.PreferredWidth, title.Height)
        caption.SetBounds(left, title.Bottom + LogicalToDeviceUnits(2), width, MeasuredHeight(caption, width))

        Dim listTopLocal = caption.Bottom + LogicalToDeviceUnits(8)
        Dim contentWidth = width - (pad * 2)

        reading.Location = New Point(pad, pad)
        ' Right-aligns the control inside the padding and centres it against the reading; Math.Max
        ' stops a control taller than the reading from rising above pad. For example, a reading 40
        ' high and a control 24 high give an offset of 8.
        control.Location = New Point(width - pad - control.Width,
                                     pad + Math.Max(0, (reading.Height - control.Height) \ 2))
        subText.Location = New Point(pad, reading.Bottom + LogicalToDeviceUnits(2))

        ' The list's height comes from HeightFor(UsageRowCount), so the card's height follows that
        ' row count.
        list.SetBounds(pad, listTop, contentWidth, list.HeightFor(UsageRowCount))
        Dim bottom = list.Bottom
        If footer IsNot Nothing Then
            footer.Location = New Point(pad, list.Bottom + LogicalToDeviceUnits(8))
            bottom = footer.Bottom
        End If

        Dim cardHeight = bottom + pad

        card.SetBounds(left, listTopLocal, width, cardHeight)
        Return cardHeight
    End Function

    ''' <summary>
    ''' Lays one speed reading: a caption with the number under it and the unit
    ''' beside the number.
    ''' </summary>
    Private Sub LayoutSpeedReading(caption As Label, value As Label, unit As Label,
                                   left As Integer, top As Integer, width As Integer,
                                   captionHeight As Integer, numberHeight As Integer)
        caption.SetBounds(left, top, width, captionHeight)
        ' The value row is at least numberHeight, but it grows with the font so a large font still
        ' fits; for example, a 44-pixel font gives 52, which beats 46.
        Dim valueHeight = Math.Max(numberHeight, value.Font.Height + LogicalToDeviceUnits(8))
        value.SetBounds(left, caption.Bottom, width, valueHeight)

        ReflowSpeedReading(caption, value, unit)
    End Sub

    ''' <summary>
    ''' Sizes the number to the digits it holds and puts the unit right beside it,
    ''' within the caption's width; the unit is hidden when there is no room for it.
    ''' </summary>
    Private Sub ReflowSpeedReading(caption As Label, value As Label, unit As Label)
        Dim left = caption.Left
        Dim width = caption.Width

        ' Adds 4 units of slack to the measured digits and caps the result at the caption's width,
        ' so a long number never runs past its column.
        Dim valueWidth = Math.Min(width,
            TextRenderer.MeasureText(value.Text, value.Font).Width + LogicalToDeviceUnits(4))
        value.SetBounds(left, value.Top, valueWidth, value.Height)

        ' The unit gets whatever is left after the number and a 2-unit gap, and the Max keeps it
        ' from going negative. For example, a width of 120 with a value width of 100 leaves 18,
        ' which is not above 20, so the unit is hidden.
        Dim unitWidth = Math.Max(0, width - valueWidth - LogicalToDeviceUnits(2))
        unit.SetBounds(value.Right + LogicalToDeviceUnits(2), value.Top, unitWidth, value.Height)
        unit.Visible = unitWidth > LogicalToDeviceUnits(20)
    End Sub

    ''' <summary>
    ''' Reflows every speed reading's number and unit, as needed after new values are shown.
    ''' </summary>
    Private Sub ReflowSpeedReadings()
        ' Returns early while LabelSpeedDownUnit is still Nothing, so a call made before the speed
        ' labels exist does nothing.
        If LabelSpeedDownUnit Is Nothing Then Return

        ReflowSpeedReading(LabelDownCaption, LabelSpeedDown, LabelSpeedDownUnit)
        ReflowSpeedReading(LabelUpCaption, LabelSpeedUp, LabelSpeedUpUnit)
        ReflowSpeedReading(LabelLatencyCaption, LabelSpeedLatency, LabelSpeedLatencyUnit)
        ReflowSpeedReading(LabelJitterCaption, LabelSpeedJitter, LabelSpeedJitterUnit)
    End Sub

    Private Sub LayoutRepairPage()
        ' Skips layout once the form is disposed, or before the repair cards exist.
        If IsDisposed OrElse CardRepairWinsock Is Nothing Then Return

        ' Scrolls to the top first, so the y positions set below are measured from the top of the
        ' content and not shifted by the current scroll offset.
        PageRepair.AutoScrollPosition = Point.Empty

        Dim left = LogicalToDeviceUnits(20)
        Dim gap = LogicalToDeviceUnits(12)
        Dim pad = LogicalToDeviceUnits(14)
        Dim width = PageRepair.ClientSize.Width
        Dim innerWidth = width - (left * 2)
        Dim y = LogicalToDeviceUnits(14)

        LabelRepairIntro.SetBounds(left, y, innerWidth, MeasuredHeight(LabelRepairIntro, innerWidth))
        y = LabelRepairIntro.Bottom + LogicalToDeviceUnits(12)

        ' The order of this array is the top-to-bottom order of the cards on the page.
        Dim cards As (Card As Panel, Title As Label, Body As Label, [Action] As Button, Icon As ServiceIcon)() = {
            (CardRepairRelease, LabelRepairReleaseTitle, LabelRepairReleaseText, ButtonRepairRelease, IconRepairRelease),
            (CardRepairRenew, LabelRepairRenewTitle, LabelRepairRenewText, ButtonRepairRenew, IconRepairRenew),
            (CardRepairDns, LabelRepairDnsTitle, LabelRepairDnsText, ButtonRepairDns, IconRepairDns),
            (CardRepairWinsock, LabelRepairWinsockTitle, LabelRepairWinsockText, ButtonRepairWinsock, IconRepairWinsock),
            (CardRepairIpStack, LabelRepairIpStackTitle, LabelRepairIpStackText, ButtonRepairIpStack, IconRepairIpStack)}

        For Each c In cards
            ' LayoutPromptCard places the card's children in card coordinates and returns its
            ' height; the card itself is then placed, and y moves past it plus the gap.
            Dim height = LayoutPromptCard(c.Card, c.Title, c.Body, c.Action, innerWidth, pad, c.Icon)
            c.Card.SetBounds(left, y, innerWidth, height)
            y = c.Card.Bottom + gap
        Next

        ' y already includes the gap after the last card, so the status label sits just below it.
        LabelRepairStatus.SetBounds(left, y + LogicalToDeviceUnits(2), innerWidth,
                                    MeasuredHeight(LabelRepairStatus, innerWidth))
    End Sub

    ''' <summary>
    ''' Places the Online/Offline chip at the right end of the tab strip, centred on it.
    ''' </summary>
    Private Sub PositionOnlineChip()
        ' Keeps the chip 20 units from the right edge, but never closer than 20 units to the left
        ' edge on a narrow window.
        LabelOnlineStatus.Left = Math.Max(LogicalToDeviceUnits(20),
                                          ClientSize.Width - LogicalToDeviceUnits(20) - LabelOnlineStatus.Width)
        LabelOnlineStatus.Top = Tabs.Top + (Tabs.Height - LabelOnlineStatus.Height) \ 2 - LogicalToDeviceUnits(2)
        ' Brought to the front because the chip sits over the tab strip.
        LabelOnlineStatus.BringToFront()
    End Sub

    ''' <summary>
    ''' Lays the bottom buttons and the page canvases: the pages get everything between
    ''' their top and the Close button, and the tab strip follows the window's width.
    ''' </summary>
    Private Sub PositionPagesAndButtons()
        Dim pad = LogicalToDeviceUnits(20)
        ' The Close button sits 14 units above the bottom of the client area; the open-connections
        ' button shares its top and height.
        Dim buttonTop = ClientSize.Height - ButtonClose.Height - LogicalToDeviceUnits(14)

        ButtonClose.Top = buttonTop
        ButtonClose.Left = ClientSize.Width - pad - ButtonClose.Width

        ' The open-connections button is as wide as its text plus 28 units.
        Dim openConnectionsWidth = TextRenderer.MeasureText(
            ButtonOpenConnections.Text, ButtonOpenConnections.Font).Width + LogicalToDeviceUnits(28)
        ButtonOpenConnections.SetBounds(pad, buttonTop, openConnectionsWidth, ButtonClose.Height)

        Dim tailGap = LogicalToDeviceUnits(8)

        ' The pages scroll only vertically.
        PageNetwork.HorizontalScroll.Enabled = False : PageNetwork.HorizontalScroll.Visible = False
        PageSpeed.HorizontalScroll.Enabled = False : PageSpeed.HorizontalScroll.Visible = False
        ' AutoScrollMargin adds tailGap of scrollable space below the last control on each page.
        PageNetwork.AutoScroll = True : PageNetwork.AutoScrollMargin = New Size(0, tailGap)
        PageSpeed.AutoScroll = True : PageSpeed.AutoScrollMargin = New Size(0, tailGap)
        PageRepair.HorizontalScroll.Enabled = False
        PageRepair.HorizontalScroll.Visible = False
        PageRepair.AutoScroll = True
        PageRepair.AutoScrollMargin = New Size(0, tailGap)

        ' Pages fill the space down to 10 units above the buttons, with a floor of 200 units. For
        ' example, a client height of 600 with 30-pixel buttons puts buttonTop at 556, which with
        ' a page top of 60 gives 556 - 60 - 10 = 486.
        Dim pageHeight = Math.Max(LogicalToDeviceUnits(200), buttonTop - PageNetwork.Top - LogicalToDeviceUnits(10))
        PageNetwork.SetBounds(0, PageNetwork.Top, ClientSize.Width, pageHeight)
        PageSpeed.SetBounds(0, PageSpeed.Top, ClientSize.Width, pageHeight)
        ' The repair page takes PageNetwork's top, so it lines up with the network page.
        PageRepair.SetBounds(0, PageNetwork.Top, ClientSize.Width, pageHeight)

        Tabs.Width = ClientSize.Width

        ' Called after the tab strip's width is set, because the chip is centred on the strip.
        PositionOnlineChip()
    End Sub

    ''' <summary>
    ''' Lays one card in the repair page's look: the icon on the left, the title and
    ''' explanation beside it, and the button or trailing control on the right, all
    ''' vertically centred together. Returns the height the card wants.
    ''' </summary>
    Private Function LayoutPromptCard(card As Panel, title As Label, text As Label,
                                      action As Button, width As Integer, pad As Integer,
                                      icon As ServiceIcon,
                                      Optional trailing As Control = Nothing) As Integer
        ' When both an action button and a trailing control are passed, the button wins.
        Dim tail As Control = If(action IsNot Nothing, action, trailing)
        Return LayoutPromptCardCore(card, title, text, tail, width, pad, icon)
    End Function

    Private Function LayoutPromptCardCore(card As Panel, title As Label, text As Label,
                                          tail As Control, width As Integer, pad As Integer,
                                          icon As ServiceIcon) As Integer
        Dim left = pad
        If icon IsNot Nothing Then
            ' A 40×40-unit icon set 4 units below pad; the text column starts 12 units to its
            ' right.
            icon.SetBounds(pad, pad + LogicalToDeviceUnits(4),
                           LogicalToDeviceUnits(40), LogicalToDeviceUnits(40))
            left = icon.Right + LogicalToDeviceUnits(12)
        End If

        ' Reserves the tail's width plus an 18-unit gap; with no tail, nothing is reserved.
        Dim tailWidth = If(tail Is Nothing, 0, tail.Width + LogicalToDeviceUnits(18))
        ' Keeps at least 100 units for text on narrow cards. For example, a width of 500, pad 14
        ' and an icon ending at 54 give left = 66; a 90-wide tail reserves 108, so 500 - 66 - 14 -
        ' 108 = 312.
        Dim contentWidth = Math.Max(LogicalToDeviceUnits(100), width - left - pad - tailWidth)

        ' AutoSize is turned off so the measured heights set below hold and the labels wrap within
        ' contentWidth.
        title.AutoSize = False
        text.AutoSize = False

        Dim titleHeight = MeasuredHeight(title, contentWidth)
        Dim textHeight = MeasuredHeight(text, contentWidth)
        ' Centres the title and text block in a 44-unit band that matches the icon's 4-unit offset
        ' plus its 40-unit height. For example, 18 + 18 = 36 gives (44 - 36) \ 2 = 4; a taller
        ' block starts right at pad.
        Dim y = pad + Math.Max(0, (LogicalToDeviceUnits(44) - (titleHeight + textHeight)) \ 2)
        title.SetBounds(left, y, contentWidth, titleHeight)
        text.SetBounds(left, title.Bottom + LogicalToDeviceUnits(2), contentWidth, textHeight)

        ' Block height runs from the title's top to the text's bottom, 2-unit gap included; the
        ' tail and icon are re-centred on it.
        Dim height = text.Bottom - title.Top
        If tail IsNot Nothing Then
            tail.Location = New Point(width - pad - tail.Width, title.Top + (height - tail.Height) \ 2)
        End If
        If icon IsNot Nothing Then
            icon.Top = title.Top + (height - icon.Height) \ 2
        End If

        ' The card is as tall as the lowest of the tail, text and icon, plus pad at the bottom.
        Return Math.Max(Math.Max(If(tail Is Nothing, 0, tail.Bottom), text.Bottom),
                        If(icon Is Nothing, 0, icon.Bottom)) + pad
    End Function

    Private Sub LayoutSpeedPage()
        ' Same guards and scroll reset as the repair page.
        If IsDisposed OrElse CardSpeedResult Is Nothing Then Return
        PageSpeed.AutoScrollPosition = Point.Empty

        Dim left = LogicalToDeviceUnits(20)
        Dim gap = LogicalToDeviceUnits(16)

        Dim width = PageSpeed.ClientSize.Width
        Dim innerWidth = width - (left * 2)

        Dim introHeight = MeasuredHeight(LabelSpeedIntro, innerWidth)
        LabelSpeedIntro.SetBounds(left, LogicalToDeviceUnits(14), innerWidth, introHeight)

        Dim y = LabelSpeedIntro.Bottom + LogicalToDeviceUnits(12)
        LabelSpeedServerCaption.SetBounds(left, y, LabelSpeedServerCaption.PreferredWidth, LabelSpeedServerCaption.Height)
        ComboSpeedServer.SetBounds(left, LabelSpeedServerCaption.Bottom + LogicalToDeviceUnits(4),
                                   LogicalToDeviceUnits(280), ComboSpeedServer.Height)
        ' The test button is right-aligned to the inner width and raised 2 units to line up with
        ' the combo box.
        ButtonSpeedTest.SetBounds(left + innerWidth - ButtonSpeedTest.Width, ComboSpeedServer.Top - LogicalToDeviceUnits(2),
                                  ButtonSpeedTest.Width, ButtonSpeedTest.Height)

        Dim stageHeight = MeasuredHeight(LabelSpeedStage, innerWidth)
        LabelSpeedStage.SetBounds(left, ComboSpeedServer.Bottom + LogicalToDeviceUnits(8), innerWidth, stageHeight)

        ' The result card starts 20 units below whichever is lower: the test button or the stage
        ' text.
        Dim setupBottom = Math.Max(ButtonSpeedTest.Bottom, LabelSpeedStage.Bottom) + LogicalToDeviceUnits(20)

        ' Download and upload meters side by side, with latency, jitter and the time
        ' measured in a narrower column beside them; the meters' height follows the window.
        Dim contentWidth = innerWidth - (gap * 2)
        ' The stats column takes 24% of the content width, with a floor of 120 units, and the two
        ' meter panels split the rest. For example, a content width of 800 gives 192, and then
        ' (800 - 192 - 16) \ 2 = 296 per panel.
        Dim metersWidth = Math.Max(LogicalToDeviceUnits(120), CInt(contentWidth * 0.24))
        Dim columnGap = LogicalToDeviceUnits(16)
        Dim speedPanelWidth = (contentWidth - metersWidth - columnGap) \ 2

        Dim captionHeight = LogicalToDeviceUnits(18)
        Dim numberHeight = LogicalToDeviceUnits(46)
        Dim readoutHeight = LogicalToDeviceUnits(32)

        ' The usable view height leaves out a margin equal to left.
        Dim viewClientHeight = PageSpeed.ClientSize.Height - left
        ' Adds up the space above and around each meter: gaps, caption, number row and the 10-unit
        ' spacing.
        Dim meterCaptionBandBelow = gap + captionHeight + numberHeight + LogicalToDeviceUnits(10) + gap
        ' The meters fill the height that is left, clamped between 90 and 340 units. For example,
        ' 580 - 150 - 106 = 324 stays as it is.
        Dim meterHeight = Math.Max(LogicalToDeviceUnits(90),
                              Math.Min(LogicalToDeviceUnits(340),
                                       viewClientHeight - setupBottom - meterCaptionBandBelow))
        ' readingsTop and the x positions below are in card coordinates, with gap used as the
        ' card's inner padding.
        Dim readingsTop = LogicalToDeviceUnits(16)

        LayoutSpeedReading(LabelDownCaption, LabelSpeedDown, LabelSpeedDownUnit,
                           gap, readingsTop, speedPanelWidth, captionHeight, numberHeight)
        MeterSpeed.SetBounds(gap, LabelSpeedDown.Bottom + LogicalToDeviceUnits(10),
                             speedPanelWidth, meterHeight)

        Dim uploadLeft = gap + speedPanelWidth + columnGap
        LayoutSpeedReading(LabelUpCaption, LabelSpeedUp, LabelSpeedUpUnit,
                           uploadLeft, readingsTop, speedPanelWidth, captionHeight, numberHeight)
        MeterSpeedUp.SetBounds(uploadLeft, MeterSpeed.Top, speedPanelWidth, meterHeight)

        ' The stats column starts after both speed panels and two column gaps.
        Dim statsLeft = gap + (speedPanelWidth * 2) + (columnGap * 2)
        LayoutSpeedReading(LabelLatencyCaption, LabelSpeedLatency, LabelSpeedLatencyUnit,
                           statsLeft, readingsTop, metersWidth, captionHeight, readoutHeight)
        LayoutSpeedReading(LabelJitterCaption, LabelSpeedJitter, LabelSpeedJitterUnit,
                           statsLeft, LabelSpeedLatency.Bottom + LogicalToDeviceUnits(14), metersWidth, captionHeight, readoutHeight)
        ' Uses the higher of two tops: 16 units below the jitter reading, or 18 units above the
        ' meter's bottom so it lines up with the meters.
        LabelSpeedMeasuredAt.SetBounds(statsLeft,
                                       Math.Min(MeterSpeed.Bottom - LogicalToDeviceUnits(18),
                                                LabelSpeedJitter.Bottom + LogicalToDeviceUnits(16)),
                                       metersWidth, LogicalToDeviceUnits(18))

        ' The card's height covers both the meters and the measured-at label, plus the gap.
        CardSpeedResult.SetBounds(left, setupBottom, innerWidth,
                                  Math.Max(MeterSpeed.Bottom, LabelSpeedMeasuredAt.Bottom) + gap)

        ' These three labels are hidden on every layout pass.
        LabelSpeedMeta.Visible = False
        LabelSpeedNote.Visible = False
        LabelSpeedPing.Visible = False
    End Sub

    Protected Overrides Sub OnClientSizeChanged(e As EventArgs)
        MyBase.OnClientSizeChanged(e)
        ' Suspending layout stops each bounds change from starting its own layout pass; the
        ' Finally resumes it even if a layout step throws.
        SuspendLayout()
        Try
            ' Pages are sized first because the page layouts read each page's ClientSize.
            PositionPagesAndButtons()
            ' Only the visible page is laid out here; a hidden page is laid out when its tab is
            ' selected.
            If PageRepair.Visible Then
                LayoutRepairPage()
            ElseIf PageSpeed.Visible Then
                LayoutSpeedPage()
            Else
                LayoutNetworkPage()
            End If
        Finally
            ResumeLayout(True)
        End Try
    End Sub

    ''' <summary>
    ''' Label.PreferredHeight is single-line height.
    ''' </summary>
    Private Function MeasuredHeight(target As Label, width As Integer) As Integer
        ' A Nothing text is measured as an empty string.
        Dim text = If(target.Text, "")
        ' Measures with the given width and unlimited height; WordBreak makes the text wrap,
        ' NoPrefix draws ampersands as they are, and Math.Max(1, width) avoids a zero or negative
        ' width.
        Dim measured = TextRenderer.MeasureText(text, target.Font,
                                                New Size(Math.Max(1, width), Integer.MaxValue),
                                                TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix).Height
        ' Adds 2 units of slack, with a floor of 18 units.
        Return Math.Max(LogicalToDeviceUnits(18), measured + LogicalToDeviceUnits(2))
    End Function

#Region "Centring and search targets"

    ''' <summary>
    ''' The form to centre this window on; when it isn't set, the owner is used.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Friend Property CenterOn As Form

    Private Sub CenterOnOwner()
        ' CenterOn takes priority over Owner.
        Dim parent = If(CenterOn, Owner)

        ' Uses the current screen's working area when there is no parent, or when the parent is
        ' disposed or minimized.
        Dim area = If(parent IsNot Nothing AndAlso Not parent.IsDisposed _
                      AndAlso parent.WindowState <> FormWindowState.Minimized,
                      parent.Bounds, Screen.FromControl(Me).WorkingArea)

        Dim left = area.Left + (area.Width - Width) \ 2
        Dim top = area.Top + (area.Height - Height) \ 2

        ' Clamps to the working area of the screen that holds the window's centre. When the window
        ' is larger than that area, the Max keeps the top-left corner on screen.
        Dim workArea = Screen.FromPoint(New Point(left + Width \ 2, top + Height \ 2)).WorkingArea
        Location = New Point(Math.Max(workArea.Left, Math.Min(left, workArea.Right - Width)),
                             Math.Max(workArea.Top, Math.Min(top, workArea.Bottom - Height)))
    End Sub

    ''' <summary>
    ''' Switches to the first page that holds the searched-for title and highlights it there.
    ''' </summary>
    Friend Sub RevealSearchTarget(title As String)
        If String.IsNullOrWhiteSpace(title) Then Return

        Dim pages = New Panel() {PageNetwork, PageSpeed, PageRepair}
        ' The index into pages matches the tab index used by Tabs_SelectedChanged, so selecting i
        ' shows that page before the target is highlighted.
        For i = 0 To pages.Length - 1
            If Not SearchHighlighter.Contains(pages(i), title) Then Continue For
            Tabs.SelectedIndex = i
            SearchHighlighter.ShowSearchTarget(pages(i), title)
            Exit For
        Next
    End Sub

#End Region

    Private Sub Tabs_SelectedChanged(sender As Object, e As EventArgs) Handles Tabs.SelectedChanged
        ' Exactly one page is visible for indexes 0 to 2.
        PageNetwork.Visible = Tabs.SelectedIndex = 0
        PageSpeed.Visible = Tabs.SelectedIndex = 1
        PageRepair.Visible = Tabs.SelectedIndex = 2
        ' The newly shown page is laid out now, because a size change lays out only the page that
        ' was visible then.
        Select Case Tabs.SelectedIndex
            Case 1 : LayoutSpeedPage()
            Case 2 : LayoutRepairPage()
            Case Else : LayoutNetworkPage()
        End Select
    End Sub

    Private Sub ShowSpeedResult(result As SpeedTestService.SpeedResult)
        ' A failed test changes only the stage text, so the readings keep their earlier values.
        If result.Failed Then
            LabelSpeedStage.Text = result.Message
        Else
            LabelSpeedDown.Text = SpeedTestService.MbpsText(result.DownBytesPerSecond)
            LabelSpeedUp.Text = SpeedTestService.MbpsText(result.UpBytesPerSecond)
            ' A negative latency or jitter is shown as a dash; latency is shown in whole numbers
            ' and jitter to one decimal place.
            LabelSpeedLatency.Text = If(result.LatencyMs >= 0, result.LatencyMs.ToString("0"), "—")
            LabelSpeedJitter.Text = If(result.JitterMs >= 0, result.JitterMs.ToString("0.0"), "—")
            LabelSpeedMeasuredAt.Text = "Measured at " & DateTime.Now.ToString("h:mm:ss tt")
            ' Reflowed because each value's width follows its number of digits.
            ReflowSpeedReadings()
            ' A message from the service replaces the default "Finished" line, which adds the
            ' server name when there is one.
            LabelSpeedStage.Text = If(result.Message.Length > 0, result.Message,
                                      "Finished " & DateTime.Now.ToShortTimeString() &
                                      If(result.ServerName.Length > 0, " — " & result.ServerName, "") & ".")
        End If
    End Sub

    Private Sub StartTrafficGraph()
        ' Takes a first reading before the timer starts, so the first tick already has something
        ' to compare against.
        _lastCounters = NetworkInfoService.GetTrafficCounters()
        TimerTraffic.Start()
    End Sub

    ''' <summary>
    ''' A traffic label that changes size triggers a relayout of the network page.
    ''' </summary>
    Private Sub TrafficLabel_SizeChanged(sender As Object, e As EventArgs) _
        Handles LabelTrafficDown.SizeChanged, LabelTrafficUp.SizeChanged
        LayoutNetworkPage()
    End Sub

    Private Sub ButtonGetHelp_Click(sender As Object, e As EventArgs) Handles ButtonGetHelp.Click
        ' Tries each link in order and stops at the first one that opens without an exception; the
        ' message is shown only if none opens, or if the list is empty.
        For Each link In HelpLinks
            Try
                ProcessRunner.OpenShellItem(link)
            Catch
                Continue For
            End Try
            Return
        Next
        MessageBox.Show(Me, "Windows could not open its troubleshooters on this computer.",
                        "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub TimerTraffic_Tick(sender As Object, e As EventArgs) Handles TimerTraffic.Tick
        Dim now = NetworkInfoService.GetTrafficCounters()
        ' Without counters, the graph and labels are cleared, and the missing reading is stored,
        ' so the next good tick only sets a new baseline.
        If Not now.Found Then
            GraphTraffic.Clear()
            LabelTrafficDown.Text = "—"
            LabelTrafficUp.Text = "—"
            _lastCounters = now
            Return
        End If

        If _lastCounters.Found Then
            ' Rate is the change in bytes divided by the elapsed seconds; for example, 1,500,000
            ' bytes over 2 seconds gives 750,000 bytes per second. No sample is added when no time
            ' has passed or when either counter went down.
            Dim seconds = (now.Taken - _lastCounters.Taken).TotalSeconds
            If seconds > 0 Then
                Dim received = now.BytesReceived - _lastCounters.BytesReceived
                Dim sent = now.BytesSent - _lastCounters.BytesSent
                If received >= 0 AndAlso sent >= 0 Then
                    GraphTraffic.AddSample(received / seconds, sent / seconds)
                    LabelScale.Text = ThroughputGraph.BitsText(GraphTraffic.ScaleBytesPerSecond)
                    LabelTrafficDown.Text = ThroughputGraph.BitsText(GraphTraffic.CurrentDown)
                    LabelTrafficUp.Text = ThroughputGraph.BitsText(GraphTraffic.CurrentUp)
                End If
            End If
        End If
        ' The current reading always becomes the baseline for the next tick.
        _lastCounters = now
    End Sub

    Private Sub NetworkInfoForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The notice dialog opens only while _toolsHintShown is False, and the flag is set before
        ' the dialog opens.
        If Not _toolsHintShown Then
            _toolsHintShown = True
            Using hint As New NetworkToolsNoticeForm()
                hint.ShowDialog(Me)
            End Using
        End If

        ' Guards the usage setup so it runs on the first Shown only.
        If _usageStarted Then Return
        _usageStarted = True
        InitializeUsageCards()
    End Sub

    Private Sub NetworkInfoForm_FormClosed(sender As Object, e As FormClosedEventArgs) _
        Handles Me.FormClosed
        TimerTraffic.Stop()
        TimerUsage.Stop()
        ' The null-conditional call does nothing when no speed test was started.
        _speedCts?.Cancel()
    End Sub

    Private Sub InitializeUsageCards()
        ListUsagePast.EmptyText = "No app usage recorded for this period."
        ListUsageLive.EmptyText = "No app traffic in the last minute."

        ComboUsageRange.Items.Clear()
        ComboUsageRange.Items.AddRange(New Object() {"Last 24 hours", "Last 7 days", "Last 30 days"})
        ' Going from no selection to index 2 raises SelectedIndexChanged, which loads past usage
        ' for that range.
        ComboUsageRange.SelectedIndex = 2

        TimerUsage.Start()
        ' Live usage is loaded at once, without waiting for the first countdown.
        RefreshLiveUsage()
    End Sub

    Private Sub ComboUsageRange_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles ComboUsageRange.SelectedIndexChanged
        RefreshPastUsage()
    End Sub

    Private Sub LinkUsageAllApps_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) _
        Handles LinkUsageAllApps.LinkClicked
        ' When no range is selected, an empty string is passed.
        Dim range = If(ComboUsageRange.SelectedItem Is Nothing, "", ComboUsageRange.SelectedItem.ToString())
        Using dialog As New UsageAllAppsForm(range, _pastUsageRows)
            dialog.ShowDialog(Me)
        End Using
    End Sub

    Private Sub ButtonUsageRefresh_Click(sender As Object, e As EventArgs) _
        Handles ButtonUsageRefresh.Click
        ' A manual refresh restarts the countdown.
        _liveCountdown = LiveUsageSeconds
        RefreshLiveUsage()
    End Sub

    ''' <summary>
    ''' Each tick takes one off the countdown; at zero it resets to LiveUsageSeconds and refreshes
    ''' the live list.
    ''' </summary>
    Private Sub TimerUsage_Tick(sender As Object, e As EventArgs) Handles TimerUsage.Tick
        If IsDisposed Then Return
        _liveCountdown -= 1
        If _liveCountdown <= 0 Then
            _liveCountdown = LiveUsageSeconds
            RefreshLiveUsage()
        End If
        LabelUsageLiveCountdown.Text = "Auto refreshes in " & _liveCountdown.ToString() & " sec"
    End Sub

    ''' <summary>
    ''' Reads the active adapter's IP configuration and shows it.
    ''' </summary>
    Private Sub RefreshIpConfig()
        Dim ip = NetworkInfoService.GetActiveIpConfig()

        If ip.Found Then
            ' Any empty field is shown as NotAvailable, and all fields are when no active
            ' configuration is found.
            LabelAdapterValue.Text = If(ip.AdapterName.Length > 0, ip.AdapterName, NotAvailable)
            LabelTypeValue.Text = If(ip.ConnectionType.Length > 0, ip.ConnectionType, NotAvailable)
            LabelIpValue.Text = If(ip.IpAddress.Length > 0, ip.IpAddress, NotAvailable)
            LabelSubnetValue.Text = If(ip.SubnetMask.Length > 0, ip.SubnetMask, NotAvailable)
            LabelGatewayValue.Text = If(ip.DefaultGateway.Length > 0, ip.DefaultGateway, NotAvailable)
            LabelDns1Value.Text = If(ip.Dns1.Length > 0, ip.Dns1, NotAvailable)
            LabelDns2Value.Text = If(ip.Dns2.Length > 0, ip.Dns2, NotAvailable)
        Else
            SetFieldsNotAvailable()
        End If
    End Sub

    Private Sub SetFieldsNotAvailable()
        LabelAdapterValue.Text = NotAvailable
        LabelTypeValue.Text = NotAvailable
        LabelIpValue.Text = NotAvailable
        LabelSubnetValue.Text = NotAvailable
        LabelGatewayValue.Text = NotAvailable
        LabelDns1Value.Text = NotAvailable
        LabelDns2Value.Text = NotAvailable
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub

    Private Sub ButtonOpenConnections_Click(sender As Object, e As EventArgs) _
        Handles ButtonOpenConnections.Click
        ProcessRunner.OpenShellItem("ms-settings:network")
    End Sub

    ''' <summary>
    ''' Returns the first non-empty line of the text, trimmed.
    ''' </summary>
    Private Shared Function FirstLine(text As String) As String
        ' Splits on CR and LF separately and drops empty entries, so CRLF line endings give no
        ' blank lines. Text with no lines gives an empty string, and a first line of only spaces
        ' also trims to an empty string.
        Dim line = text.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).FirstOrDefault()
        Return If(line, "").Trim()
    End Function

    Private Sub SetRepairEnabled(enabled As Boolean)
        ' All five repair buttons are enabled or disabled together.
        Dim buttons = New Button() {ButtonRepairWinsock, ButtonRepairIpStack, ButtonRepairRelease,
                                    ButtonRepairRenew, ButtonRepairDns}
        For Each b In buttons
            b.Enabled = enabled
        Next
    End Sub

    Private Sub ButtonRepairWinsock_Click(sender As Object, e As EventArgs) _
        Handles ButtonRepairWinsock.Click
        ' The last argument to RunRepair is True for both netsh resets and False for the address
        ' release.
        RunRepair(ButtonRepairWinsock, "netsh.exe", {"winsock", "reset"}, "Resetting Winsock", True)
    End Sub

    Private Sub ButtonRepairIpStack_Click(sender As Object, e As EventArgs) _
        Handles ButtonRepairIpStack.Click
        RunRepair(ButtonRepairIpStack, "netsh.exe", {"int", "ip", "reset"}, "Resetting the TCP/IP stack", True)
    End Sub

    Private Sub ButtonRepairRelease_Click(sender As Object, e As EventArgs) _
        Handles ButtonRepairRelease.Click
        RunRepair(ButtonRepairRelease, "ipconfig.exe", {"/release"}, "Releasing the IP address", False)
    End Sub

End Class
