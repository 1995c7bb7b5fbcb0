<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HelpInfoView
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
        LabelTitle = New Label()
        CardAutorun = New Panel()
        IconAutorun = New ServiceIcon()
        LabelTitleAutorun = New Label()
        LabelDescAutorun = New Label()
        ButtonAutorun = New Button()
        CardUptime = New Panel()
        IconUptime = New ServiceIcon()
        LabelTitleUptime = New Label()
        LabelDescUptime = New Label()
        ButtonUptime = New Button()
        CardUpdates = New Panel()
        IconUpdates = New ServiceIcon()
        LabelTitleUpdates = New Label()
        LabelDescUpdates = New Label()
        ButtonDownloadRelease = New ProgressButton()
        ButtonDownloadBeta = New ProgressButton()
        CardDatabase = New Panel()
        IconDatabase = New ServiceIcon()
        LabelTitleDatabase = New Label()
        LabelDescDatabase = New Label()
        ButtonUpdateDatabase = New ProgressButton()
        CardShortcuts = New Panel()
        IconShortcuts = New ServiceIcon()
        LabelTitleShortcuts = New Label()
        LabelDescShortcuts = New Label()
        ButtonCreateIxrorioIcon = New Button()
        CardWifiHelp = New Panel()
        IconWifiHelp = New ServiceIcon()
        LabelTitleWifiHelp = New Label()
        LabelDescWifiHelp = New Label()
        ButtonWifiConnectHelp = New Button()
        ButtonWifiPasswordViewer = New Button()
        CardPrinters = New Panel()
        IconPrinters = New ServiceIcon()
        LabelTitlePrinters = New Label()
        LabelDescPrinters = New Label()
        ButtonPrinterDrivers = New Button()
        CardDns = New Panel()
        IconDns = New ServiceIcon()
        LabelTitleDns = New Label()
        LabelDescDns = New Label()
        ButtonCloudflareDns = New Button()
        CardReboot = New Panel()
        IconReboot = New ServiceIcon()
        LabelTitleReboot = New Label()
        LabelDescReboot = New Label()
        ButtonRebootFirmware = New Button()
        ButtonRebootRecovery = New Button()
        RootLayout.SuspendLayout()
        CardAutorun.SuspendLayout()
        CardUptime.SuspendLayout()
        CardUpdates.SuspendLayout()
        CardDatabase.SuspendLayout()
        CardShortcuts.SuspendLayout()
        CardWifiHelp.SuspendLayout()
        CardPrinters.SuspendLayout()
        CardDns.SuspendLayout()
        CardReboot.SuspendLayout()
        SuspendLayout()
        ' 
        ' RootLayout
        ' 
        RootLayout.ColumnCount = 1
        RootLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        RootLayout.Controls.Add(LabelTitle, 0, 0)
        RootLayout.Controls.Add(CardAutorun, 0, 1)
        RootLayout.Controls.Add(CardUptime, 0, 2)
        RootLayout.Controls.Add(CardUpdates, 0, 3)
        RootLayout.Controls.Add(CardDatabase, 0, 4)
        RootLayout.Controls.Add(CardShortcuts, 0, 5)
        RootLayout.Controls.Add(CardWifiHelp, 0, 6)
        RootLayout.Controls.Add(CardPrinters, 0, 7)
        RootLayout.Controls.Add(CardDns, 0, 8)
        RootLayout.Controls.Add(CardReboot, 0, 9)
        RootLayout.Dock = DockStyle.Top
        RootLayout.AutoSize = True
        RootLayout.AutoSizeMode = AutoSizeMode.GrowAndShrink
        RootLayout.Location = New Point(0, 0)
        RootLayout.Name = "RootLayout"
        RootLayout.Padding = New Padding(8, 6, 8, 8)
        RootLayout.RowCount = 10
        RootLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 88F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 88F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 88F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 88F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 88F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 88F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 88F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 88F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 88F))
        RootLayout.TabIndex = 0
        ' 
        ' LabelTitle
        ' 
        LabelTitle.AutoSize = True
        LabelTitle.Font = New Font("Segoe UI", 14.25F, FontStyle.Bold)
        LabelTitle.Location = New Point(11, 6)
        LabelTitle.Margin = New Padding(3, 0, 3, 16)
        LabelTitle.Name = "LabelTitle"
        LabelTitle.TabIndex = 0
        LabelTitle.Tag = "theme:heading"
        LabelTitle.Text = "Help && Info"
        ' 
        ' CardAutorun
        ' 
        CardAutorun.Controls.Add(IconAutorun)
        CardAutorun.Controls.Add(LabelTitleAutorun)
        CardAutorun.Controls.Add(LabelDescAutorun)
        CardAutorun.Controls.Add(ButtonAutorun)
        CardAutorun.Dock = DockStyle.Fill
        CardAutorun.Margin = New Padding(6)
        CardAutorun.Name = "CardAutorun"
        CardAutorun.Size = New Size(932, 76)
        CardAutorun.Tag = "theme:card"
        ' 
        ' IconAutorun
        ' 
        IconAutorun.Location = New Point(14, 18)
        IconAutorun.Name = "IconAutorun"
        IconAutorun.Size = New Size(40, 40)
        ' 
        ' LabelTitleAutorun
        ' 
        LabelTitleAutorun.AutoSize = True
        LabelTitleAutorun.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelTitleAutorun.Location = New Point(66, 14)
        LabelTitleAutorun.Name = "LabelTitleAutorun"
        LabelTitleAutorun.Tag = "theme:heading"
        LabelTitleAutorun.Text = "BriroVel Autorun"
        ' 
        ' LabelDescAutorun
        ' 
        LabelDescAutorun.Font = New Font("Segoe UI", 9.0F)
        LabelDescAutorun.Location = New Point(66, 40)
        LabelDescAutorun.Name = "LabelDescAutorun"
        LabelDescAutorun.Size = New Size(380, 20)
        LabelDescAutorun.Tag = "theme:muted"
        LabelDescAutorun.Text = "Start BriroVel automatically with Windows."
        ' 
        ' ButtonAutorun
        ' 
        ButtonAutorun.Font = New Font("Segoe UI", 9.0F)
        ButtonAutorun.Location = New Point(768, 20)
        ButtonAutorun.Name = "ButtonAutorun"
        ButtonAutorun.Size = New Size(150, 35)
        ButtonAutorun.Text = "Turn Autorun On"
        ' 
        ' CardUptime
        ' 
        CardUptime.Controls.Add(IconUptime)
        CardUptime.Controls.Add(LabelTitleUptime)
        CardUptime.Controls.Add(LabelDescUptime)
        CardUptime.Controls.Add(ButtonUptime)
        CardUptime.Dock = DockStyle.Fill
        CardUptime.Margin = New Padding(6)
        CardUptime.Name = "CardUptime"
        CardUptime.Size = New Size(932, 76)
        CardUptime.Tag = "theme:card"
        ' 
        ' IconUptime
        ' 
        IconUptime.Location = New Point(14, 18)
        IconUptime.Name = "IconUptime"
        IconUptime.Size = New Size(40, 40)
        ' 
        ' LabelTitleUptime
        ' 
        LabelTitleUptime.AutoSize = True
        LabelTitleUptime.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelTitleUptime.Location = New Point(66, 14)
        LabelTitleUptime.Name = "LabelTitleUptime"
        LabelTitleUptime.Tag = "theme:heading"
        LabelTitleUptime.Text = "BriroVel Active Autorun"
        ' 
        ' LabelDescUptime
        ' 
        LabelDescUptime.Font = New Font("Segoe UI", 9.0F)
        LabelDescUptime.Location = New Point(66, 40)
        LabelDescUptime.Name = "LabelDescUptime"
        LabelDescUptime.Size = New Size(380, 20)
        LabelDescUptime.Tag = "theme:muted"
        LabelDescUptime.Text = "Start BriroVel Active with Windows to track uptime and problems."
        ' 
        ' ButtonUptime
        ' 
        ButtonUptime.Font = New Font("Segoe UI", 9.0F)
        ButtonUptime.Location = New Point(768, 20)
        ButtonUptime.Name = "ButtonUptime"
        ButtonUptime.Size = New Size(150, 35)
        ButtonUptime.Text = "Turn Autorun On"
        ' 
        ' CardUpdates
        ' 
        CardUpdates.Controls.Add(IconUpdates)
        CardUpdates.Controls.Add(LabelTitleUpdates)
        CardUpdates.Controls.Add(LabelDescUpdates)
        CardUpdates.Controls.Add(ButtonDownloadRelease)
        CardUpdates.Controls.Add(ButtonDownloadBeta)
        CardUpdates.Dock = DockStyle.Fill
        CardUpdates.Margin = New Padding(6)
        CardUpdates.Name = "CardUpdates"
        CardUpdates.Size = New Size(932, 76)
        CardUpdates.Tag = "theme:card"
        ' 
        ' IconUpdates
        ' 
        IconUpdates.Location = New Point(14, 18)
        IconUpdates.Name = "IconUpdates"
        IconUpdates.Size = New Size(40, 40)
        ' 
        ' LabelTitleUpdates
        ' 
        LabelTitleUpdates.AutoSize = True
        LabelTitleUpdates.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelTitleUpdates.Location = New Point(66, 14)
        LabelTitleUpdates.Name = "LabelTitleUpdates"
        LabelTitleUpdates.Tag = "theme:heading"
        LabelTitleUpdates.Text = "IXRORIO Updates"
        ' 
        ' LabelDescUpdates
        ' 
        LabelDescUpdates.Font = New Font("Segoe UI", 9.0F)
        LabelDescUpdates.Location = New Point(66, 40)
        LabelDescUpdates.Name = "LabelDescUpdates"
        LabelDescUpdates.Size = New Size(380, 20)
        LabelDescUpdates.Tag = "theme:muted"
        LabelDescUpdates.Text = UpdatesDescription
        ' 
        ' ButtonDownloadRelease
        ' 
        ButtonDownloadRelease.Font = New Font("Segoe UI", 9.0F)
        ButtonDownloadRelease.Location = New Point(610, 20)
        ButtonDownloadRelease.Name = "ButtonDownloadRelease"
        ButtonDownloadRelease.Size = New Size(150, 35)
        ButtonDownloadRelease.Tag = "theme:accent"
        ButtonDownloadRelease.Text = "Download Release"
        ' 
        ' ButtonDownloadBeta
        ' 
        ButtonDownloadBeta.Enabled = False
        ButtonDownloadBeta.Font = New Font("Segoe UI", 9.0F)
        ButtonDownloadBeta.Location = New Point(768, 20)
        ButtonDownloadBeta.Name = "ButtonDownloadBeta"
        ButtonDownloadBeta.Size = New Size(150, 35)
        ButtonDownloadBeta.Text = "Download Beta"
        ' 
        ' CardDatabase
        ' 
        CardDatabase.Controls.Add(IconDatabase)
        CardDatabase.Controls.Add(LabelTitleDatabase)
        CardDatabase.Controls.Add(LabelDescDatabase)
        CardDatabase.Controls.Add(ButtonUpdateDatabase)
        CardDatabase.Dock = DockStyle.Fill
        CardDatabase.Margin = New Padding(6)
        CardDatabase.Name = "CardDatabase"
        CardDatabase.Size = New Size(932, 76)
        CardDatabase.Tag = "theme:card"
        ' 
        ' IconDatabase
        ' 
        IconDatabase.Location = New Point(14, 18)
        IconDatabase.Name = "IconDatabase"
        IconDatabase.Size = New Size(40, 40)
        ' 
        ' LabelTitleDatabase
        ' 
        LabelTitleDatabase.AutoSize = True
        LabelTitleDatabase.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelTitleDatabase.Location = New Point(66, 14)
        LabelTitleDatabase.Name = "LabelTitleDatabase"
        LabelTitleDatabase.Tag = "theme:heading"
        LabelTitleDatabase.Text = "Software Database"
        ' 
        ' LabelDescDatabase
        ' 
        LabelDescDatabase.Font = New Font("Segoe UI", 9.0F)
        LabelDescDatabase.Location = New Point(66, 40)
        LabelDescDatabase.Name = "LabelDescDatabase"
        LabelDescDatabase.Size = New Size(380, 20)
        LabelDescDatabase.Tag = "theme:muted"
        LabelDescDatabase.Text = "Refresh the software version database from the server."
        ' 
        ' ButtonUpdateDatabase
        ' 
        ButtonUpdateDatabase.Font = New Font("Segoe UI", 9.0F)
        ButtonUpdateDatabase.Location = New Point(768, 20)
        ButtonUpdateDatabase.Name = "ButtonUpdateDatabase"
        ButtonUpdateDatabase.Size = New Size(150, 35)
        ButtonUpdateDatabase.Text = "Update Database"
        ' 
        ' CardShortcuts
        ' 
        CardShortcuts.Controls.Add(IconShortcuts)
        CardShortcuts.Controls.Add(LabelTitleShortcuts)
        CardShortcuts.Controls.Add(LabelDescShortcuts)
        CardShortcuts.Controls.Add(ButtonCreateIxrorioIcon)
        CardShortcuts.Dock = DockStyle.Fill
        CardShortcuts.Margin = New Padding(6)
        CardShortcuts.Name = "CardShortcuts"
        CardShortcuts.Size = New Size(932, 76)
        CardShortcuts.Tag = "theme:card"
        ' 
        ' IconShortcuts
        ' 
        IconShortcuts.Location = New Point(14, 18)
        IconShortcuts.Name = "IconShortcuts"
        IconShortcuts.Size = New Size(40, 40)
        ' 
        ' LabelTitleShortcuts
        ' 
        LabelTitleShortcuts.AutoSize = True
        LabelTitleShortcuts.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelTitleShortcuts.Location = New Point(66, 14)
        LabelTitleShortcuts.Name = "LabelTitleShortcuts"
        LabelTitleShortcuts.Tag = "theme:heading"
        LabelTitleShortcuts.Text = "Desktop Shortcut"
        ' 
        ' LabelDescShortcuts
        ' 
        LabelDescShortcuts.Font = New Font("Segoe UI", 9.0F)
        LabelDescShortcuts.Location = New Point(66, 40)
        LabelDescShortcuts.Name = "LabelDescShortcuts"
        LabelDescShortcuts.Size = New Size(380, 20)
        LabelDescShortcuts.Tag = "theme:muted"
        LabelDescShortcuts.Text = "Put a BriroVel or Calsarex Search icon on the desktop."
        ' 
        ' ButtonCreateIxrorioIcon
        ' 
        ButtonCreateIxrorioIcon.Font = New Font("Segoe UI", 9.0F)
        ButtonCreateIxrorioIcon.Location = New Point(610, 20)
        ButtonCreateIxrorioIcon.Name = "ButtonCreateIxrorioIcon"
        ButtonCreateIxrorioIcon.Size = New Size(150, 35)
        ButtonCreateIxrorioIcon.Text = "Create IXRORIO Icon"
        ' 
        ' CardWifiHelp
        ' 
        CardWifiHelp.Controls.Add(IconWifiHelp)
        CardWifiHelp.Controls.Add(LabelTitleWifiHelp)
        CardWifiHelp.Controls.Add(LabelDescWifiHelp)
        CardWifiHelp.Controls.Add(ButtonWifiConnectHelp)
        CardWifiHelp.Controls.Add(ButtonWifiPasswordViewer)
        CardWifiHelp.Dock = DockStyle.Fill
        CardWifiHelp.Margin = New Padding(6)
        CardWifiHelp.Name = "CardWifiHelp"
        CardWifiHelp.Size = New Size(932, 76)
        CardWifiHelp.Tag = "theme:card"
        ' 
        ' IconWifiHelp
        ' 
        IconWifiHelp.Location = New Point(14, 18)
        IconWifiHelp.Name = "IconWifiHelp"
        IconWifiHelp.Size = New Size(40, 40)
        ' 
        ' LabelTitleWifiHelp
        ' 
        LabelTitleWifiHelp.AutoSize = True
        LabelTitleWifiHelp.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelTitleWifiHelp.Location = New Point(66, 14)
        LabelTitleWifiHelp.Name = "LabelTitleWifiHelp"
        LabelTitleWifiHelp.Tag = "theme:heading"
        LabelTitleWifiHelp.Text = "Wi-Fi Help"
        ' 
        ' LabelDescWifiHelp
        ' 
        LabelDescWifiHelp.Font = New Font("Segoe UI", 9.0F)
        LabelDescWifiHelp.Location = New Point(66, 40)
        LabelDescWifiHelp.Name = "LabelDescWifiHelp"
        LabelDescWifiHelp.Size = New Size(380, 20)
        LabelDescWifiHelp.Tag = "theme:muted"
        LabelDescWifiHelp.Text = "Connection steps, and the saved Wi-Fi passwords on this PC."
        ' 
        ' ButtonWifiConnectHelp
        ' 
        ButtonWifiConnectHelp.Font = New Font("Segoe UI", 9.0F)
        ButtonWifiConnectHelp.Location = New Point(610, 20)
        ButtonWifiConnectHelp.Name = "ButtonWifiConnectHelp"
        ButtonWifiConnectHelp.Size = New Size(150, 35)
        ButtonWifiConnectHelp.Text = "Wi-Fi Connect Help"
        ' 
        ' ButtonWifiPasswordViewer
        ' 
        ButtonWifiPasswordViewer.Font = New Font("Segoe UI", 9.0F)
        ButtonWifiPasswordViewer.Location = New Point(768, 20)
        ButtonWifiPasswordViewer.Name = "ButtonWifiPasswordViewer"
        ButtonWifiPasswordViewer.Size = New Size(150, 35)
        ButtonWifiPasswordViewer.Text = "Wi-Fi Password Viewer"
        ' 
        ' CardPrinters
        ' 
        CardPrinters.Controls.Add(IconPrinters)
        CardPrinters.Controls.Add(LabelTitlePrinters)
        CardPrinters.Controls.Add(LabelDescPrinters)
        CardPrinters.Controls.Add(ButtonPrinterDrivers)
        CardPrinters.Dock = DockStyle.Fill
        CardPrinters.Margin = New Padding(6)
        CardPrinters.Name = "CardPrinters"
        CardPrinters.Size = New Size(932, 76)
        CardPrinters.Tag = "theme:card"
        ' 
        ' IconPrinters
        ' 
        IconPrinters.Location = New Point(14, 18)
        IconPrinters.Name = "IconPrinters"
        IconPrinters.Size = New Size(40, 40)
        ' 
        ' LabelTitlePrinters
        ' 
        LabelTitlePrinters.AutoSize = True
        LabelTitlePrinters.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelTitlePrinters.Location = New Point(66, 14)
        LabelTitlePrinters.Name = "LabelTitlePrinters"
        LabelTitlePrinters.Tag = "theme:heading"
        LabelTitlePrinters.Text = "Printer Drivers"
        ' 
        ' LabelDescPrinters
        ' 
        LabelDescPrinters.Font = New Font("Segoe UI", 9.0F)
        LabelDescPrinters.Location = New Point(66, 40)
        LabelDescPrinters.Name = "LabelDescPrinters"
        LabelDescPrinters.Size = New Size(380, 20)
        LabelDescPrinters.Tag = "theme:muted"
        LabelDescPrinters.Text = "Driver downloads from HP, Epson, Brother, Canon, Kodak and Dell."
        ' 
        ' ButtonPrinterDrivers
        ' 
        ButtonPrinterDrivers.Font = New Font("Segoe UI", 9.0F)
        ButtonPrinterDrivers.Location = New Point(768, 20)
        ButtonPrinterDrivers.Name = "ButtonPrinterDrivers"
        ButtonPrinterDrivers.Size = New Size(150, 35)
        ButtonPrinterDrivers.Text = "Printer Drivers"
        ' 
        ' CardDns
        ' 
        CardDns.Controls.Add(IconDns)
        CardDns.Controls.Add(LabelTitleDns)
        CardDns.Controls.Add(LabelDescDns)
        CardDns.Controls.Add(ButtonCloudflareDns)
        CardDns.Dock = DockStyle.Fill
        CardDns.Margin = New Padding(6)
        CardDns.Name = "CardDns"
        CardDns.Size = New Size(932, 76)
        CardDns.Tag = "theme:card"
        ' 
        ' IconDns
        ' 
        IconDns.Location = New Point(14, 18)
        IconDns.Name = "IconDns"
        IconDns.Size = New Size(40, 40)
        ' 
        ' LabelTitleDns
        ' 
        LabelTitleDns.AutoSize = True
        LabelTitleDns.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelTitleDns.Location = New Point(66, 14)
        LabelTitleDns.Name = "LabelTitleDns"
        LabelTitleDns.Tag = "theme:heading"
        LabelTitleDns.Text = "DNS Resolver"
        ' 
        ' LabelDescDns
        ' 
        LabelDescDns.Font = New Font("Segoe UI", 9.0F)
        LabelDescDns.Location = New Point(66, 40)
        LabelDescDns.Name = "LabelDescDns"
        LabelDescDns.Size = New Size(380, 20)
        LabelDescDns.Tag = "theme:muted"
        LabelDescDns.Text = "Cloudflare's fast, private resolvers — view, copy or apply them."
        ' 
        ' ButtonCloudflareDns
        ' 
        ButtonCloudflareDns.Font = New Font("Segoe UI", 9.0F)
        ButtonCloudflareDns.Location = New Point(610, 20)
        ButtonCloudflareDns.Name = "ButtonCloudflareDns"
        ButtonCloudflareDns.Size = New Size(150, 35)
        ButtonCloudflareDns.Text = "Cloudflare® DNS"
        ' 
        ' CardReboot
        ' 
        CardReboot.Controls.Add(IconReboot)
        CardReboot.Controls.Add(LabelTitleReboot)
        CardReboot.Controls.Add(LabelDescReboot)
        CardReboot.Controls.Add(ButtonRebootFirmware)
        CardReboot.Controls.Add(ButtonRebootRecovery)
        CardReboot.Dock = DockStyle.Fill
        CardReboot.Margin = New Padding(6)
        CardReboot.Name = "CardReboot"
        CardReboot.Size = New Size(932, 76)
        CardReboot.Tag = "theme:card"
        ' 
        ' IconReboot
        ' 
        IconReboot.Location = New Point(14, 18)
        IconReboot.Name = "IconReboot"
        IconReboot.Size = New Size(40, 40)
        ' 
        ' LabelTitleReboot
        ' 
        LabelTitleReboot.AutoSize = True
        LabelTitleReboot.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelTitleReboot.Location = New Point(66, 14)
        LabelTitleReboot.Name = "LabelTitleReboot"
        LabelTitleReboot.Tag = "theme:heading"
        LabelTitleReboot.Text = "Reboot Options"
        ' 
        ' LabelDescReboot
        ' 
        LabelDescReboot.Font = New Font("Segoe UI", 9.0F)
        LabelDescReboot.Location = New Point(66, 40)
        LabelDescReboot.Name = "LabelDescReboot"
        LabelDescReboot.Size = New Size(380, 20)
        LabelDescReboot.Tag = "theme:muted"
        LabelDescReboot.Text = "Restart into BIOS/UEFI firmware or Windows Recovery."
        ' 
        ' ButtonRebootFirmware
        ' 
        ButtonRebootFirmware.Font = New Font("Segoe UI", 9.0F)
        ButtonRebootFirmware.Location = New Point(610, 20)
        ButtonRebootFirmware.Name = "ButtonRebootFirmware"
        ButtonRebootFirmware.Size = New Size(150, 35)
        ButtonRebootFirmware.Tag = "theme:danger"
        ButtonRebootFirmware.Text = "Reboot to BIOS"
        ' 
        ' ButtonRebootRecovery
        ' 
        ButtonRebootRecovery.Font = New Font("Segoe UI", 9.0F)
        ButtonRebootRecovery.Location = New Point(768, 20)
        ButtonRebootRecovery.Name = "ButtonRebootRecovery"
        ButtonRebootRecovery.Size = New Size(150, 35)
        ButtonRebootRecovery.Tag = "theme:danger"
        ButtonRebootRecovery.Text = "Reboot to Recovery"
        ' 
        ' HelpInfoView
        ' 
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        AutoScroll = True
        Controls.Add(RootLayout)
        Font = New Font("Segoe UI", 9.75F)
        Name = "HelpInfoView"
        Size = New Size(960, 720)
        RootLayout.ResumeLayout(False)
        RootLayout.PerformLayout()
        CardAutorun.ResumeLayout(False)
        CardAutorun.PerformLayout()
        CardUptime.ResumeLayout(False)
        CardUptime.PerformLayout()
        CardUpdates.ResumeLayout(False)
        CardUpdates.PerformLayout()
        CardDatabase.ResumeLayout(False)
        CardDatabase.PerformLayout()
        CardShortcuts.ResumeLayout(False)
        CardShortcuts.PerformLayout()
        CardWifiHelp.ResumeLayout(False)
        CardWifiHelp.PerformLayout()
        CardPrinters.ResumeLayout(False)
        CardPrinters.PerformLayout()
        CardDns.ResumeLayout(False)
        CardDns.PerformLayout()
        CardReboot.ResumeLayout(False)
        CardReboot.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents RootLayout As TableLayoutPanel
    Friend WithEvents LabelTitle As Label
    Friend WithEvents CardAutorun As Panel
    Friend WithEvents IconAutorun As ServiceIcon
    Friend WithEvents LabelTitleAutorun As Label
    Friend WithEvents LabelDescAutorun As Label
    Friend WithEvents ButtonAutorun As Button
    Friend WithEvents CardUptime As Panel
    Friend WithEvents IconUptime As ServiceIcon
    Friend WithEvents LabelTitleUptime As Label
    Friend WithEvents LabelDescUptime As Label
    Friend WithEvents ButtonUptime As Button
    Friend WithEvents CardUpdates As Panel
    Friend WithEvents IconUpdates As ServiceIcon
    Friend WithEvents LabelTitleUpdates As Label
    Friend WithEvents LabelDescUpdates As Label
    Friend WithEvents ButtonDownloadRelease As ProgressButton
    Friend WithEvents ButtonDownloadBeta As ProgressButton
    Friend WithEvents CardDatabase As Panel
    Friend WithEvents IconDatabase As ServiceIcon
    Friend WithEvents LabelTitleDatabase As Label
    Friend WithEvents LabelDescDatabase As Label
    Friend WithEvents ButtonUpdateDatabase As ProgressButton
    Friend WithEvents CardShortcuts As Panel
    Friend WithEvents IconShortcuts As ServiceIcon
    Friend WithEvents LabelTitleShortcuts As Label
    Friend WithEvents LabelDescShortcuts As Label
    Friend WithEvents ButtonCreateIxrorioIcon As Button
    Friend WithEvents CardWifiHelp As Panel
    Friend WithEvents IconWifiHelp As ServiceIcon
    Friend WithEvents LabelTitleWifiHelp As Label
    Friend WithEvents LabelDescWifiHelp As Label
    Friend WithEvents ButtonWifiConnectHelp As Button
    Friend WithEvents ButtonWifiPasswordViewer As Button
    Friend WithEvents CardPrinters As Panel
    Friend WithEvents IconPrinters As ServiceIcon
    Friend WithEvents LabelTitlePrinters As Label
    Friend WithEvents LabelDescPrinters As Label
    Friend WithEvents ButtonPrinterDrivers As Button
    Friend WithEvents CardDns As Panel
    Friend WithEvents IconDns As ServiceIcon
    Friend WithEvents LabelTitleDns As Label
    Friend WithEvents LabelDescDns As Label
    Friend WithEvents ButtonCloudflareDns As Button
    Friend WithEvents CardReboot As Panel
    Friend WithEvents IconReboot As ServiceIcon
    Friend WithEvents LabelTitleReboot As Label
    Friend WithEvents LabelDescReboot As Label
    Friend WithEvents ButtonRebootFirmware As Button
    Friend WithEvents ButtonRebootRecovery As Button

End Class
