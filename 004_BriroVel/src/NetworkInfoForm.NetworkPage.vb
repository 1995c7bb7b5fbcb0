' Builds the network page when the form loads and lays out its cards in device pixels, so spacing
' scales with DPI. The load handler applies the theme, colours upload readings with the warning
' colour and download readings with the accent colour, then loads speed servers, runs the tab
' handler once, refreshes IP and online data, and starts the traffic graph. Layout is rerun
' whenever TableInfo resizes. Layout switches between two columns and one column depending on the
' page width. The form also holds a live-usage countdown and the rows for past usage.
Partial Friend Class NetworkInfoForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Windows URI-scheme targets for the contact-support and troubleshoot settings pages.
    ''' </summary>
    Private ReadOnly HelpLinks As String() = {
        "ms-contact-support://?ActivationType=NetworkDiagnostics&invoker=SettingsPageTroubleshooter",
        "ms-contact-support:",
        "ms-settings:troubleshoot"}
    ''' <summary>
    ''' Live-usage countdown, seeded with LiveUsageSeconds when the form is constructed.
    ''' </summary>
    Private _liveCountdown As Integer = LiveUsageSeconds
    ''' <summary>
    ''' Starts as an empty list rather than Nothing, so it can be enumerated before any usage data
    ''' arrives.
    ''' </summary>
    Private _pastUsageRows As New List(Of NetworkInfoService.AppUsage)

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub NetworkInfoForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ThemeManager.Register(Me)
        ' A failed icon extraction is swallowed, and the form keeps its default icon.
        Try
            Me.Icon = Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch

        End Try

        PositionPagesAndButtons()
        LayoutSpeedPage()
        CenterOnOwner()
        LabelLegendSend.ForeColor = ThemeManager.Current.WarningText
        LabelLegendReceive.ForeColor = ThemeManager.Current.Accent
        LabelTrafficUp.ForeColor = ThemeManager.Current.WarningText
        LabelTrafficDown.ForeColor = ThemeManager.Current.Accent
        IconHelpConnect.Glyph = ServiceIcon.ServiceGlyph.Repair
        LabelSpeedDown.ForeColor = ThemeManager.Current.Accent
        LabelSpeedUp.ForeColor = ThemeManager.Current.WarningText
        IconRepairWinsock.Glyph = ServiceIcon.ServiceGlyph.Repair
        IconRepairIpStack.Glyph = ServiceIcon.ServiceGlyph.Components
        IconRepairRelease.Glyph = ServiceIcon.ServiceGlyph.Setup
        IconRepairRenew.Glyph = ServiceIcon.ServiceGlyph.Upgrade
        IconRepairDns.Glyph = ServiceIcon.ServiceGlyph.Document
        Tabs.SetCaptions({"Network", "Speed Test", "Internet Repair"})

        LoadSpeedServers()
        ' Calls the tab handler directly with no sender, so the initially selected page gets the
        ' same setup a user tab switch would give it.
        Tabs_SelectedChanged(Nothing, EventArgs.Empty)
        RefreshIpConfig()
        RefreshOnlineStatus()
        StartTrafficGraph()
        ' Runs after the refresh calls, so card heights are based on TableInfo's height at that
        ' point.
        LayoutNetworkPage()
    End Sub


    Private Sub LabelOnlineStatus_SizeChanged(sender As Object, e As EventArgs) Handles LabelOnlineStatus.SizeChanged
        PositionOnlineChip()
    End Sub

    ''' <summary>
    ''' The details card height comes from TableInfo.Height, so any resize of the table must redo
    ''' the whole layout.
    ''' </summary>
    Private Sub TableInfo_SizeChanged(sender As Object, e As EventArgs) Handles TableInfo.SizeChanged
        LayoutNetworkPage()
    End Sub

    Private Sub LayoutNetworkPage()
        ' SizeChanged can still fire while the form is being torn down, so layout is skipped once
        ' it is disposed.
        If Me.IsDisposed OrElse TableInfo Is Nothing Then
            Return
        End If

        ' Resetting the scroll makes the coordinates passed to SetBounds relative to the page's
        ' unscrolled origin; otherwise every card would be offset by the current scroll.
        PageNetwork.AutoScrollPosition = Drawing.Point.Empty

        Dim outerMargin As Integer = Me.LogicalToDeviceUnits(20)
        Dim pad As Integer = Me.LogicalToDeviceUnits(14)
        Dim titleGap As Integer = Me.LogicalToDeviceUnits(6)
        Dim clientW As Integer = PageNetwork.ClientSize.Width
        Dim headerTitleTop As Integer = Me.LogicalToDeviceUnits(14)
        Dim totalW As Integer = clientW - (outerMargin * 2)

        ' Despite its name, true means the cards sit side by side. At 100% scaling, a client width
        ' of 700 gives totalW 660, which is at least 620, so cardWidth is (660-14)\2 = 323. A
        ' width of 600 gives totalW 560, so there is one column and cardWidth is 560.
        Dim stacked As Boolean = totalW >= Me.LogicalToDeviceUnits(620)
        Dim cardWidth As Integer = If(stacked, (totalW - pad) \ 2, totalW)

        LabelSpeedCardTitle.SetBounds(outerMargin, headerTitleTop, LabelSpeedCardTitle.PreferredWidth, LabelSpeedCardTitle.Height)
        Dim speedPanelTop As Integer = LabelSpeedCardTitle.Bottom + titleGap

        Dim sizingInnerW As Integer = cardWidth - (pad * 2)
        ' Coordinates from here on are inside CardSpeed, measured from its top-left corner.
        LabelThroughput.SetBounds(pad, pad, LabelThroughput.PreferredWidth, LabelThroughput.Height)
        LabelScale.Width = LabelScale.PreferredWidth
        LabelScale.SetBounds(cardWidth - pad - LabelScale.Width, pad, LabelScale.Width, LabelScale.Height)
        Dim graphTop As Integer = LabelThroughput.Bottom + titleGap
        GraphTraffic.SetBounds(pad, graphTop, sizingInnerW, Me.LogicalToDeviceUnits(150))
        LabelWindow.SetBounds(pad, GraphTraffic.Bottom + Me.LogicalToDeviceUnits(4), LabelWindow.PreferredWidth, LabelWindow.Height)
        LabelZero.Width = LabelZero.PreferredWidth
        LabelZero.SetBounds(cardWidth - pad - LabelZero.Width, LabelWindow.Top, LabelZero.Width, LabelZero.Height)

        Dim legendTop As Integer = LabelWindow.Bottom + Me.LogicalToDeviceUnits(10)
        Dim halfW As Integer = sizingInnerW \ 2
        LabelLegendSend.TextAlign = Drawing.ContentAlignment.MiddleCenter
        LabelLegendReceive.TextAlign = Drawing.ContentAlignment.MiddleCenter
        LabelTrafficUp.TextAlign = Drawing.ContentAlignment.MiddleCenter
        LabelTrafficDown.TextAlign = Drawing.ContentAlignment.MiddleCenter
        ' AutoSize is turned off so the halfW widths stick and MiddleCenter alignment centres each
        ' reading under its legend.
        LabelLegendSend.AutoSize = False
        LabelLegendReceive.AutoSize = False
        LabelTrafficUp.AutoSize = False
        LabelTrafficDown.AutoSize = False
        LabelLegendSend.SetBounds(pad, legendTop, halfW, LabelLegendSend.Height)
        Dim trafficTop As Integer = LabelLegendSend.Bottom + Me.LogicalToDeviceUnits(2)
        LabelTrafficUp.SetBounds(pad, trafficTop, halfW, LabelTrafficUp.Height)
        LabelLegendReceive.SetBounds(pad + halfW, legendTop, halfW, LabelLegendReceive.Height)
        LabelTrafficDown.SetBounds(pad + halfW, trafficTop, halfW, LabelTrafficDown.Height)
        Dim speedCardH As Integer = LabelTrafficUp.Bottom + pad
        CardSpeed.SetBounds(outerMargin, speedPanelTop, cardWidth, speedCardH)

        Dim detailsX As Integer = If(stacked, outerMargin + cardWidth + pad, outerMargin)
        Dim detailsTitleTop As Integer = If(stacked, headerTitleTop, CardSpeed.Bottom + pad)
        LabelDetailsCardTitle.SetBounds(detailsX, detailsTitleTop, LabelDetailsCardTitle.PreferredWidth, LabelDetailsCardTitle.Height)

        TableInfo.Location = New Drawing.Point(pad, pad)
        ' In two columns, the details card is at least as tall as the speed card, so both bottoms
        ' line up.
        Dim detailsCardH As Integer = If(stacked, Math.Max(speedCardH, TableInfo.Height + (pad * 2)), TableInfo.Height + (pad * 2))
        CardDetails.SetBounds(detailsX, LabelDetailsCardTitle.Bottom + Me.LogicalToDeviceUnits(6), cardWidth, detailsCardH)

        ' The help prompt goes below whichever of the two cards ends lower.
        Dim netPromptTop As Integer = Math.Max(CardSpeed.Bottom, CardDetails.Bottom) + pad
        Dim netPromptH As Integer = LayoutPromptCard(CardHelpPrompt, LabelHelpTitle, LabelHelpText, ButtonGetHelp, totalW, pad, IconHelpConnect, Nothing)
        CardHelpPrompt.SetBounds(outerMargin, netPromptTop, totalW, netPromptH)

        Dim usageTop As Integer = CardHelpPrompt.Bottom + Me.LogicalToDeviceUnits(22)
        ' Both usage cards share the taller header height, so their lists start at the same
        ' offset.
        Dim usageHeaderH As Integer = Math.Max(UsageHeaderBottom(LabelUsagePastTotal, LabelUsagePastRange, ComboUsageRange, pad),
                                               UsageHeaderBottom(LabelUsageLiveUpdated, LabelUsageLiveCountdown, ButtonUsageRefresh, pad)) + Me.LogicalToDeviceUnits(14)
        Dim pastH As Integer = LayoutUsageCard(LabelUsagePastTitle, LabelUsagePastCaption, CardUsagePast, outerMargin, usageTop,
                                               cardWidth, pad, LabelUsagePastTotal, LabelUsagePastRange, ComboUsageRange,
                                               ListUsagePast, usageHeaderH, LinkUsageAllApps)
        Dim liveLeft As Integer = If(stacked, outerMargin + cardWidth + pad, outerMargin)
        Dim liveTop As Integer = If(stacked, usageTop, CardUsagePast.Bottom + Me.LogicalToDeviceUnits(22))
        Dim liveH As Integer = LayoutUsageCard(LabelUsageLiveTitle, LabelUsageLiveCaption, CardUsageLive,
                                               liveLeft, liveTop, cardWidth, pad,
                                               LabelUsageLiveUpdated, LabelUsageLiveCountdown, ButtonUsageRefresh,
                                               ListUsageLive, usageHeaderH, Nothing)
        ' Must run after the live card layout, because it reads where LabelUsageLiveUpdated and
        ' ButtonUsageRefresh ended up.
        PositionLiveUpdatedCaption()
        ' Side-by-side usage cards are stretched to the taller of the two heights.
        If stacked Then
            Dim usageCardH As Integer = Math.Max(pastH, liveH)
            CardUsagePast.Height = usageCardH
            CardUsageLive.Height = usageCardH
        End If

    End Sub

    Private Sub PositionLiveUpdatedCaption()
        If LabelUsageLiveUpdatedCaption Is Nothing OrElse ButtonUsageRefresh Is Nothing Then
            Return
        End If

        ' Sits 6 units to the right of the reading, with its bottom 3 units above the reading's
        ' bottom.
        LabelUsageLiveUpdatedCaption.Location = New Drawing.Point(LabelUsageLiveUpdated.Right + Me.LogicalToDeviceUnits(6),
                                                                  LabelUsageLiveUpdated.Bottom - LabelUsageLiveUpdatedCaption.Height - Me.LogicalToDeviceUnits(3))
        ' Hidden when it would come within 10 units of the refresh button, which happens when the
        ' card is narrow.
        LabelUsageLiveUpdatedCaption.Visible = LabelUsageLiveUpdatedCaption.Right + Me.LogicalToDeviceUnits(10) <= ButtonUsageRefresh.Left
    End Sub

    ''' <summary>
    ''' Returns the lower of two bottoms: the reading plus subtext stack, or the control vertically
    ''' centred on the reading. At 100% scaling with pad 14, reading 30, subText 15 and control 23,
    ''' the stack ends at 61 and the control at 14+3+23 = 40, so the result is 61. A control taller
    ''' than the reading gets a centring offset clamped to 0.
    ''' </summary>
    Private Function UsageHeaderBottom(reading As Label, subText As Label, control As Control, pad As Integer) As Integer
        Dim readingBottom As Integer = pad + reading.Height
        Dim subBottom As Integer = readingBottom + Me.LogicalToDeviceUnits(2) + subText.Height
        Dim controlBottom As Integer = pad + Math.Max(0, (reading.Height - control.Height) \ 2) + control.Height
        Return Math.Max(subBottom, controlBottom)
    End Function

End Class
