Partial Class NetworkInfoForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Tabs = New BriroVel.TabStrip()
        PageNetwork = New System.Windows.Forms.Panel()
        PageSpeed = New System.Windows.Forms.Panel()
        PageRepair = New System.Windows.Forms.Panel()
        LabelRepairIntro = New System.Windows.Forms.Label()
        CardRepairWinsock = New System.Windows.Forms.Panel()
        IconRepairWinsock = New BriroVel.ServiceIcon()
        LabelRepairWinsockTitle = New System.Windows.Forms.Label()
        LabelRepairWinsockText = New System.Windows.Forms.Label()
        ButtonRepairWinsock = New System.Windows.Forms.Button()
        CardRepairIpStack = New System.Windows.Forms.Panel()
        IconRepairIpStack = New BriroVel.ServiceIcon()
        LabelRepairIpStackTitle = New System.Windows.Forms.Label()
        LabelRepairIpStackText = New System.Windows.Forms.Label()
        ButtonRepairIpStack = New System.Windows.Forms.Button()
        CardRepairRelease = New System.Windows.Forms.Panel()
        IconRepairRelease = New BriroVel.ServiceIcon()
        LabelRepairReleaseTitle = New System.Windows.Forms.Label()
        LabelRepairReleaseText = New System.Windows.Forms.Label()
        ButtonRepairRelease = New System.Windows.Forms.Button()
        CardRepairRenew = New System.Windows.Forms.Panel()
        IconRepairRenew = New BriroVel.ServiceIcon()
        LabelRepairRenewTitle = New System.Windows.Forms.Label()
        LabelRepairRenewText = New System.Windows.Forms.Label()
        ButtonRepairRenew = New System.Windows.Forms.Button()
        CardRepairDns = New System.Windows.Forms.Panel()
        IconRepairDns = New BriroVel.ServiceIcon()
        LabelRepairDnsTitle = New System.Windows.Forms.Label()
        LabelRepairDnsText = New System.Windows.Forms.Label()
        ButtonRepairDns = New System.Windows.Forms.Button()
        LabelRepairStatus = New System.Windows.Forms.Label()
        LabelSpeedIntro = New System.Windows.Forms.Label()
        CardSpeedResult = New System.Windows.Forms.Panel()
        MeterSpeed = New BriroVel.SpeedMeter()
        MeterSpeedUp = New BriroVel.SpeedMeter()
        LabelSpeedMeasuredAt = New System.Windows.Forms.Label()
        LabelDownCaption = New System.Windows.Forms.Label()
        LabelUpCaption = New System.Windows.Forms.Label()
        LabelSpeedDownUnit = New System.Windows.Forms.Label()
        LabelSpeedUpUnit = New System.Windows.Forms.Label()
        LabelLatencyCaption = New System.Windows.Forms.Label()
        LabelSpeedLatency = New System.Windows.Forms.Label()
        LabelSpeedLatencyUnit = New System.Windows.Forms.Label()
        LabelJitterCaption = New System.Windows.Forms.Label()
        LabelSpeedJitter = New System.Windows.Forms.Label()
        LabelSpeedJitterUnit = New System.Windows.Forms.Label()
        LabelSpeedMeta = New System.Windows.Forms.Label()
        LabelSpeedServerCaption = New System.Windows.Forms.Label()
        ComboSpeedServer = New System.Windows.Forms.ComboBox()
        ButtonSpeedTest = New BriroVel.ProgressButton()
        LabelSpeedStage = New System.Windows.Forms.Label()
        LabelSpeedDown = New System.Windows.Forms.Label()
        LabelSpeedUp = New System.Windows.Forms.Label()
        LabelSpeedPing = New System.Windows.Forms.Label()
        LabelSpeedNote = New System.Windows.Forms.Label()
        CardSpeed = New System.Windows.Forms.Panel()
        CardDetails = New System.Windows.Forms.Panel()
        IconHelpConnect = New BriroVel.ServiceIcon()
        CardHelpPrompt = New System.Windows.Forms.Panel()
        LabelHelpTitle = New System.Windows.Forms.Label()
        LabelHelpText = New System.Windows.Forms.Label()
        ButtonGetHelp = New System.Windows.Forms.Button()
        LabelUsagePastTitle = New System.Windows.Forms.Label()
        LabelUsagePastCaption = New System.Windows.Forms.Label()
        CardUsagePast = New System.Windows.Forms.Panel()
        LabelUsagePastTotal = New System.Windows.Forms.Label()
        LabelUsagePastRange = New System.Windows.Forms.Label()
        ComboUsageRange = New System.Windows.Forms.ComboBox()
        ListUsagePast = New BriroVel.UsageListPanel()
        LinkUsageAllApps = New System.Windows.Forms.LinkLabel()
        LabelUsageLiveTitle = New System.Windows.Forms.Label()
        LabelUsageLiveCaption = New System.Windows.Forms.Label()
        CardUsageLive = New System.Windows.Forms.Panel()
        LabelUsageLiveUpdated = New System.Windows.Forms.Label()
        LabelUsageLiveUpdatedCaption = New System.Windows.Forms.Label()
        LabelUsageLiveCountdown = New System.Windows.Forms.Label()
        ButtonUsageRefresh = New System.Windows.Forms.Button()
        ListUsageLive = New BriroVel.UsageListPanel()
        TimerUsage = New System.Windows.Forms.Timer(components)
        LabelSpeedCardTitle = New System.Windows.Forms.Label()
        LabelDetailsCardTitle = New System.Windows.Forms.Label()
        ButtonOpenConnections = New System.Windows.Forms.Button()
        LabelThroughput = New System.Windows.Forms.Label()
        LabelScale = New System.Windows.Forms.Label()
        LabelWindow = New System.Windows.Forms.Label()
        LabelZero = New System.Windows.Forms.Label()
        LabelLegendSend = New System.Windows.Forms.Label()
        LabelLegendReceive = New System.Windows.Forms.Label()
        LabelAdapterCaption = New System.Windows.Forms.Label()
        LabelAdapterValue = New System.Windows.Forms.Label()
        LabelTypeCaption = New System.Windows.Forms.Label()
        LabelTypeValue = New System.Windows.Forms.Label()
        LabelTrafficTitle = New System.Windows.Forms.Label()
        GraphTraffic = New BriroVel.ThroughputGraph()
        LabelTrafficDown = New System.Windows.Forms.Label()
        LabelTrafficUp = New System.Windows.Forms.Label()
        TimerTraffic = New System.Windows.Forms.Timer(components)
        LabelOnlineStatus = New System.Windows.Forms.Label()
        TableInfo = New System.Windows.Forms.TableLayoutPanel()
        LabelIpCaption = New System.Windows.Forms.Label()
        LabelIpValue = New System.Windows.Forms.Label()
        LabelSubnetCaption = New System.Windows.Forms.Label()
        LabelSubnetValue = New System.Windows.Forms.Label()
        LabelGatewayCaption = New System.Windows.Forms.Label()
        LabelGatewayValue = New System.Windows.Forms.Label()
        LabelDns1Caption = New System.Windows.Forms.Label()
        LabelDns1Value = New System.Windows.Forms.Label()
        LabelDns2Caption = New System.Windows.Forms.Label()
        LabelDns2Value = New System.Windows.Forms.Label()
        ButtonClose = New System.Windows.Forms.Button()
        PageNetwork.SuspendLayout()
        PageSpeed.SuspendLayout()
        PageRepair.SuspendLayout()
        TableInfo.SuspendLayout()
        SuspendLayout()
        ' 
        ' LabelOnlineStatus
        ' 
        LabelOnlineStatus.Anchor = System.Windows.Forms.AnchorStyles.Top
        LabelOnlineStatus.AutoSize = True
        LabelOnlineStatus.Font = New System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold)
        LabelOnlineStatus.Location = New System.Drawing.Point(160, 4)
        LabelOnlineStatus.Name = "LabelOnlineStatus"
        LabelOnlineStatus.Padding = New System.Windows.Forms.Padding(12, 3, 12, 3)
        LabelOnlineStatus.TabIndex = 0
        LabelOnlineStatus.Text = "Checking…"
        LabelOnlineStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        ' 
        ' TableInfo
        ' 
        TableInfo.AutoSize = True
        TableInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        TableInfo.ColumnCount = 2
        TableInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        TableInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        TableInfo.Controls.Add(LabelAdapterCaption, 0, 0)
        TableInfo.Controls.Add(LabelAdapterValue, 1, 0)
        TableInfo.Controls.Add(LabelTypeCaption, 0, 1)
        TableInfo.Controls.Add(LabelTypeValue, 1, 1)
        TableInfo.Controls.Add(LabelIpCaption, 0, 2)
        TableInfo.Controls.Add(LabelIpValue, 1, 2)
        TableInfo.Controls.Add(LabelSubnetCaption, 0, 3)
        TableInfo.Controls.Add(LabelSubnetValue, 1, 3)
        TableInfo.Controls.Add(LabelGatewayCaption, 0, 4)
        TableInfo.Controls.Add(LabelGatewayValue, 1, 4)
        TableInfo.Controls.Add(LabelDns1Caption, 0, 5)
        TableInfo.Controls.Add(LabelDns1Value, 1, 5)
        TableInfo.Controls.Add(LabelDns2Caption, 0, 6)
        TableInfo.Controls.Add(LabelDns2Value, 1, 6)
        TableInfo.Location = New System.Drawing.Point(24, 56)
        TableInfo.Name = "TableInfo"
        TableInfo.RowCount = 7
        TableInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        TableInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        TableInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        TableInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        TableInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        TableInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        TableInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        TableInfo.TabIndex = 1
        ' 
        ' LabelIpCaption
        ' 
        LabelIpCaption.Anchor = System.Windows.Forms.AnchorStyles.Left
        LabelIpCaption.AutoSize = True
        LabelIpCaption.Font = New System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold)
        LabelIpCaption.Name = "LabelIpCaption"
        LabelIpCaption.TabIndex = 0
        LabelIpCaption.Text = "IP Address:"
        ' 
        ' LabelIpValue
        ' 
        LabelIpValue.Anchor = System.Windows.Forms.AnchorStyles.Left
        LabelIpValue.AutoSize = True
        LabelIpValue.Font = New System.Drawing.Font("Segoe UI", 9.75F)
        LabelIpValue.Margin = New System.Windows.Forms.Padding(24, 0, 3, 0)
        LabelIpValue.Name = "LabelIpValue"
        LabelIpValue.TabIndex = 1
        LabelIpValue.Text = "Checking…"
        ' 
        ' LabelSubnetCaption
        ' 
        LabelSubnetCaption.Anchor = System.Windows.Forms.AnchorStyles.Left
        LabelSubnetCaption.AutoSize = True
        LabelSubnetCaption.Font = New System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold)
        LabelSubnetCaption.Name = "LabelSubnetCaption"
        LabelSubnetCaption.TabIndex = 2
        LabelSubnetCaption.Text = "Subnet Mask:"
        ' 
        ' LabelSubnetValue
        ' 
        LabelSubnetValue.Anchor = System.Windows.Forms.AnchorStyles.Left
        LabelSubnetValue.AutoSize = True
        LabelSubnetValue.Font = New System.Drawing.Font("Segoe UI", 9.75F)
        LabelSubnetValue.Margin = New System.Windows.Forms.Padding(24, 0, 3, 0)
        LabelSubnetValue.Name = "LabelSubnetValue"
        LabelSubnetValue.TabIndex = 3
        LabelSubnetValue.Text = ""
        ' 
        ' LabelGatewayCaption
        ' 
        LabelGatewayCaption.Anchor = System.Windows.Forms.AnchorStyles.Left
        LabelGatewayCaption.AutoSize = True
        LabelGatewayCaption.Font = New System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold)
        LabelGatewayCaption.Name = "LabelGatewayCaption"
        LabelGatewayCaption.TabIndex = 4
        LabelGatewayCaption.Text = "Default Gateway:"
        ' 
        ' LabelGatewayValue
        ' 
        LabelGatewayValue.Anchor = System.Windows.Forms.AnchorStyles.Left
        LabelGatewayValue.AutoSize = True
        LabelGatewayValue.Font = New System.Drawing.Font("Segoe UI", 9.75F)
        LabelGatewayValue.Margin = New System.Windows.Forms.Padding(24, 0, 3, 0)
        LabelGatewayValue.Name = "LabelGatewayValue"
        LabelGatewayValue.TabIndex = 5
        LabelGatewayValue.Text = ""
        ' 
        ' LabelDns1Caption
        ' 
        LabelDns1Caption.Anchor = System.Windows.Forms.AnchorStyles.Left
        LabelDns1Caption.AutoSize = True
        LabelDns1Caption.Font = New System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold)
        LabelDns1Caption.Name = "LabelDns1Caption"
        LabelDns1Caption.TabIndex = 6
        LabelDns1Caption.Text = "DNS 1:"
        ' 
        ' LabelDns1Value
        ' 
        LabelDns1Value.Anchor = System.Windows.Forms.AnchorStyles.Left
        LabelDns1Value.AutoSize = True
        LabelDns1Value.Font = New System.Drawing.Font("Segoe UI", 9.75F)
        LabelDns1Value.Margin = New System.Windows.Forms.Padding(24, 0, 3, 0)
        LabelDns1Value.Name = "LabelDns1Value"
        LabelDns1Value.TabIndex = 7
        LabelDns1Value.Text = ""
        ' 
        ' LabelDns2Caption
        ' 
        LabelDns2Caption.Anchor = System.Windows.Forms.AnchorStyles.Left
        LabelDns2Caption.AutoSize = True
        LabelDns2Caption.Font = New System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold)
        LabelDns2Caption.Name = "LabelDns2Caption"
        LabelDns2Caption.TabIndex = 8
        LabelDns2Caption.Text = "DNS 2:"
        ' 
        ' LabelDns2Value
        ' 
        LabelDns2Value.Anchor = System.Windows.Forms.AnchorStyles.Left
        LabelDns2Value.AutoSize = True
        LabelDns2Value.Font = New System.Drawing.Font("Segoe UI", 9.75F)
        LabelDns2Value.Margin = New System.Windows.Forms.Padding(24, 0, 3, 0)
        LabelDns2Value.Name = "LabelDns2Value"
        LabelDns2Value.TabIndex = 9
        LabelDns2Value.Text = ""
        ' 
        ' Tabs
        ' 
        Tabs.Location = New System.Drawing.Point(0, 8)
        Tabs.Name = "Tabs"
        Tabs.Size = New System.Drawing.Size(760, 34)
        Tabs.TabIndex = 0
        Tabs.Tag = "theme:static"
        ' 
        ' PageNetwork
        ' 
        PageNetwork.Location = New System.Drawing.Point(0, 46)
        PageNetwork.Name = "PageNetwork"
        PageNetwork.Size = New System.Drawing.Size(760, 420)
        PageNetwork.TabIndex = 1
        ' 
        ' PageSpeed
        ' 
        PageSpeed.Location = New System.Drawing.Point(0, 46)
        PageSpeed.Name = "PageSpeed"
        PageSpeed.Size = New System.Drawing.Size(760, 420)
        PageSpeed.TabIndex = 2
        PageSpeed.Visible = False
        ' 
        ' PageRepair
        ' 
        PageRepair.Location = New System.Drawing.Point(0, 46)
        PageRepair.Name = "PageRepair"
        PageRepair.Size = New System.Drawing.Size(760, 420)
        PageRepair.TabIndex = 4
        PageRepair.Visible = False
        ' 
        ' LabelRepairIntro
        ' 
        LabelRepairIntro.AutoSize = False
        LabelRepairIntro.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelRepairIntro.Name = "LabelRepairIntro"
        LabelRepairIntro.Text = "Each of these runs the command shown on it, as administrator. Work down the list" &
    " — the last two need a restart before they take effect."
        ' 
        ' CardRepairWinsock
        ' 
        CardRepairWinsock.Name = "CardRepairWinsock"
        CardRepairWinsock.Tag = "theme:card"
        ' 
        ' IconRepairWinsock
        ' 
        IconRepairWinsock.Name = "IconRepairWinsock"
        IconRepairWinsock.Size = New System.Drawing.Size(40, 40)
        ' 
        ' LabelRepairWinsockTitle
        ' 
        LabelRepairWinsockTitle.AutoSize = False
        LabelRepairWinsockTitle.Font = New System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold)
        LabelRepairWinsockTitle.Name = "LabelRepairWinsockTitle"
        LabelRepairWinsockTitle.Tag = "theme:heading"
        LabelRepairWinsockTitle.Text = "Reset Winsock"
        ' 
        ' LabelRepairWinsockText
        ' 
        LabelRepairWinsockText.AutoSize = False
        LabelRepairWinsockText.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelRepairWinsockText.Name = "LabelRepairWinsockText"
        LabelRepairWinsockText.Tag = "theme:muted"
        LabelRepairWinsockText.Text = "netsh winsock reset — puts the Windows sockets catalogue back to its defaults. C" &
    "lears out layers left behind by VPNs and security software. Needs a restart."
        ' 
        ' CardRepairIpStack
        ' 
        CardRepairIpStack.Name = "CardRepairIpStack"
        CardRepairIpStack.Tag = "theme:card"
        ' 
        ' IconRepairIpStack
        ' 
        IconRepairIpStack.Name = "IconRepairIpStack"
        IconRepairIpStack.Size = New System.Drawing.Size(40, 40)
        ' 
        ' LabelRepairIpStackTitle
        ' 
        LabelRepairIpStackTitle.AutoSize = False
        LabelRepairIpStackTitle.Font = New System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold)
        LabelRepairIpStackTitle.Name = "LabelRepairIpStackTitle"
        LabelRepairIpStackTitle.Tag = "theme:heading"
        LabelRepairIpStackTitle.Text = "Reset the TCP/IP stack"
        ' 
        ' LabelRepairIpStackText
        ' 
        LabelRepairIpStackText.AutoSize = False
        LabelRepairIpStackText.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelRepairIpStackText.Name = "LabelRepairIpStackText"
        LabelRepairIpStackText.Tag = "theme:muted"
        LabelRepairIpStackText.Text = "netsh int ip reset — rewrites the TCP/IP settings to their defaults. Worth tryin" &
    "g when an adapter has an address but nothing loads. Needs a restart."
        ' 
        ' CardRepairRelease
        ' 
        CardRepairRelease.Name = "CardRepairRelease"
        CardRepairRelease.Tag = "theme:card"
        ' 
        ' IconRepairRelease
        ' 
        IconRepairRelease.Name = "IconRepairRelease"
        IconRepairRelease.Size = New System.Drawing.Size(40, 40)
        ' 
        ' LabelRepairReleaseTitle
        ' 
        LabelRepairReleaseTitle.AutoSize = False
        LabelRepairReleaseTitle.Font = New System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold)
        LabelRepairReleaseTitle.Name = "LabelRepairReleaseTitle"
        LabelRepairReleaseTitle.Tag = "theme:heading"
        LabelRepairReleaseTitle.Text = "Release the IP address"
        ' 
        ' LabelRepairReleaseText
        ' 
        LabelRepairReleaseText.AutoSize = False
        LabelRepairReleaseText.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelRepairReleaseText.Name = "LabelRepairReleaseText"
        LabelRepairReleaseText.Tag = "theme:muted"
        LabelRepairReleaseText.Text = "ipconfig /release — gives up the address this computer was lent by the router. T" &
    "he connection drops until it is renewed."
        ' 
        ' CardRepairRenew
        ' 
        CardRepairRenew.Name = "CardRepairRenew"
        CardRepairRenew.Tag = "theme:card"
        ' 
        ' IconRepairRenew
        ' 
        IconRepairRenew.Name = "IconRepairRenew"
        IconRepairRenew.Size = New System.Drawing.Size(40, 40)
        ' 
        ' LabelRepairRenewTitle
        ' 
        LabelRepairRenewTitle.AutoSize = False
        LabelRepairRenewTitle.Font = New System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold)
        LabelRepairRenewTitle.Name = "LabelRepairRenewTitle"
        LabelRepairRenewTitle.Tag = "theme:heading"
        LabelRepairRenewTitle.Text = "Renew the IP address"
        ' 
        ' LabelRepairRenewText
        ' 
        LabelRepairRenewText.AutoSize = False
        LabelRepairRenewText.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelRepairRenewText.Name = "LabelRepairRenewText"
        LabelRepairRenewText.Tag = "theme:muted"
        LabelRepairRenewText.Text = "ipconfig /renew — asks the router for an address again. Worth trying when a conn" &
    "ection says it is limited or has no internet."
        ' 
        ' CardRepairDns
        ' 
        CardRepairDns.Name = "CardRepairDns"
        CardRepairDns.Tag = "theme:card"
        ' 
        ' IconRepairDns
        ' 
        IconRepairDns.Name = "IconRepairDns"
        IconRepairDns.Size = New System.Drawing.Size(40, 40)
        ' 
        ' LabelRepairDnsTitle
        ' 
        LabelRepairDnsTitle.AutoSize = False
        LabelRepairDnsTitle.Font = New System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold)
        LabelRepairDnsTitle.Name = "LabelRepairDnsTitle"
        LabelRepairDnsTitle.Tag = "theme:heading"
        LabelRepairDnsTitle.Text = "Flush the DNS cache"
        ' 
        ' LabelRepairDnsText
        ' 
        LabelRepairDnsText.AutoSize = False
        LabelRepairDnsText.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelRepairDnsText.Name = "LabelRepairDnsText"
        LabelRepairDnsText.Tag = "theme:muted"
        LabelRepairDnsText.Text = "ipconfig /flushdns — forgets the addresses this computer has looked up. Fixes a s" &
    "ite that loads everywhere else but not here."
        ' 
        ' LabelRepairStatus
        ' 
        LabelRepairStatus.AutoSize = False
        LabelRepairStatus.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelRepairStatus.Name = "LabelRepairStatus"
        LabelRepairStatus.Tag = "theme:muted"
        LabelRepairStatus.Text = ""
        ' 
        ' ButtonRepairWinsock
        ' 
        ButtonRepairWinsock.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        ButtonRepairWinsock.Name = "ButtonRepairWinsock"
        ButtonRepairWinsock.Size = New System.Drawing.Size(150, 35)
        ButtonRepairWinsock.Text = "Reset Winsock"
        ' 
        ' ButtonRepairIpStack
        ' 
        ButtonRepairIpStack.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        ButtonRepairIpStack.Name = "ButtonRepairIpStack"
        ButtonRepairIpStack.Size = New System.Drawing.Size(150, 35)
        ButtonRepairIpStack.Text = "Reset TCP/IP"
        ' 
        ' ButtonRepairRelease
        ' 
        ButtonRepairRelease.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        ButtonRepairRelease.Name = "ButtonRepairRelease"
        ButtonRepairRelease.Size = New System.Drawing.Size(150, 35)
        ButtonRepairRelease.Text = "Release IP"
        ' 
        ' ButtonRepairRenew
        ' 
        ButtonRepairRenew.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        ButtonRepairRenew.Name = "ButtonRepairRenew"
        ButtonRepairRenew.Size = New System.Drawing.Size(150, 35)
        ButtonRepairRenew.Text = "Renew IP"
        ' 
        ' ButtonRepairDns
        ' 
        ButtonRepairDns.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        ButtonRepairDns.Name = "ButtonRepairDns"
        ButtonRepairDns.Size = New System.Drawing.Size(150, 35)
        ButtonRepairDns.Text = "Flush DNS"
        ' 
        ' LabelSpeedIntro
        ' 
        LabelSpeedIntro.AutoSize = False
        LabelSpeedIntro.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelSpeedIntro.Location = New System.Drawing.Point(24, 16)
        LabelSpeedIntro.Name = "LabelSpeedIntro"
        LabelSpeedIntro.Size = New System.Drawing.Size(520, 40)
        LabelSpeedIntro.TabIndex = 0
        LabelSpeedIntro.Text = "Measures what this computer is getting right now over the connection it is using." &
    ""
        ' 
        ' LabelSpeedServerCaption
        ' 
        LabelSpeedServerCaption.AutoSize = True
        LabelSpeedServerCaption.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelSpeedServerCaption.Location = New System.Drawing.Point(24, 56)
        LabelSpeedServerCaption.Name = "LabelSpeedServerCaption"
        LabelSpeedServerCaption.TabIndex = 7
        LabelSpeedServerCaption.Tag = "theme:muted"
        LabelSpeedServerCaption.Text = "Test against"
        ' 
        ' ComboSpeedServer
        ' 
        ComboSpeedServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboSpeedServer.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        ComboSpeedServer.Location = New System.Drawing.Point(24, 76)
        ComboSpeedServer.Name = "ComboSpeedServer"
        ComboSpeedServer.Size = New System.Drawing.Size(280, 25)
        ComboSpeedServer.TabIndex = 8
        ' 
        ' ButtonSpeedTest
        ' 
        ButtonSpeedTest.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        ButtonSpeedTest.Location = New System.Drawing.Point(24, 116)
        ButtonSpeedTest.Name = "ButtonSpeedTest"
        ButtonSpeedTest.Size = New System.Drawing.Size(150, 34)
        ButtonSpeedTest.TabIndex = 1
        ButtonSpeedTest.Tag = "theme:accent"
        ButtonSpeedTest.Text = "Start Speed Test"
        ' 
        ' LabelSpeedStage
        ' 
        LabelSpeedStage.AutoSize = False
        LabelSpeedStage.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelSpeedStage.Location = New System.Drawing.Point(186, 116)
        LabelSpeedStage.Name = "LabelSpeedStage"
        LabelSpeedStage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        LabelSpeedStage.Size = New System.Drawing.Size(358, 34)
        LabelSpeedStage.TabIndex = 2
        LabelSpeedStage.Tag = "theme:muted"
        LabelSpeedStage.Text = ""
        ' 
        ' MeterSpeed
        ' 
        MeterSpeed.Name = "MeterSpeed"
        MeterSpeed.TabIndex = 31
        MeterSpeed.Tag = "theme:static"
        ' 
        ' CardSpeedResult
        ' 
        CardSpeedResult.Name = "CardSpeedResult"
        CardSpeedResult.Tag = "theme:card"
        CardSpeedResult.TabIndex = 30
        ' 
        ' LabelDownCaption
        ' 
        LabelDownCaption.AutoSize = False
        LabelDownCaption.Font = New System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold)
        LabelDownCaption.Name = "LabelDownCaption"
        LabelDownCaption.Tag = "theme:muted"
        LabelDownCaption.Text = "Download"
        LabelDownCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' LabelUpCaption
        ' 
        LabelUpCaption.AutoSize = False
        LabelUpCaption.Font = New System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold)
        LabelUpCaption.Name = "LabelUpCaption"
        LabelUpCaption.Tag = "theme:muted"
        LabelUpCaption.Text = "Upload"
        LabelUpCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' LabelSpeedMeta
        ' 
        LabelSpeedMeta.AutoSize = False
        LabelSpeedMeta.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelSpeedMeta.Name = "LabelSpeedMeta"
        LabelSpeedMeta.Tag = "theme:muted"
        LabelSpeedMeta.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        LabelSpeedMeta.Text = ""
        ' 
        ' LabelSpeedDown
        ' 
        LabelSpeedDown.AutoSize = False
        LabelSpeedDown.Font = New System.Drawing.Font("Segoe UI Light", 27F)
        LabelSpeedDown.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        LabelSpeedDown.Location = New System.Drawing.Point(24, 174)
        LabelSpeedDown.Name = "LabelSpeedDown"
        LabelSpeedDown.Size = New System.Drawing.Size(520, 34)
        LabelSpeedDown.TabIndex = 3
        LabelSpeedDown.Text = "—"
        ' 
        ' LabelSpeedUp
        ' 
        LabelSpeedUp.AutoSize = False
        LabelSpeedUp.Font = New System.Drawing.Font("Segoe UI Light", 27F)
        LabelSpeedUp.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        LabelSpeedUp.Location = New System.Drawing.Point(24, 212)
        LabelSpeedUp.Name = "LabelSpeedUp"
        LabelSpeedUp.Size = New System.Drawing.Size(520, 34)
        LabelSpeedUp.TabIndex = 4
        LabelSpeedUp.Text = "—"
        ' 
        ' LabelSpeedPing
        ' 
        LabelSpeedPing.AutoSize = False
        LabelSpeedPing.Font = New System.Drawing.Font("Segoe UI", 9.75F)
        LabelSpeedPing.Location = New System.Drawing.Point(24, 254)
        LabelSpeedPing.Name = "LabelSpeedPing"
        LabelSpeedPing.Size = New System.Drawing.Size(300, 24)
        LabelSpeedPing.TabIndex = 5
        LabelSpeedPing.Tag = "theme:muted"
        LabelSpeedPing.Text = "Response time  —"
        ' 
        ' LabelSpeedDownUnit
        ' 
        LabelSpeedDownUnit.AutoSize = False
        LabelSpeedDownUnit.Font = New System.Drawing.Font("Segoe UI", 12.0F)
        LabelSpeedDownUnit.Name = "LabelSpeedDownUnit"
        LabelSpeedDownUnit.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        LabelSpeedDownUnit.Text = "Mbps"
        ' 
        ' LabelSpeedUpUnit
        ' 
        LabelSpeedUpUnit.AutoSize = False
        LabelSpeedUpUnit.Font = New System.Drawing.Font("Segoe UI", 12.0F)
        LabelSpeedUpUnit.Name = "LabelSpeedUpUnit"
        LabelSpeedUpUnit.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        LabelSpeedUpUnit.Text = "Mbps"
        ' 
        ' LabelLatencyCaption
        ' 
        LabelLatencyCaption.AutoSize = False
        LabelLatencyCaption.Font = New System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold)
        LabelLatencyCaption.Name = "LabelLatencyCaption"
        LabelLatencyCaption.Tag = "theme:muted"
        LabelLatencyCaption.Text = "Latency"
        LabelLatencyCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' LabelSpeedLatency
        ' 
        LabelSpeedLatency.AutoSize = False
        LabelSpeedLatency.Font = New System.Drawing.Font("Segoe UI Semibold", 19F)
        LabelSpeedLatency.Name = "LabelSpeedLatency"
        LabelSpeedLatency.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        LabelSpeedLatency.Text = "—"
        ' 
        ' LabelSpeedLatencyUnit
        ' 
        LabelSpeedLatencyUnit.AutoSize = False
        LabelSpeedLatencyUnit.Font = New System.Drawing.Font("Segoe UI", 10.0F)
        LabelSpeedLatencyUnit.Name = "LabelSpeedLatencyUnit"
        LabelSpeedLatencyUnit.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        LabelSpeedLatencyUnit.Text = "ms"
        ' 
        ' LabelJitterCaption
        ' 
        LabelJitterCaption.AutoSize = False
        LabelJitterCaption.Font = New System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold)
        LabelJitterCaption.Name = "LabelJitterCaption"
        LabelJitterCaption.Tag = "theme:muted"
        LabelJitterCaption.Text = "Jitter"
        LabelJitterCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' LabelSpeedJitter
        ' 
        LabelSpeedJitter.AutoSize = False
        LabelSpeedJitter.Font = New System.Drawing.Font("Segoe UI Semibold", 19F)
        LabelSpeedJitter.Name = "LabelSpeedJitter"
        LabelSpeedJitter.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        LabelSpeedJitter.Text = "—"
        ' 
        ' LabelSpeedJitterUnit
        ' 
        LabelSpeedJitterUnit.AutoSize = False
        LabelSpeedJitterUnit.Font = New System.Drawing.Font("Segoe UI", 10.0F)
        LabelSpeedJitterUnit.Name = "LabelSpeedJitterUnit"
        LabelSpeedJitterUnit.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        LabelSpeedJitterUnit.Text = "ms"
        ' 
        ' LabelSpeedMeasuredAt
        ' 
        LabelSpeedMeasuredAt.AutoSize = False
        LabelSpeedMeasuredAt.Font = New System.Drawing.Font("Segoe UI", 8.25F)
        LabelSpeedMeasuredAt.Name = "LabelSpeedMeasuredAt"
        LabelSpeedMeasuredAt.Tag = "theme:muted"
        LabelSpeedMeasuredAt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        LabelSpeedMeasuredAt.Text = ""
        ' 
        ' LabelSpeedNote
        ' 
        LabelSpeedNote.AutoSize = False
        LabelSpeedNote.Font = New System.Drawing.Font("Segoe UI", 8.25F)
        LabelSpeedNote.Location = New System.Drawing.Point(24, 286)
        LabelSpeedNote.Name = "LabelSpeedNote"
        LabelSpeedNote.Size = New System.Drawing.Size(520, 52)
        LabelSpeedNote.TabIndex = 6
        LabelSpeedNote.Tag = "theme:muted"
        LabelSpeedNote.Text = "This is what this computer receives over Wi-Fi or the cable it is plugged into — " &
    "not what the internet line itself can carry. A test over Wi-Fi will read lower t" &
    "han one over Ethernet."
        ' 
        ' CardSpeed
        ' 
        CardSpeed.Name = "CardSpeed"
        CardSpeed.Tag = "theme:card"
        CardSpeed.TabIndex = 20
        ' 
        ' CardDetails
        ' 
        CardDetails.Name = "CardDetails"
        CardDetails.Tag = "theme:card"
        CardDetails.TabIndex = 21
        ' 
        ' LabelSpeedCardTitle
        ' 
        LabelSpeedCardTitle.AutoSize = True
        LabelSpeedCardTitle.Font = New System.Drawing.Font("Segoe UI", 10.5F, System.Drawing.FontStyle.Bold)
        LabelSpeedCardTitle.Name = "LabelSpeedCardTitle"
        LabelSpeedCardTitle.Tag = "theme:heading"
        LabelSpeedCardTitle.Text = "Real time speed"
        ' 
        ' LabelDetailsCardTitle
        ' 
        LabelDetailsCardTitle.AutoSize = True
        LabelDetailsCardTitle.Font = New System.Drawing.Font("Segoe UI", 10.5F, System.Drawing.FontStyle.Bold)
        LabelDetailsCardTitle.Name = "LabelDetailsCardTitle"
        LabelDetailsCardTitle.Tag = "theme:heading"
        LabelDetailsCardTitle.Text = "Network details"
        ' 
        ' ButtonOpenConnections
        ' 
        ButtonOpenConnections.AutoEllipsis = True
        ButtonOpenConnections.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        ButtonOpenConnections.Name = "ButtonOpenConnections"
        ButtonOpenConnections.TabIndex = 6
        ButtonOpenConnections.Text = "Network Connections"
        ' 
        ' LabelThroughput
        ' 
        LabelThroughput.AutoSize = True
        LabelThroughput.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelThroughput.Name = "LabelThroughput"
        LabelThroughput.Tag = "theme:muted"
        LabelThroughput.Text = "Throughput"
        ' 
        ' LabelScale
        ' 
        LabelScale.AutoSize = True
        LabelScale.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelScale.Name = "LabelScale"
        LabelScale.Tag = "theme:muted"
        LabelScale.Text = "100.0 Kbps"
        ' 
        ' LabelWindow
        ' 
        LabelWindow.AutoSize = True
        LabelWindow.Font = New System.Drawing.Font("Segoe UI", 8.25F)
        LabelWindow.Name = "LabelWindow"
        LabelWindow.Tag = "theme:muted"
        LabelWindow.Text = "60 Seconds"
        ' 
        ' LabelZero
        ' 
        LabelZero.AutoSize = True
        LabelZero.Font = New System.Drawing.Font("Segoe UI", 8.25F)
        LabelZero.Name = "LabelZero"
        LabelZero.Tag = "theme:muted"
        LabelZero.Text = "0"
        ' 
        ' LabelLegendSend
        ' 
        LabelLegendSend.AutoSize = True
        LabelLegendSend.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelLegendSend.Name = "LabelLegendSend"
        LabelLegendSend.Text = "SEND"
        ' 
        ' LabelLegendReceive
        ' 
        LabelLegendReceive.AutoSize = True
        LabelLegendReceive.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelLegendReceive.Name = "LabelLegendReceive"
        LabelLegendReceive.Text = "RECEIVE"
        ' 
        ' LabelAdapterCaption
        ' 
        LabelAdapterCaption.Anchor = System.Windows.Forms.AnchorStyles.Left
        LabelAdapterCaption.AutoSize = True
        LabelAdapterCaption.Font = New System.Drawing.Font("Segoe UI", 9.75F)
        LabelAdapterCaption.Name = "LabelAdapterCaption"
        LabelAdapterCaption.Tag = "theme:muted"
        LabelAdapterCaption.Text = "Adapter name:"
        ' 
        ' LabelAdapterValue
        ' 
        LabelAdapterValue.Anchor = System.Windows.Forms.AnchorStyles.Left
        LabelAdapterValue.AutoSize = True
        LabelAdapterValue.Font = New System.Drawing.Font("Segoe UI", 9.75F)
        LabelAdapterValue.Margin = New System.Windows.Forms.Padding(24, 0, 3, 0)
        LabelAdapterValue.Name = "LabelAdapterValue"
        LabelAdapterValue.Text = ""
        ' 
        ' LabelTypeCaption
        ' 
        LabelTypeCaption.Anchor = System.Windows.Forms.AnchorStyles.Left
        LabelTypeCaption.AutoSize = True
        LabelTypeCaption.Font = New System.Drawing.Font("Segoe UI", 9.75F)
        LabelTypeCaption.Name = "LabelTypeCaption"
        LabelTypeCaption.Tag = "theme:muted"
        LabelTypeCaption.Text = "Connection type:"
        ' 
        ' LabelTypeValue
        ' 
        LabelTypeValue.Anchor = System.Windows.Forms.AnchorStyles.Left
        LabelTypeValue.AutoSize = True
        LabelTypeValue.Font = New System.Drawing.Font("Segoe UI", 9.75F)
        LabelTypeValue.Margin = New System.Windows.Forms.Padding(24, 0, 3, 0)
        LabelTypeValue.Name = "LabelTypeValue"
        LabelTypeValue.Text = ""
        ' 
        ' CardHelpPrompt
        ' 
        CardHelpPrompt.Name = "CardHelpPrompt"
        CardHelpPrompt.Tag = "theme:card"
        CardHelpPrompt.TabIndex = 24
        ' 
        ' LabelHelpTitle
        ' 
        LabelHelpTitle.AutoSize = True
        LabelHelpTitle.Font = New System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold)
        LabelHelpTitle.Name = "LabelHelpTitle"
        LabelHelpTitle.Tag = "theme:heading"
        LabelHelpTitle.Text = "Internet Problems?"
        ' 
        ' LabelHelpText
        ' 
        LabelHelpText.AutoSize = False
        LabelHelpText.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelHelpText.Name = "LabelHelpText"
        LabelHelpText.Tag = "theme:muted"
        LabelHelpText.Text = "Opens the Windows Network and Internet troubleshooter."
        ' 
        ' ButtonGetHelp
        ' 
        ButtonGetHelp.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        ButtonGetHelp.Name = "ButtonGetHelp"
        ButtonGetHelp.Size = New System.Drawing.Size(260, 35)
        ButtonGetHelp.TabIndex = 25
        ButtonGetHelp.Text = "Open Network && Internet Troubleshooter"
        ' 
        ' LabelUsagePastTitle
        ' 
        LabelUsagePastTitle.AutoSize = True
        LabelUsagePastTitle.Font = New System.Drawing.Font("Segoe UI", 11.25F, System.Drawing.FontStyle.Bold)
        LabelUsagePastTitle.Name = "LabelUsagePastTitle"
        LabelUsagePastTitle.Tag = "theme:heading"
        LabelUsagePastTitle.Text = "Past usage"
        ' 
        ' LabelUsagePastCaption
        ' 
        LabelUsagePastCaption.AutoSize = False
        LabelUsagePastCaption.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelUsagePastCaption.Name = "LabelUsagePastCaption"
        LabelUsagePastCaption.Tag = "theme:muted"
        LabelUsagePastCaption.Text = "How much data each app has used over time"
        ' 
        ' CardUsagePast
        ' 
        CardUsagePast.Name = "CardUsagePast"
        CardUsagePast.Tag = "theme:card"
        CardUsagePast.TabIndex = 30
        ' 
        ' LabelUsagePastTotal
        ' 
        LabelUsagePastTotal.AutoSize = True
        LabelUsagePastTotal.Font = New System.Drawing.Font("Segoe UI Semibold", 12.75F)
        LabelUsagePastTotal.Name = "LabelUsagePastTotal"
        LabelUsagePastTotal.Text = "--"
        ' 
        ' LabelUsagePastRange
        ' 
        LabelUsagePastRange.AutoSize = True
        LabelUsagePastRange.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelUsagePastRange.Name = "LabelUsagePastRange"
        LabelUsagePastRange.Tag = "theme:muted"
        LabelUsagePastRange.Text = "From last 30 days"
        ' 
        ' ComboUsageRange
        ' 
        ComboUsageRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboUsageRange.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        ComboUsageRange.Name = "ComboUsageRange"
        ComboUsageRange.Size = New System.Drawing.Size(140, 26)
        ComboUsageRange.TabIndex = 31
        ' 
        ' ListUsagePast
        ' 
        ListUsagePast.Name = "ListUsagePast"
        ListUsagePast.Tag = "theme:static"
        ' 
        ' LinkUsageAllApps
        ' 
        LinkUsageAllApps.AutoSize = True
        LinkUsageAllApps.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LinkUsageAllApps.Name = "LinkUsageAllApps"
        LinkUsageAllApps.TabIndex = 34
        LinkUsageAllApps.Text = "View all apps"
        ' 
        ' LabelUsageLiveTitle
        ' 
        LabelUsageLiveTitle.AutoSize = True
        LabelUsageLiveTitle.Font = New System.Drawing.Font("Segoe UI", 11.25F, System.Drawing.FontStyle.Bold)
        LabelUsageLiveTitle.Name = "LabelUsageLiveTitle"
        LabelUsageLiveTitle.Tag = "theme:heading"
        LabelUsageLiveTitle.Text = "Live usage"
        ' 
        ' LabelUsageLiveCaption
        ' 
        LabelUsageLiveCaption.AutoSize = False
        LabelUsageLiveCaption.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelUsageLiveCaption.Name = "LabelUsageLiveCaption"
        LabelUsageLiveCaption.Tag = "theme:muted"
        LabelUsageLiveCaption.Text = "Which apps are using the connection right now"
        ' 
        ' CardUsageLive
        ' 
        CardUsageLive.Name = "CardUsageLive"
        CardUsageLive.Tag = "theme:card"
        CardUsageLive.TabIndex = 32
        ' 
        ' LabelUsageLiveUpdated
        ' 
        LabelUsageLiveUpdated.AutoSize = True
        LabelUsageLiveUpdated.Font = New System.Drawing.Font("Segoe UI Semibold", 12.75F)
        LabelUsageLiveUpdated.Name = "LabelUsageLiveUpdated"
        LabelUsageLiveUpdated.Text = "--"
        ' 
        ' LabelUsageLiveUpdatedCaption
        ' 
        LabelUsageLiveUpdatedCaption.AutoSize = True
        LabelUsageLiveUpdatedCaption.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelUsageLiveUpdatedCaption.Name = "LabelUsageLiveUpdatedCaption"
        LabelUsageLiveUpdatedCaption.Tag = "theme:muted"
        LabelUsageLiveUpdatedCaption.Text = "last updated"
        ' 
        ' LabelUsageLiveCountdown
        ' 
        LabelUsageLiveCountdown.AutoSize = True
        LabelUsageLiveCountdown.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelUsageLiveCountdown.Name = "LabelUsageLiveCountdown"
        LabelUsageLiveCountdown.Tag = "theme:muted"
        LabelUsageLiveCountdown.Text = ""
        ' 
        ' ButtonUsageRefresh
        ' 
        ButtonUsageRefresh.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        ButtonUsageRefresh.Name = "ButtonUsageRefresh"
        ButtonUsageRefresh.Size = New System.Drawing.Size(140, 26)
        ButtonUsageRefresh.TabIndex = 33
        ButtonUsageRefresh.Text = "Refresh"
        ' 
        ' ListUsageLive
        ' 
        ListUsageLive.Name = "ListUsageLive"
        ListUsageLive.Tag = "theme:static"
        ' 
        ' TimerUsage
        ' 
        TimerUsage.Interval = 1000
        ' 
        ' LabelTrafficTitle
        ' 
        LabelTrafficTitle.AutoSize = True
        LabelTrafficTitle.Font = New System.Drawing.Font("Segoe UI", 9.0F, System.Drawing.FontStyle.Bold)
        LabelTrafficTitle.Location = New System.Drawing.Point(24, 170)
        LabelTrafficTitle.Name = "LabelTrafficTitle"
        LabelTrafficTitle.TabIndex = 10
        LabelTrafficTitle.Tag = "theme:heading"
        LabelTrafficTitle.Text = "Network Activity"
        ' 
        ' LabelTrafficDown
        ' 
        LabelTrafficDown.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        LabelTrafficDown.AutoSize = True
        LabelTrafficDown.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        LabelTrafficDown.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelTrafficDown.Location = New System.Drawing.Point(300, 170)
        LabelTrafficDown.Name = "LabelTrafficDown"
        LabelTrafficDown.TabIndex = 11
        LabelTrafficDown.Text = "Receiving 0 B/s"
        ' 
        ' LabelTrafficUp
        ' 
        LabelTrafficUp.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        LabelTrafficUp.AutoSize = True
        LabelTrafficUp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        LabelTrafficUp.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        LabelTrafficUp.Location = New System.Drawing.Point(430, 170)
        LabelTrafficUp.Name = "LabelTrafficUp"
        LabelTrafficUp.TabIndex = 12
        LabelTrafficUp.Text = "Sending 0 B/s"
        ' 
        ' GraphTraffic
        ' 
        GraphTraffic.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        GraphTraffic.Location = New System.Drawing.Point(24, 192)
        GraphTraffic.Name = "GraphTraffic"
        GraphTraffic.Size = New System.Drawing.Size(520, 88)
        GraphTraffic.TabIndex = 13
        GraphTraffic.Tag = "theme:static"
        ' 
        ' TimerTraffic
        ' 
        TimerTraffic.Interval = 1000
        ' 
        ' ButtonClose
        ' 
        ButtonClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        ButtonClose.DialogResult = System.Windows.Forms.DialogResult.OK
        ButtonClose.Font = New System.Drawing.Font("Segoe UI", 9.0F)
        ButtonClose.Location = New System.Drawing.Point(630, 480)
        ButtonClose.Name = "ButtonClose"
        ButtonClose.Size = New System.Drawing.Size(110, 32)
        ButtonClose.TabIndex = 5
        ButtonClose.Tag = "theme:accent"
        ButtonClose.Text = "Close"
        ' 
        ' NetworkInfoForm
        ' 
        AutoScaleDimensions = New System.Drawing.SizeF(7.0F, 17.0F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        CancelButton = ButtonClose
        ClientSize = New System.Drawing.Size(760, 640)
        CardSpeed.Controls.Add(LabelThroughput)
        CardSpeed.Controls.Add(LabelScale)
        CardSpeed.Controls.Add(GraphTraffic)
        CardSpeed.Controls.Add(LabelWindow)
        CardSpeed.Controls.Add(LabelZero)
        CardSpeed.Controls.Add(LabelLegendSend)
        CardSpeed.Controls.Add(LabelLegendReceive)
        CardSpeed.Controls.Add(LabelTrafficUp)
        CardSpeed.Controls.Add(LabelTrafficDown)
        CardDetails.Controls.Add(TableInfo)
        IconHelpConnect.Name = "IconHelpConnect"
        IconHelpConnect.Size = New System.Drawing.Size(40, 40)
        CardHelpPrompt.Controls.Add(IconHelpConnect)
        CardHelpPrompt.Controls.Add(LabelHelpTitle)
        CardHelpPrompt.Controls.Add(LabelHelpText)
        CardHelpPrompt.Controls.Add(ButtonGetHelp)
        PageNetwork.Controls.Add(LabelSpeedCardTitle)
        PageNetwork.Controls.Add(LabelDetailsCardTitle)
        PageNetwork.Controls.Add(CardSpeed)
        PageNetwork.Controls.Add(CardDetails)
        PageSpeed.Controls.Add(LabelSpeedIntro)
        PageSpeed.Controls.Add(LabelSpeedServerCaption)
        PageSpeed.Controls.Add(ComboSpeedServer)
        PageSpeed.Controls.Add(ButtonSpeedTest)
        PageSpeed.Controls.Add(LabelSpeedStage)
        CardSpeedResult.Controls.Add(MeterSpeed)
        CardSpeedResult.Controls.Add(LabelSpeedDown)
        CardSpeedResult.Controls.Add(LabelDownCaption)
        CardSpeedResult.Controls.Add(LabelSpeedUp)
        CardSpeedResult.Controls.Add(LabelUpCaption)
        CardSpeedResult.Controls.Add(LabelSpeedDownUnit)
        CardSpeedResult.Controls.Add(LabelSpeedUpUnit)
        CardSpeedResult.Controls.Add(LabelLatencyCaption)
        CardSpeedResult.Controls.Add(LabelSpeedLatency)
        CardSpeedResult.Controls.Add(LabelSpeedLatencyUnit)
        CardSpeedResult.Controls.Add(LabelJitterCaption)
        CardSpeedResult.Controls.Add(LabelSpeedJitter)
        CardSpeedResult.Controls.Add(LabelSpeedJitterUnit)
        CardSpeedResult.Controls.Add(LabelSpeedMeasuredAt)
        CardSpeedResult.Controls.Add(MeterSpeedUp)
        CardSpeedResult.Controls.Add(LabelSpeedMeta)
        PageSpeed.Controls.Add(CardSpeedResult)
        PageSpeed.Controls.Add(LabelSpeedPing)
        Controls.Add(LabelOnlineStatus)
        Controls.Add(Tabs)
        Controls.Add(PageNetwork)
        Controls.Add(PageSpeed)
        CardUsagePast.Controls.Add(LabelUsagePastTotal)
        CardUsagePast.Controls.Add(LabelUsagePastRange)
        CardUsagePast.Controls.Add(ComboUsageRange)
        CardUsagePast.Controls.Add(ListUsagePast)
        CardUsagePast.Controls.Add(LinkUsageAllApps)
        CardUsageLive.Controls.Add(LabelUsageLiveUpdated)
        CardUsageLive.Controls.Add(LabelUsageLiveUpdatedCaption)
        CardUsageLive.Controls.Add(LabelUsageLiveCountdown)
        CardUsageLive.Controls.Add(ButtonUsageRefresh)
        CardUsageLive.Controls.Add(ListUsageLive)
        PageNetwork.Controls.Add(LabelUsagePastTitle)
        PageNetwork.Controls.Add(LabelUsagePastCaption)
        PageNetwork.Controls.Add(CardUsagePast)
        PageNetwork.Controls.Add(LabelUsageLiveTitle)
        PageNetwork.Controls.Add(LabelUsageLiveCaption)
        PageNetwork.Controls.Add(CardUsageLive)
        PageNetwork.Controls.Add(CardHelpPrompt)
        CardRepairWinsock.Controls.Add(IconRepairWinsock)
        CardRepairWinsock.Controls.Add(LabelRepairWinsockTitle)
        CardRepairWinsock.Controls.Add(LabelRepairWinsockText)
        CardRepairWinsock.Controls.Add(ButtonRepairWinsock)
        PageRepair.Controls.Add(CardRepairWinsock)
        CardRepairIpStack.Controls.Add(IconRepairIpStack)
        CardRepairIpStack.Controls.Add(LabelRepairIpStackTitle)
        CardRepairIpStack.Controls.Add(LabelRepairIpStackText)
        CardRepairIpStack.Controls.Add(ButtonRepairIpStack)
        PageRepair.Controls.Add(CardRepairIpStack)
        CardRepairRelease.Controls.Add(IconRepairRelease)
        CardRepairRelease.Controls.Add(LabelRepairReleaseTitle)
        CardRepairRelease.Controls.Add(LabelRepairReleaseText)
        CardRepairRelease.Controls.Add(ButtonRepairRelease)
        PageRepair.Controls.Add(CardRepairRelease)
        CardRepairRenew.Controls.Add(IconRepairRenew)
        CardRepairRenew.Controls.Add(LabelRepairRenewTitle)
        CardRepairRenew.Controls.Add(LabelRepairRenewText)
        CardRepairRenew.Controls.Add(ButtonRepairRenew)
        PageRepair.Controls.Add(CardRepairRenew)
        CardRepairDns.Controls.Add(IconRepairDns)
        CardRepairDns.Controls.Add(LabelRepairDnsTitle)
        CardRepairDns.Controls.Add(LabelRepairDnsText)
        CardRepairDns.Controls.Add(ButtonRepairDns)
        PageRepair.Controls.Add(CardRepairDns)
        PageRepair.Controls.Add(LabelRepairIntro)
        PageRepair.Controls.Add(LabelRepairStatus)
        Controls.Add(PageRepair)
        Controls.Add(ButtonOpenConnections)
        Controls.Add(ButtonClose)
        Font = New System.Drawing.Font("Segoe UI", 9.75F)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        MinimumSize = New System.Drawing.Size(640, 520)
        MaximizeBox = False
        MinimizeBox = True
        Name = "NetworkInfoForm"
        ShowIcon = True
        ShowInTaskbar = True
        StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Text = "IXRORIO | Network Info"
        TableInfo.ResumeLayout(False)
        TableInfo.PerformLayout()
        PageNetwork.ResumeLayout(False)
        PageNetwork.PerformLayout()
        PageSpeed.ResumeLayout(False)
        PageRepair.ResumeLayout(False)
        PageRepair.PerformLayout()
        PageSpeed.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
