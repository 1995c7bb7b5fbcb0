<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        PanelNav = New Panel()
        NavHome = New NavLabel()
        NavObteRia = New NavLabel()
        NavSystemUpkeep = New NavLabel()
        NavAlerts = New NavLabel()
        NavSubscription = New NavLabel()
        NavWarranty = New NavLabel()
        NavComputerServices = New NavLabel()
        NavDeviceInfo = New NavLabel()
        NavContactUs = New NavLabel()
        NavNotes = New NavLabel()
        NavBackup = New NavLabel()
        NavWindowsInfo = New NavLabel()
        NavHelpInfo = New NavLabel()
        NavAbout = New NavLabel()
        PanelHeader = New Panel()
        LabelAppTitle = New Label()
        LabelPhone = New Label()
        LinkWebsite = New LinkLabel()
        FlowHeader = New FlowLayoutPanel()
        PanelContent = New Panel()
        MainMenu = New MenuStrip()
        MenuFile = New ToolStripMenuItem()
        MenuFileExit = New ToolStripMenuItem()
        MenuOptions = New ToolStripMenuItem()
        MenuOptionsDarkMode = New ToolStripMenuItem()
        MenuOptionsAutorun = New ToolStripMenuItem()
        MenuHelp = New ToolStripMenuItem()
        MenuHelpCrashLog = New ToolStripMenuItem()
        MenuAbout = New ToolStripMenuItem()
        PanelNav.SuspendLayout()
        PanelHeader.SuspendLayout()
        FlowHeader.SuspendLayout()
        MainMenu.SuspendLayout()
        SuspendLayout()
        ' 
        ' PanelNav
        ' 
        PanelNav.Controls.Add(NavHome)
        PanelNav.Controls.Add(NavObteRia)
        PanelNav.Controls.Add(NavSystemUpkeep)
        PanelNav.Controls.Add(NavAlerts)
        PanelNav.Controls.Add(NavSubscription)
        PanelNav.Controls.Add(NavWarranty)
        PanelNav.Controls.Add(NavComputerServices)
        PanelNav.Controls.Add(NavDeviceInfo)
        PanelNav.Controls.Add(NavContactUs)
        PanelNav.Controls.Add(NavNotes)
        PanelNav.Controls.Add(NavBackup)
        PanelNav.Controls.Add(NavWindowsInfo)
        PanelNav.Controls.Add(NavHelpInfo)
        PanelNav.Controls.Add(NavAbout)
        PanelNav.Dock = DockStyle.Left
        PanelNav.Location = New Point(0, 0)
        PanelNav.Name = "PanelNav"
        PanelNav.Size = New Size(212, 741)
        PanelNav.TabIndex = 0
        PanelNav.Tag = "theme:nav"
        ' 
        ' NavHome
        ' 
        NavHome.Font = New Font("Segoe UI", 9.75F)
        NavHome.Location = New Point(0, 8)
        NavHome.Name = "NavHome"
        NavHome.Padding = New Padding(14, 0, 0, 0)
        NavHome.Size = New Size(212, 38)
        NavHome.TabIndex = 0
        NavHome.Tag = "theme:navitem"
        NavHome.Text = "Home"
        NavHome.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' NavSubscription
        ' 
        NavSubscription.Font = New Font("Segoe UI", 9.75F)
        NavSubscription.Location = New Point(0, 46)
        NavSubscription.Name = "NavSubscription"
        NavSubscription.Padding = New Padding(14, 0, 0, 0)
        NavSubscription.Size = New Size(212, 38)
        NavSubscription.TabIndex = 13
        NavSubscription.Tag = "theme:navitem"
        NavSubscription.Text = "Subscription"
        NavSubscription.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' NavObteRia
        ' 
        NavObteRia.Font = New Font("Segoe UI", 9.75F)
        NavObteRia.Location = New Point(0, 84)
        NavObteRia.Name = "NavObteRia"
        NavObteRia.Padding = New Padding(14, 0, 0, 0)
        NavObteRia.Size = New Size(212, 38)
        NavObteRia.TabIndex = 1
        NavObteRia.Tag = "theme:navitem"
        NavObteRia.Text = "ObteRia"
        NavObteRia.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' NavSystemUpkeep
        ' 
        NavSystemUpkeep.Font = New Font("Segoe UI", 9.75F)
        NavSystemUpkeep.Location = New Point(0, 122)
        NavSystemUpkeep.Name = "NavSystemUpkeep"
        NavSystemUpkeep.Padding = New Padding(14, 0, 0, 0)
        NavSystemUpkeep.Size = New Size(212, 38)
        NavSystemUpkeep.TabIndex = 2
        NavSystemUpkeep.Tag = "theme:navitem"
        NavSystemUpkeep.Text = "System Upkeep"
        NavSystemUpkeep.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' NavAlerts
        ' 
        NavAlerts.Font = New Font("Segoe UI", 9.75F)
        NavAlerts.Location = New Point(0, 160)
        NavAlerts.Name = "NavAlerts"
        NavAlerts.Padding = New Padding(14, 0, 0, 0)
        NavAlerts.Size = New Size(212, 38)
        NavAlerts.TabIndex = 3
        NavAlerts.Tag = "theme:navitem"
        NavAlerts.Text = "Alerts"
        NavAlerts.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' NavWarranty
        ' 
        NavWarranty.Font = New Font("Segoe UI", 9.75F)
        NavWarranty.Location = New Point(0, 198)
        NavWarranty.Name = "NavWarranty"
        NavWarranty.Padding = New Padding(14, 0, 0, 0)
        NavWarranty.Size = New Size(212, 38)
        NavWarranty.TabIndex = 4
        NavWarranty.Tag = "theme:navitem"
        NavWarranty.Text = "Warranty"
        NavWarranty.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' NavComputerServices
        ' 
        NavComputerServices.Font = New Font("Segoe UI", 9.75F)
        NavComputerServices.Location = New Point(0, 236)
        NavComputerServices.Name = "NavComputerServices"
        NavComputerServices.Padding = New Padding(14, 0, 0, 0)
        NavComputerServices.Size = New Size(212, 38)
        NavComputerServices.TabIndex = 5
        NavComputerServices.Tag = "theme:navitem"
        NavComputerServices.Text = "Computer Services"
        NavComputerServices.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' NavDeviceInfo
        ' 
        NavDeviceInfo.Font = New Font("Segoe UI", 9.75F)
        NavDeviceInfo.Location = New Point(0, 274)
        NavDeviceInfo.Name = "NavDeviceInfo"
        NavDeviceInfo.Padding = New Padding(14, 0, 0, 0)
        NavDeviceInfo.Size = New Size(212, 38)
        NavDeviceInfo.TabIndex = 6
        NavDeviceInfo.Tag = "theme:navitem"
        NavDeviceInfo.Text = "Device Info"
        NavDeviceInfo.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' NavContactUs
        ' 
        NavContactUs.Font = New Font("Segoe UI", 9.75F)
        NavContactUs.Location = New Point(0, 312)
        NavContactUs.Name = "NavContactUs"
        NavContactUs.Padding = New Padding(14, 0, 0, 0)
        NavContactUs.Size = New Size(212, 38)
        NavContactUs.TabIndex = 7
        NavContactUs.Tag = "theme:navitem"
        NavContactUs.Text = "Contact Us"
        NavContactUs.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' NavNotes
        ' 
        NavNotes.Font = New Font("Segoe UI", 9.75F)
        NavNotes.Location = New Point(0, 350)
        NavNotes.Name = "NavNotes"
        NavNotes.Padding = New Padding(14, 0, 0, 0)
        NavNotes.Size = New Size(212, 38)
        NavNotes.TabIndex = 8
        NavNotes.Tag = "theme:navitem"
        NavNotes.Text = "Notes"
        NavNotes.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' NavBackup
        ' 
        NavBackup.Font = New Font("Segoe UI", 9.75F)
        NavBackup.Location = New Point(0, 388)
        NavBackup.Name = "NavBackup"
        NavBackup.Padding = New Padding(14, 0, 0, 0)
        NavBackup.Size = New Size(212, 38)
        NavBackup.TabIndex = 9
        NavBackup.Tag = "theme:navitem"
        NavBackup.Text = "Backup"
        NavBackup.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' NavWindowsInfo
        ' 
        NavWindowsInfo.Font = New Font("Segoe UI", 9.75F)
        NavWindowsInfo.Location = New Point(0, 426)
        NavWindowsInfo.Name = "NavWindowsInfo"
        NavWindowsInfo.Padding = New Padding(14, 0, 0, 0)
        NavWindowsInfo.Size = New Size(212, 38)
        NavWindowsInfo.TabIndex = 10
        NavWindowsInfo.Tag = "theme:navitem"
        NavWindowsInfo.Text = "Windows && Office Info"
        NavWindowsInfo.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' NavHelpInfo
        ' 
        NavHelpInfo.Font = New Font("Segoe UI", 9.75F)
        NavHelpInfo.Location = New Point(0, 464)
        NavHelpInfo.Name = "NavHelpInfo"
        NavHelpInfo.Padding = New Padding(14, 0, 0, 0)
        NavHelpInfo.Size = New Size(212, 38)
        NavHelpInfo.TabIndex = 11
        NavHelpInfo.Tag = "theme:navitem"
        NavHelpInfo.Text = "Help && Info"
        NavHelpInfo.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' NavAbout
        ' 
        NavAbout.Font = New Font("Segoe UI", 9.75F)
        NavAbout.Location = New Point(0, 502)
        NavAbout.Name = "NavAbout"
        NavAbout.Padding = New Padding(14, 0, 0, 0)
        NavAbout.Size = New Size(212, 38)
        NavAbout.TabIndex = 12
        NavAbout.Tag = "theme:navitem"
        NavAbout.Text = "About IXRORIO"
        NavAbout.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' PanelHeader
        ' 
        PanelHeader.BackColor = Color.FromArgb(CByte(36), CByte(86), CByte(164))
        PanelHeader.Controls.Add(LabelAppTitle)
        PanelHeader.Controls.Add(FlowHeader)
        PanelHeader.Dock = DockStyle.Top
        PanelHeader.Location = New Point(0, 24)
        PanelHeader.Name = "PanelHeader"
        PanelHeader.Size = New Size(1184, 60)
        PanelHeader.TabIndex = 1
        PanelHeader.Tag = "theme:header"
        ' 
        ' LabelAppTitle
        ' 
        LabelAppTitle.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        LabelAppTitle.AutoSize = True
        LabelAppTitle.Font = New Font("Segoe UI", 15.75F, FontStyle.Bold)
        LabelAppTitle.ForeColor = Color.White
        LabelAppTitle.Location = New Point(20, 15)
        LabelAppTitle.Name = "LabelAppTitle"
        LabelAppTitle.TabIndex = 0
        LabelAppTitle.Tag = "theme:header"
        LabelAppTitle.Text = "BriroVel"
        ' 
        ' LabelPhone
        ' 
        LabelPhone.AutoSize = True
        LabelPhone.Font = New Font("Segoe UI", 11.25F)
        LabelPhone.ForeColor = Color.White
        LabelPhone.Margin = New Padding(0, 3, 3, 0)
        LabelPhone.Name = "LabelPhone"
        LabelPhone.TabIndex = 1
        LabelPhone.Tag = "theme:header"
        LabelPhone.Text = "  |   Phone: 555.555.0100"
        ' 
        ' LinkWebsite
        ' 
        LinkWebsite.ActiveLinkColor = Color.White
        LinkWebsite.AutoSize = True
        LinkWebsite.Font = New Font("Segoe UI", 11.25F)
        LinkWebsite.LinkBehavior = LinkBehavior.HoverUnderline
        LinkWebsite.LinkColor = Color.White
        LinkWebsite.Margin = New Padding(0, 3, 0, 0)
        LinkWebsite.Name = "LinkWebsite"
        LinkWebsite.TabIndex = 0
        LinkWebsite.TabStop = False
        LinkWebsite.Tag = "theme:header"
        LinkWebsite.Text = "www.valdetia.example"
        LinkWebsite.VisitedLinkColor = Color.White
        ' 
        ' FlowHeader
        ' 
        FlowHeader.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        FlowHeader.AutoSize = True
        FlowHeader.AutoSizeMode = AutoSizeMode.GrowAndShrink
        FlowHeader.BackColor = Color.FromArgb(CByte(36), CByte(86), CByte(164))
        FlowHeader.Controls.Add(LinkWebsite)
        FlowHeader.Controls.Add(LabelPhone)
        FlowHeader.Location = New Point(789, 18)
        FlowHeader.Name = "FlowHeader"
        FlowHeader.Size = New Size(371, 26)
        FlowHeader.TabIndex = 1
        FlowHeader.Tag = "theme:header"
        FlowHeader.WrapContents = False
        ' 
        ' PanelContent
        ' 
        PanelContent.Dock = DockStyle.Fill
        PanelContent.Location = New Point(212, 58)
        PanelContent.Name = "PanelContent"
        PanelContent.Padding = New Padding(16)
        PanelContent.Size = New Size(972, 683)
        PanelContent.TabIndex = 2
        ' 
        ' MainMenu
        ' 
        MainMenu.Items.AddRange(New ToolStripItem() {MenuFile, MenuOptions, MenuHelp})
        MainMenu.Dock = DockStyle.Top
        MainMenu.Location = New Point(0, 0)
        MainMenu.Name = "MainMenu"
        MainMenu.Size = New Size(1184, 24)
        MainMenu.TabIndex = 0
        MainMenu.Text = "MainMenu"
        ' 
        ' MenuFile
        ' 
        MenuFile.DropDownItems.AddRange(New ToolStripItem() {MenuFileExit})
        MenuFile.Name = "MenuFile"
        MenuFile.Text = "File"
        ' 
        ' MenuFileExit
        ' 
        MenuFileExit.Name = "MenuFileExit"
        MenuFileExit.Text = "Exit"
        ' 
        ' MenuOptions
        ' 
        MenuOptions.DropDownItems.AddRange(New ToolStripItem() {MenuOptionsDarkMode, MenuOptionsAutorun})
        MenuOptions.Name = "MenuOptions"
        MenuOptions.Text = "Options"
        ' 
        ' MenuOptionsDarkMode
        ' 
        MenuOptionsDarkMode.Name = "MenuOptionsDarkMode"
        MenuOptionsDarkMode.Text = "Dark Mode"
        ' 
        ' MenuOptionsAutorun
        ' 
        MenuOptionsAutorun.Name = "MenuOptionsAutorun"
        MenuOptionsAutorun.Text = "Start with Windows"
        ' 
        ' MenuHelp
        ' 
        MenuHelp.DropDownItems.AddRange(New ToolStripItem() {MenuHelpCrashLog, MenuAbout})
        MenuHelp.Name = "MenuHelp"
        MenuHelp.Text = "Help"
        ' 
        ' MenuHelpCrashLog
        ' 
        MenuHelpCrashLog.Name = "MenuHelpCrashLog"
        MenuHelpCrashLog.Text = "Open Error Log"
        ' 
        ' MenuAbout
        ' 
        MenuAbout.Name = "MenuAbout"
        MenuAbout.Text = "About BriroVel"
        ' 
        ' MainForm
        ' 
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1103, 677)
        Controls.Add(PanelContent)
        Controls.Add(PanelNav)
        Controls.Add(PanelHeader)
        Controls.Add(MainMenu)
        Font = New Font("Segoe UI", 9.75F)
        MainMenuStrip = MainMenu
        MinimumSize = New Size(560, 420)
        Name = "MainForm"
        StartPosition = FormStartPosition.CenterScreen
        Text = "BriroVel"
        PanelNav.ResumeLayout(False)
        PanelHeader.ResumeLayout(False)
        FlowHeader.ResumeLayout(False)
        FlowHeader.PerformLayout()
        MainMenu.ResumeLayout(False)
        MainMenu.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents PanelNav As Panel
    Friend WithEvents NavHome As NavLabel
    Friend WithEvents NavObteRia As NavLabel
    Friend WithEvents NavSystemUpkeep As NavLabel
    Friend WithEvents NavAlerts As NavLabel
    Friend WithEvents NavSubscription As NavLabel
    Friend WithEvents NavWarranty As NavLabel
    Friend WithEvents NavComputerServices As NavLabel
    Friend WithEvents NavDeviceInfo As NavLabel
    Friend WithEvents NavContactUs As NavLabel
    Friend WithEvents NavNotes As NavLabel
    Friend WithEvents NavBackup As NavLabel
    Friend WithEvents NavWindowsInfo As NavLabel
    Friend WithEvents NavHelpInfo As NavLabel
    Friend WithEvents NavAbout As NavLabel
    Friend WithEvents PanelHeader As Panel
    Friend WithEvents FlowHeader As FlowLayoutPanel
    Friend WithEvents LabelAppTitle As Label
    Friend WithEvents LinkWebsite As LinkLabel
    Friend WithEvents LabelPhone As Label
    Friend WithEvents PanelContent As Panel
    Friend WithEvents MainMenu As MenuStrip
    Friend WithEvents MenuFile As ToolStripMenuItem
    Friend WithEvents MenuFileExit As ToolStripMenuItem
    Friend WithEvents MenuOptions As ToolStripMenuItem
    Friend WithEvents MenuOptionsDarkMode As ToolStripMenuItem
    Friend WithEvents MenuOptionsAutorun As ToolStripMenuItem
    Friend WithEvents MenuHelp As ToolStripMenuItem
    Friend WithEvents MenuHelpCrashLog As ToolStripMenuItem
    Friend WithEvents MenuAbout As ToolStripMenuItem

End Class
