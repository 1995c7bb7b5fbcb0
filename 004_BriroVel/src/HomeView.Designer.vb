<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HomeView
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        RootLayout = New TableLayoutPanel()
        LabelWelcome = New Label()
        CardWindows = New Panel()
        TableWindows = New TableLayoutPanel()
        LabelWindowsStatus = New Label()
        LabelWindowsDetail = New Label()
        LabelWindowsCardTitle = New Label()
        CardSoftware = New Panel()
        TableSoftware = New TableLayoutPanel()
        LabelSoftwareLastRun = New Label()
        LabelSoftwareCardTitle = New Label()
        CardDrive = New Panel()
        TableDrive = New TableLayoutPanel()
        LabelDriveType = New Label()
        LabelDriveCapacity = New Label()
        LabelDriveFree = New Label()
        LabelDriveEncryption = New Label()
        LabelDriveCardTitle = New Label()
        CardInternet = New Panel()
        TableInternet = New TableLayoutPanel()
        LabelInternetStatus = New Label()
        LabelDataUsage = New Label()
        LabelInternetTitle = New Label()
        CardSecurity = New Panel()
        TableSecurity = New TableLayoutPanel()
        LabelFirewallStatus = New Label()
        LabelAntivirusStatus = New Label()
        LabelSecurityTitle = New Label()
        CardDownloads = New Panel()
        TableDownloads = New TableLayoutPanel()
        LabelDownloadsStatus = New Label()
        LabelInstallDate = New Label()
        LabelVersionInfo = New Label()
        LabelDownloadsTitle = New Label()
        LegendPanel = New Panel()
        RootLayout.SuspendLayout()
        CardWindows.SuspendLayout()
        TableWindows.SuspendLayout()
        CardSoftware.SuspendLayout()
        TableSoftware.SuspendLayout()
        CardDrive.SuspendLayout()
        TableDrive.SuspendLayout()
        CardInternet.SuspendLayout()
        TableInternet.SuspendLayout()
        CardSecurity.SuspendLayout()
        TableSecurity.SuspendLayout()
        CardDownloads.SuspendLayout()
        TableDownloads.SuspendLayout()
        SuspendLayout()
        ' 
        ' RootLayout
        ' 
        RootLayout.ColumnCount = 6
        RootLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 16.66F))
        RootLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 16.67F))
        RootLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 16.67F))
        RootLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 16.67F))
        RootLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 16.67F))
        RootLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 16.66F))
        RootLayout.Controls.Add(LabelWelcome, 0, 0)
        RootLayout.Controls.Add(CardSoftware, 0, 1)
        RootLayout.Controls.Add(CardDrive, 2, 1)
        RootLayout.Controls.Add(CardWindows, 4, 1)
        RootLayout.Controls.Add(CardInternet, 0, 2)
        RootLayout.Controls.Add(CardSecurity, 2, 2)
        RootLayout.Controls.Add(CardDownloads, 4, 2)
        RootLayout.Controls.Add(LegendPanel, 0, 3)
        RootLayout.SetColumnSpan(LegendPanel, 6)
        RootLayout.SetColumnSpan(LabelWelcome, 6)
        RootLayout.SetColumnSpan(CardSoftware, 2)
        RootLayout.SetColumnSpan(CardDrive, 2)
        RootLayout.SetColumnSpan(CardWindows, 2)
        RootLayout.SetColumnSpan(CardInternet, 2)
        RootLayout.SetColumnSpan(CardSecurity, 2)
        RootLayout.SetColumnSpan(CardDownloads, 2)
        RootLayout.Dock = DockStyle.Top
        RootLayout.AutoSize = True
        RootLayout.AutoSizeMode = AutoSizeMode.GrowAndShrink
        RootLayout.Location = New Point(0, 0)
        RootLayout.Name = "RootLayout"
        RootLayout.Padding = New Padding(8)
        RootLayout.RowCount = 4
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 92F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 162F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 162F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 56F))
        RootLayout.TabIndex = 0
        ' 
        ' LegendPanel
        ' 
        LegendPanel.Dock = DockStyle.Fill
        LegendPanel.Margin = New Padding(11, 2, 6, 4)
        LegendPanel.Name = "LegendPanel"
        LegendPanel.TabIndex = 8
        ' 
        ' LabelWelcome
        ' 
        LabelWelcome.Dock = DockStyle.Fill
        LabelWelcome.Font = New Font("Segoe UI", 10.5F)
        LabelWelcome.Location = New Point(11, 8)
        LabelWelcome.Margin = New Padding(11, 0, 6, 18)
        LabelWelcome.TextAlign = ContentAlignment.MiddleLeft
        LabelWelcome.Name = "LabelWelcome"
        LabelWelcome.Size = New Size(923, 72)
        LabelWelcome.TabIndex = 0
        LabelWelcome.Text = "Thank you for trusting Contoso Tech for your computer needs. You are the reason for our success. This software was created to help you keep in touch with us and your computer safe. If you have any questions don't hesitate to contact us."
        ' 
        ' CardWindows
        ' 
        CardWindows.Controls.Add(TableWindows)
        CardWindows.Dock = DockStyle.Fill
        CardWindows.Location = New Point(14, 51)
        CardWindows.Margin = New Padding(6)
        CardWindows.Name = "CardWindows"
        CardWindows.Padding = New Padding(12, 10, 12, 10)
        CardWindows.Size = New Size(285, 120)
        CardWindows.TabIndex = 3
        CardWindows.Tag = "theme:card"
        ' 
        ' TableWindows
        ' 
        TableWindows.ColumnCount = 1
        TableWindows.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableWindows.Controls.Add(LabelWindowsCardTitle, 0, 0)
        TableWindows.Controls.Add(LabelWindowsStatus, 0, 2)
        TableWindows.Controls.Add(LabelWindowsDetail, 0, 4)
        TableWindows.Dock = DockStyle.Fill
        TableWindows.Location = New Point(12, 10)
        TableWindows.Name = "TableWindows"
        TableWindows.RowCount = 6
        TableWindows.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        TableWindows.RowStyles.Add(New RowStyle(SizeType.Percent, 33.33F))
        TableWindows.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        TableWindows.RowStyles.Add(New RowStyle(SizeType.Percent, 33.33F))
        TableWindows.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        TableWindows.RowStyles.Add(New RowStyle(SizeType.Percent, 33.34F))
        TableWindows.Size = New Size(261, 100)
        TableWindows.TabIndex = 0
        ' 
        ' LabelWindowsCardTitle
        ' 
        LabelWindowsCardTitle.Anchor = AnchorStyles.Left
        LabelWindowsCardTitle.AutoSize = True
        LabelWindowsCardTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelWindowsCardTitle.Margin = New Padding(0, 0, 3, 2)
        LabelWindowsCardTitle.Name = "LabelWindowsCardTitle"
        LabelWindowsCardTitle.TabIndex = 0
        LabelWindowsCardTitle.Tag = "theme:heading"
        LabelWindowsCardTitle.Text = "Windows Support"
        ' 
        ' LabelWindowsStatus
        ' 
        LabelWindowsStatus.Anchor = AnchorStyles.None
        LabelWindowsStatus.AutoSize = True
        LabelWindowsStatus.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold)
        LabelWindowsStatus.Name = "LabelWindowsStatus"
        LabelWindowsStatus.Padding = New Padding(12, 3, 12, 3)
        LabelWindowsStatus.TabIndex = 1
        LabelWindowsStatus.Text = "Checking…"
        LabelWindowsStatus.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' LabelWindowsDetail
        ' 
        LabelWindowsDetail.Anchor = AnchorStyles.None
        LabelWindowsDetail.AutoSize = True
        LabelWindowsDetail.Font = New Font("Segoe UI", 9F)
        LabelWindowsDetail.Name = "LabelWindowsDetail"
        LabelWindowsDetail.TabIndex = 2
        LabelWindowsDetail.Text = ""
        LabelWindowsDetail.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' CardSoftware
        ' 
        CardSoftware.Controls.Add(TableSoftware)
        CardSoftware.Dock = DockStyle.Fill
        CardSoftware.Location = New Point(311, 51)
        CardSoftware.Margin = New Padding(6)
        CardSoftware.Name = "CardSoftware"
        CardSoftware.Padding = New Padding(12, 10, 12, 10)
        CardSoftware.Size = New Size(285, 120)
        CardSoftware.TabIndex = 1
        CardSoftware.Tag = "theme:card"
        ' 
        ' TableSoftware
        ' 
        TableSoftware.ColumnCount = 1
        TableSoftware.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableSoftware.Controls.Add(LabelSoftwareCardTitle, 0, 0)
        TableSoftware.Controls.Add(LabelSoftwareLastRun, 0, 2)
        TableSoftware.Dock = DockStyle.Fill
        TableSoftware.Location = New Point(12, 10)
        TableSoftware.Name = "TableSoftware"
        TableSoftware.RowCount = 4
        TableSoftware.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        TableSoftware.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableSoftware.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        TableSoftware.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableSoftware.Size = New Size(261, 100)
        TableSoftware.TabIndex = 0
        ' 
        ' LabelSoftwareCardTitle
        ' 
        LabelSoftwareCardTitle.Anchor = AnchorStyles.Left
        LabelSoftwareCardTitle.AutoSize = True
        LabelSoftwareCardTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelSoftwareCardTitle.Margin = New Padding(0, 0, 3, 2)
        LabelSoftwareCardTitle.Name = "LabelSoftwareCardTitle"
        LabelSoftwareCardTitle.TabIndex = 0
        LabelSoftwareCardTitle.Tag = "theme:heading"
        LabelSoftwareCardTitle.Text = "System Upkeep"
        ' 
        ' LabelSoftwareLastRun
        ' 
        LabelSoftwareLastRun.Anchor = AnchorStyles.None
        LabelSoftwareLastRun.AutoSize = True
        LabelSoftwareLastRun.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold)
        LabelSoftwareLastRun.Name = "LabelSoftwareLastRun"
        LabelSoftwareLastRun.Padding = New Padding(12, 3, 12, 3)
        LabelSoftwareLastRun.TabIndex = 1
        LabelSoftwareLastRun.Text = ""
        LabelSoftwareLastRun.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' CardDrive
        ' 
        CardDrive.Controls.Add(TableDrive)
        CardDrive.Dock = DockStyle.Fill
        CardDrive.Location = New Point(608, 51)
        CardDrive.Margin = New Padding(6)
        CardDrive.Name = "CardDrive"
        CardDrive.Padding = New Padding(12, 10, 12, 10)
        CardDrive.Size = New Size(286, 120)
        CardDrive.TabIndex = 2
        CardDrive.Tag = "theme:card"
        ' 
        ' TableDrive
        ' 
        TableDrive.ColumnCount = 1
        TableDrive.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableDrive.Controls.Add(LabelDriveCardTitle, 0, 0)
        TableDrive.Controls.Add(LabelDriveType, 0, 1)
        TableDrive.Controls.Add(LabelDriveCapacity, 0, 2)
        TableDrive.Controls.Add(LabelDriveFree, 0, 3)
        TableDrive.Controls.Add(LabelDriveEncryption, 0, 4)
        TableDrive.Dock = DockStyle.Fill
        TableDrive.Location = New Point(12, 10)
        TableDrive.Name = "TableDrive"
        TableDrive.RowCount = 5
        TableDrive.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        TableDrive.RowStyles.Add(New RowStyle(SizeType.Percent, 25F))
        TableDrive.RowStyles.Add(New RowStyle(SizeType.Percent, 25F))
        TableDrive.RowStyles.Add(New RowStyle(SizeType.Percent, 25F))
        TableDrive.RowStyles.Add(New RowStyle(SizeType.Percent, 25F))
        TableDrive.Size = New Size(262, 120)
        TableDrive.TabIndex = 0
        ' 
        ' LabelDriveCardTitle
        ' 
        LabelDriveCardTitle.Anchor = AnchorStyles.Left
        LabelDriveCardTitle.AutoSize = True
        LabelDriveCardTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelDriveCardTitle.Margin = New Padding(0, 0, 3, 2)
        LabelDriveCardTitle.Name = "LabelDriveCardTitle"
        LabelDriveCardTitle.TabIndex = 0
        LabelDriveCardTitle.Tag = "theme:heading"
        LabelDriveCardTitle.Text = "Drive Info"
        ' 
        ' LabelDriveType
        ' 
        LabelDriveType.Anchor = AnchorStyles.None
        LabelDriveType.AutoSize = True
        LabelDriveType.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold)
        LabelDriveType.Name = "LabelDriveType"
        LabelDriveType.TabIndex = 1
        LabelDriveType.Text = "Checking…"
        LabelDriveType.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' LabelDriveCapacity
        ' 
        LabelDriveCapacity.Anchor = AnchorStyles.None
        LabelDriveCapacity.AutoSize = True
        LabelDriveCapacity.Font = New Font("Segoe UI", 9.75F)
        LabelDriveCapacity.Name = "LabelDriveCapacity"
        LabelDriveCapacity.TabIndex = 2
        LabelDriveCapacity.Text = ""
        LabelDriveCapacity.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' LabelDriveFree
        ' 
        LabelDriveFree.Anchor = AnchorStyles.None
        LabelDriveFree.AutoSize = True
        LabelDriveFree.Font = New Font("Segoe UI", 9.75F)
        LabelDriveFree.Name = "LabelDriveFree"
        LabelDriveFree.Padding = New Padding(8, 1, 8, 1)
        LabelDriveFree.TabIndex = 3
        LabelDriveFree.Text = ""
        LabelDriveFree.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' LabelDriveEncryption
        ' 
        LabelDriveEncryption.Anchor = AnchorStyles.None
        LabelDriveEncryption.AutoSize = True
        LabelDriveEncryption.Font = New Font("Segoe UI", 9.75F)
        LabelDriveEncryption.Name = "LabelDriveEncryption"
        LabelDriveEncryption.TabIndex = 4
        LabelDriveEncryption.Text = ""
        LabelDriveEncryption.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' CardInternet
        ' 
        CardInternet.Controls.Add(TableInternet)
        CardInternet.Dock = DockStyle.Fill
        CardInternet.Location = New Point(14, 211)
        CardInternet.Margin = New Padding(6)
        CardInternet.Name = "CardInternet"
        CardInternet.Padding = New Padding(12, 10, 12, 10)
        CardInternet.Size = New Size(880, 78)
        CardInternet.TabIndex = 4
        CardInternet.Tag = "theme:card"
        ' 
        ' TableInternet
        ' 
        TableInternet.ColumnCount = 1
        TableInternet.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableInternet.Controls.Add(LabelInternetTitle, 0, 0)
        TableInternet.Controls.Add(LabelInternetStatus, 0, 2)
        TableInternet.Controls.Add(LabelDataUsage, 0, 4)
        TableInternet.Dock = DockStyle.Fill
        TableInternet.Location = New Point(12, 10)
        TableInternet.Name = "TableInternet"
        TableInternet.RowCount = 6
        TableInternet.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        TableInternet.RowStyles.Add(New RowStyle(SizeType.Percent, 33.33F))
        TableInternet.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        TableInternet.RowStyles.Add(New RowStyle(SizeType.Percent, 33.33F))
        TableInternet.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        TableInternet.RowStyles.Add(New RowStyle(SizeType.Percent, 33.34F))
        TableInternet.Size = New Size(856, 58)
        TableInternet.TabIndex = 0
        ' 
        ' LabelInternetTitle
        ' 
        LabelInternetTitle.Anchor = AnchorStyles.Left
        LabelInternetTitle.AutoSize = True
        LabelInternetTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelInternetTitle.Margin = New Padding(0, 0, 3, 2)
        LabelInternetTitle.Name = "LabelInternetTitle"
        LabelInternetTitle.TabIndex = 0
        LabelInternetTitle.Tag = "theme:heading"
        LabelInternetTitle.Text = "Internet"
        ' 
        ' CardSecurity
        ' 
        CardSecurity.Controls.Add(TableSecurity)
        CardSecurity.Dock = DockStyle.Fill
        CardSecurity.Location = New Point(311, 211)
        CardSecurity.Margin = New Padding(6)
        CardSecurity.Name = "CardSecurity"
        CardSecurity.Padding = New Padding(12, 10, 12, 10)
        CardSecurity.Size = New Size(285, 150)
        CardSecurity.TabIndex = 5
        CardSecurity.Tag = "theme:card"
        ' 
        ' TableSecurity
        ' 
        TableSecurity.ColumnCount = 1
        TableSecurity.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableSecurity.Controls.Add(LabelSecurityTitle, 0, 0)
        TableSecurity.Controls.Add(LabelFirewallStatus, 0, 2)
        TableSecurity.Controls.Add(LabelAntivirusStatus, 0, 4)
        TableSecurity.Dock = DockStyle.Fill
        TableSecurity.Location = New Point(12, 10)
        TableSecurity.Name = "TableSecurity"
        TableSecurity.RowCount = 6
        TableSecurity.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        TableSecurity.RowStyles.Add(New RowStyle(SizeType.Percent, 33.33F))
        TableSecurity.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        TableSecurity.RowStyles.Add(New RowStyle(SizeType.Percent, 33.33F))
        TableSecurity.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        TableSecurity.RowStyles.Add(New RowStyle(SizeType.Percent, 33.34F))
        TableSecurity.Size = New Size(261, 130)
        TableSecurity.TabIndex = 0
        ' 
        ' LabelSecurityTitle
        ' 
        LabelSecurityTitle.Anchor = AnchorStyles.Left
        LabelSecurityTitle.AutoSize = True
        LabelSecurityTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelSecurityTitle.Margin = New Padding(0, 0, 3, 2)
        LabelSecurityTitle.Name = "LabelSecurityTitle"
        LabelSecurityTitle.TabIndex = 0
        LabelSecurityTitle.Tag = "theme:heading"
        LabelSecurityTitle.Text = "Security"
        ' 
        ' LabelFirewallStatus
        ' 
        LabelFirewallStatus.Anchor = AnchorStyles.None
        LabelFirewallStatus.AutoSize = True
        LabelFirewallStatus.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold)
        LabelFirewallStatus.Margin = New Padding(3, 1, 3, 2)
        LabelFirewallStatus.Name = "LabelFirewallStatus"
        LabelFirewallStatus.Padding = New Padding(12, 2, 12, 2)
        LabelFirewallStatus.TabIndex = 1
        LabelFirewallStatus.Text = "Checking…"
        LabelFirewallStatus.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' LabelAntivirusStatus
        ' 
        LabelAntivirusStatus.Anchor = AnchorStyles.None
        LabelAntivirusStatus.AutoSize = True
        LabelAntivirusStatus.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold)
        LabelAntivirusStatus.Margin = New Padding(3, 1, 3, 2)
        LabelAntivirusStatus.Name = "LabelAntivirusStatus"
        LabelAntivirusStatus.Padding = New Padding(12, 2, 12, 2)
        LabelAntivirusStatus.TabIndex = 2
        LabelAntivirusStatus.Text = "Checking…"
        LabelAntivirusStatus.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' LabelInternetStatus
        ' 
        LabelInternetStatus.Anchor = AnchorStyles.None
        LabelInternetStatus.AutoSize = True
        LabelInternetStatus.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold)
        LabelInternetStatus.Margin = New Padding(3, 1, 3, 1)
        LabelInternetStatus.Name = "LabelInternetStatus"
        LabelInternetStatus.Padding = New Padding(12, 2, 12, 2)
        LabelInternetStatus.TabIndex = 1
        LabelInternetStatus.Text = "Checking…"
        LabelInternetStatus.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' LabelDataUsage
        ' 
        LabelDataUsage.Anchor = AnchorStyles.None
        LabelDataUsage.AutoSize = True
        LabelDataUsage.Font = New Font("Segoe UI", 9F)
        LabelDataUsage.Margin = New Padding(3, 1, 3, 1)
        LabelDataUsage.Name = "LabelDataUsage"
        LabelDataUsage.TabIndex = 2
        LabelDataUsage.Text = ""
        LabelDataUsage.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' CardDownloads
        ' 
        CardDownloads.Controls.Add(TableDownloads)
        CardDownloads.Dock = DockStyle.Fill
        CardDownloads.Location = New Point(608, 211)
        CardDownloads.Margin = New Padding(6)
        CardDownloads.Name = "CardDownloads"
        CardDownloads.Padding = New Padding(12, 10, 12, 10)
        CardDownloads.Size = New Size(286, 78)
        CardDownloads.TabIndex = 6
        CardDownloads.Tag = "theme:card"
        ' 
        ' TableDownloads
        ' 
        TableDownloads.ColumnCount = 1
        TableDownloads.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableDownloads.Controls.Add(LabelDownloadsTitle, 0, 0)
        TableDownloads.Controls.Add(LabelDownloadsStatus, 0, 2)
        TableDownloads.Controls.Add(LabelInstallDate, 0, 4)
        TableDownloads.Controls.Add(LabelVersionInfo, 0, 6)
        TableDownloads.Dock = DockStyle.Fill
        TableDownloads.Location = New Point(12, 10)
        TableDownloads.Name = "TableDownloads"
        TableDownloads.RowCount = 8
        TableDownloads.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        TableDownloads.RowStyles.Add(New RowStyle(SizeType.Percent, 25F))
        TableDownloads.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        TableDownloads.RowStyles.Add(New RowStyle(SizeType.Percent, 25F))
        TableDownloads.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        TableDownloads.RowStyles.Add(New RowStyle(SizeType.Percent, 25F))
        TableDownloads.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        TableDownloads.RowStyles.Add(New RowStyle(SizeType.Percent, 25F))
        TableDownloads.Size = New Size(262, 58)
        TableDownloads.TabIndex = 0
        ' 
        ' LabelDownloadsTitle
        ' 
        LabelDownloadsTitle.Anchor = AnchorStyles.Left
        LabelDownloadsTitle.AutoSize = True
        LabelDownloadsTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelDownloadsTitle.Margin = New Padding(0, 0, 3, 2)
        LabelDownloadsTitle.Name = "LabelDownloadsTitle"
        LabelDownloadsTitle.TabIndex = 0
        LabelDownloadsTitle.Tag = "theme:heading"
        LabelDownloadsTitle.Text = "Contoso Tech Support Info"
        ' 
        ' LabelDownloadsStatus
        ' 
        LabelDownloadsStatus.Anchor = AnchorStyles.None
        LabelDownloadsStatus.AutoSize = True
        LabelDownloadsStatus.Font = New Font("Segoe UI", 9.75F)
        LabelDownloadsStatus.Margin = New Padding(3, 1, 3, 1)
        LabelDownloadsStatus.Name = "LabelDownloadsStatus"
        LabelDownloadsStatus.TabIndex = 1
        LabelDownloadsStatus.Text = "Checking…"
        LabelDownloadsStatus.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' LabelInstallDate
        ' 
        LabelInstallDate.Anchor = AnchorStyles.None
        LabelInstallDate.AutoSize = True
        LabelInstallDate.Font = New Font("Segoe UI", 9.75F)
        LabelInstallDate.Margin = New Padding(3, 1, 3, 1)
        LabelInstallDate.Name = "LabelInstallDate"
        LabelInstallDate.TabIndex = 2
        LabelInstallDate.Text = ""
        LabelInstallDate.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' LabelVersionInfo
        ' 
        LabelVersionInfo.Anchor = AnchorStyles.None
        LabelVersionInfo.AutoSize = True
        LabelVersionInfo.Font = New Font("Segoe UI", 9.75F)
        LabelVersionInfo.Margin = New Padding(3, 1, 3, 1)
        LabelVersionInfo.Name = "LabelVersionInfo"
        LabelVersionInfo.TabIndex = 3
        LabelVersionInfo.Text = ""
        LabelVersionInfo.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' HomeView
        ' 
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        AutoScroll = True
        Controls.Add(RootLayout)
        Font = New Font("Segoe UI", 9.75F)
        Name = "HomeView"
        Size = New Size(960, 600)
        RootLayout.ResumeLayout(False)
        RootLayout.PerformLayout()
        CardWindows.ResumeLayout(False)
        TableWindows.ResumeLayout(False)
        TableWindows.PerformLayout()
        CardSoftware.ResumeLayout(False)
        TableSoftware.ResumeLayout(False)
        TableSoftware.PerformLayout()
        CardDrive.ResumeLayout(False)
        TableDrive.ResumeLayout(False)
        TableDrive.PerformLayout()
        CardInternet.ResumeLayout(False)
        TableInternet.ResumeLayout(False)
        TableInternet.PerformLayout()
        CardSecurity.ResumeLayout(False)
        TableSecurity.ResumeLayout(False)
        TableSecurity.PerformLayout()
        CardDownloads.ResumeLayout(False)
        TableDownloads.ResumeLayout(False)
        TableDownloads.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents RootLayout As TableLayoutPanel
    Friend WithEvents LabelWelcome As Label
    Friend WithEvents CardWindows As Panel
    Friend WithEvents TableWindows As TableLayoutPanel
    Friend WithEvents LabelWindowsCardTitle As Label
    Friend WithEvents LabelWindowsStatus As Label
    Friend WithEvents LabelWindowsDetail As Label
    Friend WithEvents CardSoftware As Panel
    Friend WithEvents TableSoftware As TableLayoutPanel
    Friend WithEvents LabelSoftwareCardTitle As Label
    Friend WithEvents LabelSoftwareLastRun As Label
    Friend WithEvents CardDrive As Panel
    Friend WithEvents TableDrive As TableLayoutPanel
    Friend WithEvents LabelDriveCardTitle As Label
    Friend WithEvents LabelDriveType As Label
    Friend WithEvents LabelDriveCapacity As Label
    Friend WithEvents LabelDriveFree As Label
    Friend WithEvents LabelDriveEncryption As Label
    Friend WithEvents CardInternet As Panel
    Friend WithEvents TableInternet As TableLayoutPanel
    Friend WithEvents LabelInternetTitle As Label
    Friend WithEvents LabelInternetStatus As Label
    Friend WithEvents LabelDataUsage As Label
    Friend WithEvents CardSecurity As Panel
    Friend WithEvents TableSecurity As TableLayoutPanel
    Friend WithEvents LabelSecurityTitle As Label
    Friend WithEvents LabelFirewallStatus As Label
    Friend WithEvents LabelAntivirusStatus As Label
    Friend WithEvents CardDownloads As Panel
    Friend WithEvents TableDownloads As TableLayoutPanel
    Friend WithEvents LabelDownloadsTitle As Label
    Friend WithEvents LabelDownloadsStatus As Label
    Friend WithEvents LabelInstallDate As Label
    Friend WithEvents LabelVersionInfo As Label
    Friend WithEvents LegendPanel As Panel

End Class
