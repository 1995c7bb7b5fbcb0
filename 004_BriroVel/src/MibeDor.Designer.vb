Partial Class MibeDor
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        RootLayout = New TableLayoutPanel()
        LabelTitle = New Label()
        CardRepair = New Panel()
        FlowRepair = New FlowLayoutPanel()
        ButtonRunSfc = New Button()
        ButtonRunDism = New Button()
        ButtonCheckDisk = New Button()
        ButtonStoreRepair = New Button()
        ButtonRepairUpdates = New Button()
        ButtonMalwareTool = New Button()
        LabelRepairTitle = New Label()
        CardSecurity = New Panel()
        FlowSecurity = New FlowLayoutPanel()
        ButtonWindowsSecurity = New Button()
        ButtonSecurityHint = New Button()
        CardBitLocker = New Panel()
        FlowBitLocker = New FlowLayoutPanel()
        ButtonBitLockerSettings = New Button()
        ButtonBitLockerSuspend = New Button()
        ButtonBitLockerEnable = New Button()
        ButtonBootShutdownYes = New Button()
        ButtonBootShutdownNo = New Button()
        LabelBitLockerTitle = New Label()
        ButtonDisableLockScreen = New Button()
        ButtonEnableLockScreen = New Button()
        LabelSecurityTitle = New Label()
        CardCleanup = New Panel()
        FlowCleanup = New FlowLayoutPanel()
        ButtonDiskCleanup = New Button()
        ButtonStorageSettings = New Button()
        ButtonCleanupHint = New Button()
        ButtonDefragTool = New Button()
        ButtonDefragHint = New Button()
        ButtonDriveCleaner = New Button()
        ButtonRefreshWinsat = New Button()
        LabelCleanupTitle = New Label()
        CardPower = New Panel()
        FlowPower = New FlowLayoutPanel()
        ButtonPowerOptions = New Button()
        ButtonUltimatePlan = New Button()
        ButtonRestorePlans = New Button()
        LabelPowerTitle = New Label()
        CardUpdates = New Panel()
        FlowUpdates = New FlowLayoutPanel()
        ButtonWindowsUpdate = New Button()
        ButtonWindowsUpdateHint = New Button()
        ButtonMicrosoftStore = New Button()
        ButtonStoreHint = New Button()
        ButtonWinGetUpdates = New Button()
        ButtonRunAudit = New Button()
        LabelUpdatesTitle = New Label()
        CardBoot = New Panel()
        FlowBoot = New FlowLayoutPanel()
        ButtonBootConfig = New Button()
        ButtonResetPc = New Button()
        ButtonRebootFirmware = New Button()
        ButtonRebootRecovery = New Button()
        ButtonWinReRepair = New Button()
        LabelBootTitle = New Label()
        RootLayout.SuspendLayout()
        CardRepair.SuspendLayout()
        FlowRepair.SuspendLayout()
        CardSecurity.SuspendLayout()
        FlowSecurity.SuspendLayout()
        CardCleanup.SuspendLayout()
        FlowCleanup.SuspendLayout()
        CardPower.SuspendLayout()
        FlowPower.SuspendLayout()
        CardUpdates.SuspendLayout()
        FlowUpdates.SuspendLayout()
        CardBoot.SuspendLayout()
        FlowBoot.SuspendLayout()
        CardBitLocker.SuspendLayout()
        FlowBitLocker.SuspendLayout()
        SuspendLayout()
        ' 
        ' RootLayout
        ' 
        RootLayout.ColumnCount = 2
        RootLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        RootLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        RootLayout.Controls.Add(LabelTitle, 0, 0)
        RootLayout.Controls.Add(CardRepair, 0, 1)
        RootLayout.Controls.Add(CardSecurity, 1, 1)
        RootLayout.Controls.Add(CardCleanup, 0, 2)
        RootLayout.Controls.Add(CardPower, 1, 2)
        RootLayout.Controls.Add(CardUpdates, 0, 3)
        RootLayout.Controls.Add(CardBoot, 1, 3)
        RootLayout.Controls.Add(CardBitLocker, 0, 4)
        RootLayout.SetColumnSpan(LabelTitle, 2)
        RootLayout.SetColumnSpan(CardBitLocker, 2)
        RootLayout.Dock = DockStyle.Top
        RootLayout.AutoSize = True
        RootLayout.AutoSizeMode = AutoSizeMode.GrowAndShrink
        RootLayout.Location = New Point(0, 0)
        RootLayout.Name = "RootLayout"
        RootLayout.Padding = New Padding(8, 6, 8, 8)
        RootLayout.RowCount = 5
        RootLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 200F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 236F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 200F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 200F))
        RootLayout.TabIndex = 0
        ' 
        ' LabelTitle
        ' 
        LabelTitle.AutoSize = True
        LabelTitle.Font = New Font("Segoe UI", 14.25F, FontStyle.Bold)
        LabelTitle.Location = New Point(11, -2)
        LabelTitle.Margin = New Padding(3, 0, 3, 16)
        LabelTitle.Name = "LabelTitle"
        LabelTitle.TabIndex = 0
        LabelTitle.Tag = "theme:heading"
        LabelTitle.Text = "MelmeRio"
        ' 
        ' CardRepair
        ' 
        CardRepair.Controls.Add(FlowRepair)
        CardRepair.Controls.Add(LabelRepairTitle)
        CardRepair.Dock = DockStyle.Fill
        CardRepair.Location = New Point(14, 51)
        CardRepair.Margin = New Padding(6)
        CardRepair.Name = "CardRepair"
        CardRepair.Padding = New Padding(12)
        CardRepair.Size = New Size(429, 188)
        CardRepair.TabIndex = 1
        CardRepair.Tag = "theme:card"
        ' 
        ' FlowRepair
        ' 
        FlowRepair.Controls.Add(ButtonRunSfc)
        FlowRepair.Controls.Add(ButtonRunDism)
        FlowRepair.Controls.Add(ButtonCheckDisk)
        FlowRepair.Controls.Add(ButtonStoreRepair)
        FlowRepair.Controls.Add(ButtonRepairUpdates)
        FlowRepair.Controls.Add(ButtonMalwareTool)
        FlowRepair.Dock = DockStyle.Fill
        FlowRepair.Location = New Point(12, 42)
        FlowRepair.Name = "FlowRepair"
        FlowRepair.Size = New Size(405, 134)
        FlowRepair.TabIndex = 1
        ' 
        ' ButtonRunSfc
        ' 
        ButtonRunSfc.Font = New Font("Segoe UI", 9F)
        ButtonRunSfc.Location = New Point(3, 3)
        ButtonRunSfc.Name = "ButtonRunSfc"
        ButtonRunSfc.Size = New Size(148, 34)
        ButtonRunSfc.TabIndex = 0
        ButtonRunSfc.Text = "Run SFC"
        ' 
        ' ButtonRunDism
        ' 
        ButtonRunDism.Font = New Font("Segoe UI", 9F)
        ButtonRunDism.Location = New Point(157, 3)
        ButtonRunDism.Name = "ButtonRunDism"
        ButtonRunDism.Size = New Size(148, 34)
        ButtonRunDism.TabIndex = 1
        ButtonRunDism.Text = "Run DISM"
        ' 
        ' ButtonCheckDisk
        ' 
        ButtonCheckDisk.Font = New Font("Segoe UI", 9F)
        ButtonCheckDisk.Location = New Point(3, 43)
        ButtonCheckDisk.Name = "ButtonCheckDisk"
        ButtonCheckDisk.Size = New Size(148, 34)
        ButtonCheckDisk.TabIndex = 2
        ButtonCheckDisk.Text = "Check Disk"
        ' 
        ' ButtonStoreRepair
        ' 
        ButtonStoreRepair.Font = New Font("Segoe UI", 9F)
        ButtonStoreRepair.Location = New Point(157, 43)
        ButtonStoreRepair.Name = "ButtonStoreRepair"
        ButtonStoreRepair.Size = New Size(160, 34)
        ButtonStoreRepair.TabIndex = 3
        ButtonStoreRepair.Text = "Repair Microsoft Store"
        ' 
        ' ButtonRepairUpdates
        ' 
        ButtonRepairUpdates.Font = New Font("Segoe UI", 9F)
        ButtonRepairUpdates.Location = New Point(322, 43)
        ButtonRepairUpdates.Name = "ButtonRepairUpdates"
        ButtonRepairUpdates.Size = New Size(160, 34)
        ButtonRepairUpdates.TabIndex = 4
        ButtonRepairUpdates.Text = "Repair Windows Update"
        ' 
        ' ButtonMalwareTool
        ' 
        ButtonMalwareTool.Font = New Font("Segoe UI", 9F)
        ButtonMalwareTool.Location = New Point(3, 83)
        ButtonMalwareTool.Name = "ButtonMalwareTool"
        ButtonMalwareTool.Size = New Size(160, 34)
        ButtonMalwareTool.TabIndex = 4
        ButtonMalwareTool.Text = "Malware Removal Tool"
        ' 
        ' LabelRepairTitle
        ' 
        LabelRepairTitle.Dock = DockStyle.Top
        LabelRepairTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelRepairTitle.Location = New Point(12, 12)
        LabelRepairTitle.Name = "LabelRepairTitle"
        LabelRepairTitle.Size = New Size(405, 30)
        LabelRepairTitle.TabIndex = 0
        LabelRepairTitle.Tag = "theme:heading"
        LabelRepairTitle.Text = "Windows Repair"
        LabelRepairTitle.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' CardSecurity
        ' 
        CardSecurity.Controls.Add(FlowSecurity)
        CardSecurity.Controls.Add(LabelSecurityTitle)
        CardSecurity.Dock = DockStyle.Fill
        CardSecurity.Location = New Point(455, 51)
        CardSecurity.Margin = New Padding(6)
        CardSecurity.Name = "CardSecurity"
        CardSecurity.Padding = New Padding(12)
        CardSecurity.Size = New Size(430, 188)
        CardSecurity.TabIndex = 2
        CardSecurity.Tag = "theme:card"
        ' 
        ' FlowSecurity
        ' 
        FlowSecurity.Controls.Add(ButtonWindowsSecurity)
        FlowSecurity.Controls.Add(ButtonSecurityHint)
        FlowSecurity.Controls.Add(ButtonDisableLockScreen)
        FlowSecurity.Controls.Add(ButtonEnableLockScreen)
        FlowSecurity.Dock = DockStyle.Fill
        FlowSecurity.Location = New Point(12, 42)
        FlowSecurity.Name = "FlowSecurity"
        FlowSecurity.Size = New Size(406, 134)
        FlowSecurity.TabIndex = 1
        ' 
        ' ButtonWindowsSecurity
        ' 
        ButtonWindowsSecurity.Font = New Font("Segoe UI", 9F)
        ButtonWindowsSecurity.Location = New Point(3, 3)
        ButtonWindowsSecurity.Name = "ButtonWindowsSecurity"
        ButtonWindowsSecurity.Size = New Size(148, 34)
        ButtonWindowsSecurity.TabIndex = 0
        ButtonWindowsSecurity.Text = "Windows Security"
        ' 
        ' ButtonSecurityHint
        ' 
        ButtonSecurityHint.Font = New Font("Segoe UI", 9F)
        ButtonSecurityHint.Location = New Point(157, 3)
        ButtonSecurityHint.Name = "ButtonSecurityHint"
        ButtonSecurityHint.Size = New Size(70, 34)
        ButtonSecurityHint.TabIndex = 1
        ButtonSecurityHint.Text = "Hint"
        ' 
        ' ButtonDisableLockScreen
        ' 
        ButtonDisableLockScreen.Font = New Font("Segoe UI", 9F)
        ButtonDisableLockScreen.Location = New Point(3, 43)
        ButtonDisableLockScreen.Name = "ButtonDisableLockScreen"
        ButtonDisableLockScreen.Size = New Size(148, 34)
        ButtonDisableLockScreen.TabIndex = 2
        ButtonDisableLockScreen.Tag = "theme:danger"
        ButtonDisableLockScreen.Text = "Disable Lock Screen"
        ' 
        ' ButtonEnableLockScreen
        ' 
        ButtonEnableLockScreen.Font = New Font("Segoe UI", 9F)
        ButtonEnableLockScreen.Location = New Point(157, 43)
        ButtonEnableLockScreen.Name = "ButtonEnableLockScreen"
        ButtonEnableLockScreen.Size = New Size(148, 34)
        ButtonEnableLockScreen.TabIndex = 3
        ButtonEnableLockScreen.Text = "Enable Lock Screen"
        ' 
        ' LabelSecurityTitle
        ' 
        LabelSecurityTitle.Dock = DockStyle.Top
        LabelSecurityTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelSecurityTitle.Location = New Point(12, 12)
        LabelSecurityTitle.Name = "LabelSecurityTitle"
        LabelSecurityTitle.Size = New Size(406, 30)
        LabelSecurityTitle.TabIndex = 0
        LabelSecurityTitle.Tag = "theme:heading"
        LabelSecurityTitle.Text = "Security"
        LabelSecurityTitle.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' CardCleanup
        ' 
        CardCleanup.Controls.Add(FlowCleanup)
        CardCleanup.Controls.Add(LabelCleanupTitle)
        CardCleanup.Dock = DockStyle.Fill
        CardCleanup.Location = New Point(14, 251)
        CardCleanup.Margin = New Padding(6)
        CardCleanup.Name = "CardCleanup"
        CardCleanup.Padding = New Padding(12)
        CardCleanup.Size = New Size(429, 224)
        CardCleanup.TabIndex = 3
        CardCleanup.Tag = "theme:card"
        ' 
        ' FlowCleanup
        ' 
        FlowCleanup.Controls.Add(ButtonDiskCleanup)
        FlowCleanup.Controls.Add(ButtonStorageSettings)
        FlowCleanup.Controls.Add(ButtonCleanupHint)
        FlowCleanup.Controls.Add(ButtonDefragTool)
        FlowCleanup.Controls.Add(ButtonDefragHint)
        FlowCleanup.Controls.Add(ButtonDriveCleaner)
        FlowCleanup.Controls.Add(ButtonRefreshWinsat)
        FlowCleanup.Dock = DockStyle.Fill
        FlowCleanup.Location = New Point(12, 42)
        FlowCleanup.Name = "FlowCleanup"
        FlowCleanup.Size = New Size(405, 170)
        FlowCleanup.TabIndex = 1
        ' 
        ' ButtonDiskCleanup
        ' 
        ButtonDiskCleanup.Font = New Font("Segoe UI", 9F)
        ButtonDiskCleanup.Location = New Point(3, 3)
        ButtonDiskCleanup.Name = "ButtonDiskCleanup"
        ButtonDiskCleanup.Size = New Size(148, 34)
        ButtonDiskCleanup.TabIndex = 0
        ButtonDiskCleanup.Text = "Disk Cleanup"
        ' 
        ' ButtonStorageSettings
        ' 
        ButtonStorageSettings.Font = New Font("Segoe UI", 9F)
        ButtonStorageSettings.Location = New Point(157, 3)
        ButtonStorageSettings.Name = "ButtonStorageSettings"
        ButtonStorageSettings.Size = New Size(148, 34)
        ButtonStorageSettings.TabIndex = 1
        ButtonStorageSettings.Text = "Storage Settings"
        ' 
        ' ButtonCleanupHint
        ' 
        ButtonCleanupHint.Font = New Font("Segoe UI", 9F)
        ButtonCleanupHint.Location = New Point(311, 3)
        ButtonCleanupHint.Name = "ButtonCleanupHint"
        ButtonCleanupHint.Size = New Size(70, 34)
        ButtonCleanupHint.TabIndex = 2
        ButtonCleanupHint.Text = "Hint"
        ' 
        ' ButtonDefragTool
        ' 
        ButtonDefragTool.Font = New Font("Segoe UI", 9F)
        ButtonDefragTool.Location = New Point(3, 43)
        ButtonDefragTool.Name = "ButtonDefragTool"
        ButtonDefragTool.Size = New Size(148, 34)
        ButtonDefragTool.TabIndex = 3
        ButtonDefragTool.Text = "Defrag Tool"
        ' 
        ' ButtonDefragHint
        ' 
        ButtonDefragHint.Font = New Font("Segoe UI", 9F)
        ButtonDefragHint.Location = New Point(157, 43)
        ButtonDefragHint.Name = "ButtonDefragHint"
        ButtonDefragHint.Size = New Size(70, 34)
        ButtonDefragHint.TabIndex = 4
        ButtonDefragHint.Text = "Hint"
        ' 
        ' ButtonDriveCleaner
        ' 
        ButtonDriveCleaner.Font = New Font("Segoe UI", 9F)
        ButtonDriveCleaner.Location = New Point(233, 43)
        ButtonDriveCleaner.Name = "ButtonDriveCleaner"
        ButtonDriveCleaner.Size = New Size(148, 34)
        ButtonDriveCleaner.TabIndex = 5
        ButtonDriveCleaner.Text = "Drive Cleaner"
        ' 
        ' ButtonRefreshWinsat
        ' 
        ButtonRefreshWinsat.Font = New Font("Segoe UI", 9F)
        ButtonRefreshWinsat.Location = New Point(3, 83)
        ButtonRefreshWinsat.Name = "ButtonRefreshWinsat"
        ButtonRefreshWinsat.Size = New Size(148, 34)
        ButtonRefreshWinsat.TabIndex = 6
        ButtonRefreshWinsat.Text = "Refresh WinSAT"
        ' 
        ' LabelCleanupTitle
        ' 
        LabelCleanupTitle.Dock = DockStyle.Top
        LabelCleanupTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelCleanupTitle.Location = New Point(12, 12)
        LabelCleanupTitle.Name = "LabelCleanupTitle"
        LabelCleanupTitle.Size = New Size(405, 30)
        LabelCleanupTitle.TabIndex = 0
        LabelCleanupTitle.Tag = "theme:heading"
        LabelCleanupTitle.Text = "Cleanup && Optimize"
        LabelCleanupTitle.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' CardPower
        ' 
        CardPower.Controls.Add(FlowPower)
        CardPower.Controls.Add(LabelPowerTitle)
        CardPower.Dock = DockStyle.Fill
        CardPower.Location = New Point(455, 251)
        CardPower.Margin = New Padding(6)
        CardPower.Name = "CardPower"
        CardPower.Padding = New Padding(12)
        CardPower.Size = New Size(430, 224)
        CardPower.TabIndex = 4
        CardPower.Tag = "theme:card"
        ' 
        ' FlowPower
        ' 
        FlowPower.Controls.Add(ButtonPowerOptions)
        FlowPower.Controls.Add(ButtonUltimatePlan)
        FlowPower.Controls.Add(ButtonRestorePlans)
        FlowPower.Dock = DockStyle.Fill
        FlowPower.Location = New Point(12, 42)
        FlowPower.Name = "FlowPower"
        FlowPower.Size = New Size(406, 170)
        FlowPower.TabIndex = 1
        ' 
        ' ButtonPowerOptions
        ' 
        ButtonPowerOptions.Font = New Font("Segoe UI", 9F)
        ButtonPowerOptions.Location = New Point(3, 3)
        ButtonPowerOptions.Name = "ButtonPowerOptions"
        ButtonPowerOptions.Size = New Size(148, 34)
        ButtonPowerOptions.TabIndex = 0
        ButtonPowerOptions.Text = "Open Power Options"
        ' 
        ' ButtonUltimatePlan
        ' 
        ButtonUltimatePlan.Font = New Font("Segoe UI", 9F)
        ButtonUltimatePlan.Location = New Point(157, 3)
        ButtonUltimatePlan.Name = "ButtonUltimatePlan"
        ButtonUltimatePlan.Size = New Size(180, 34)
        ButtonUltimatePlan.TabIndex = 1
        ButtonUltimatePlan.Text = "Add Ultimate Plan"
        ' 
        ' ButtonRestorePlans
        ' 
        ButtonRestorePlans.Font = New Font("Segoe UI", 9F)
        ButtonRestorePlans.Location = New Point(3, 43)
        ButtonRestorePlans.Name = "ButtonRestorePlans"
        ButtonRestorePlans.Size = New Size(180, 34)
        ButtonRestorePlans.TabIndex = 2
        ButtonRestorePlans.Text = "Restore Default Plans"
        ' 
        ' LabelPowerTitle
        ' 
        LabelPowerTitle.Dock = DockStyle.Top
        LabelPowerTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelPowerTitle.Location = New Point(12, 12)
        LabelPowerTitle.Name = "LabelPowerTitle"
        LabelPowerTitle.Size = New Size(406, 30)
        LabelPowerTitle.TabIndex = 0
        LabelPowerTitle.Tag = "theme:heading"
        LabelPowerTitle.Text = "Power"
        LabelPowerTitle.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' CardUpdates
        ' 
        CardUpdates.Controls.Add(FlowUpdates)
        CardUpdates.Controls.Add(LabelUpdatesTitle)
        CardUpdates.Dock = DockStyle.Fill
        CardUpdates.Location = New Point(14, 487)
        CardUpdates.Margin = New Padding(6)
        CardUpdates.Name = "CardUpdates"
        CardUpdates.Padding = New Padding(12)
        CardUpdates.Size = New Size(429, 188)
        CardUpdates.TabIndex = 6
        CardUpdates.Tag = "theme:card"
        ' 
        ' FlowUpdates
        ' 
        FlowUpdates.Controls.Add(ButtonWindowsUpdate)
        FlowUpdates.Controls.Add(ButtonWindowsUpdateHint)
        FlowUpdates.Controls.Add(ButtonMicrosoftStore)
        FlowUpdates.Controls.Add(ButtonStoreHint)
        FlowUpdates.Controls.Add(ButtonWinGetUpdates)
        FlowUpdates.Controls.Add(ButtonRunAudit)
        FlowUpdates.Dock = DockStyle.Fill
        FlowUpdates.Location = New Point(12, 42)
        FlowUpdates.Name = "FlowUpdates"
        FlowUpdates.Size = New Size(405, 134)
        FlowUpdates.TabIndex = 1
        ' 
        ' ButtonWindowsUpdate
        ' 
        ButtonWindowsUpdate.Font = New Font("Segoe UI", 9F)
        ButtonWindowsUpdate.Location = New Point(3, 3)
        ButtonWindowsUpdate.Name = "ButtonWindowsUpdate"
        ButtonWindowsUpdate.Size = New Size(148, 34)
        ButtonWindowsUpdate.TabIndex = 0
        ButtonWindowsUpdate.Text = "Windows Update"
        ' 
        ' ButtonWindowsUpdateHint
        ' 
        ButtonWindowsUpdateHint.Font = New Font("Segoe UI", 9F)
        ButtonWindowsUpdateHint.Location = New Point(157, 3)
        ButtonWindowsUpdateHint.Name = "ButtonWindowsUpdateHint"
        ButtonWindowsUpdateHint.Size = New Size(70, 34)
        ButtonWindowsUpdateHint.TabIndex = 1
        ButtonWindowsUpdateHint.Text = "Hint"
        ' 
        ' ButtonMicrosoftStore
        ' 
        ButtonMicrosoftStore.Font = New Font("Segoe UI", 9F)
        ButtonMicrosoftStore.Location = New Point(233, 3)
        ButtonMicrosoftStore.Name = "ButtonMicrosoftStore"
        ButtonMicrosoftStore.Size = New Size(148, 34)
        ButtonMicrosoftStore.TabIndex = 2
        ButtonMicrosoftStore.Text = "Microsoft Store"
        ' 
        ' ButtonStoreHint
        ' 
        ButtonStoreHint.Font = New Font("Segoe UI", 9F)
        ButtonStoreHint.Location = New Point(387, 3)
        ButtonStoreHint.Name = "ButtonStoreHint"
        ButtonStoreHint.Size = New Size(70, 34)
        ButtonStoreHint.TabIndex = 3
        ButtonStoreHint.Text = "Hint"
        ' 
        ' ButtonWinGetUpdates
        ' 
        ButtonWinGetUpdates.Font = New Font("Segoe UI", 9F)
        ButtonWinGetUpdates.Location = New Point(3, 43)
        ButtonWinGetUpdates.Name = "ButtonWinGetUpdates"
        ButtonWinGetUpdates.Size = New Size(148, 34)
        ButtonWinGetUpdates.TabIndex = 4
        ButtonWinGetUpdates.Text = "WinGet Updates"
        ' 
        ' ButtonRunAudit
        ' 
        ButtonRunAudit.Font = New Font("Segoe UI", 9F)
        ButtonRunAudit.Location = New Point(157, 43)
        ButtonRunAudit.Name = "ButtonRunAudit"
        ButtonRunAudit.Size = New Size(148, 34)
        ButtonRunAudit.TabIndex = 5
        ButtonRunAudit.Text = "Run Software Audit"
        ' 
        ' LabelUpdatesTitle
        ' 
        LabelUpdatesTitle.Dock = DockStyle.Top
        LabelUpdatesTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelUpdatesTitle.Location = New Point(12, 12)
        LabelUpdatesTitle.Name = "LabelUpdatesTitle"
        LabelUpdatesTitle.Size = New Size(405, 30)
        LabelUpdatesTitle.TabIndex = 0
        LabelUpdatesTitle.Tag = "theme:heading"
        LabelUpdatesTitle.Text = "Updates"
        LabelUpdatesTitle.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' CardBoot
        ' 
        CardBoot.Controls.Add(FlowBoot)
        CardBoot.Controls.Add(LabelBootTitle)
        CardBoot.Dock = DockStyle.Fill
        CardBoot.Location = New Point(455, 487)
        CardBoot.Margin = New Padding(6)
        CardBoot.Name = "CardBoot"
        CardBoot.Padding = New Padding(12)
        CardBoot.Size = New Size(430, 188)
        CardBoot.TabIndex = 5
        CardBoot.Tag = "theme:card"
        ' 
        ' FlowBoot
        ' 
        FlowBoot.Controls.Add(ButtonBootConfig)
        FlowBoot.Controls.Add(ButtonResetPc)
        FlowBoot.Controls.Add(ButtonRebootFirmware)
        FlowBoot.Controls.Add(ButtonRebootRecovery)
        FlowBoot.Controls.Add(ButtonWinReRepair)
        FlowBoot.Dock = DockStyle.Fill
        FlowBoot.Location = New Point(12, 42)
        FlowBoot.Name = "FlowBoot"
        FlowBoot.Size = New Size(406, 134)
        FlowBoot.TabIndex = 1
        ' 
        ' ButtonBootConfig
        ' 
        ButtonBootConfig.Font = New Font("Segoe UI", 9F)
        ButtonBootConfig.Location = New Point(3, 3)
        ButtonBootConfig.Name = "ButtonBootConfig"
        ButtonBootConfig.Size = New Size(160, 34)
        ButtonBootConfig.TabIndex = 0
        ButtonBootConfig.Text = "Show Boot Configuration"
        ' 
        ' ButtonResetPc
        ' 
        ButtonResetPc.Font = New Font("Segoe UI", 9F)
        ButtonResetPc.Location = New Point(169, 3)
        ButtonResetPc.Name = "ButtonResetPc"
        ButtonResetPc.Size = New Size(148, 34)
        ButtonResetPc.TabIndex = 1
        ButtonResetPc.Text = "Reset This PC"
        ' 
        ' ButtonRebootFirmware
        ' 
        ButtonRebootFirmware.Font = New Font("Segoe UI", 9F)
        ButtonRebootFirmware.Location = New Point(3, 43)
        ButtonRebootFirmware.Name = "ButtonRebootFirmware"
        ButtonRebootFirmware.Size = New Size(160, 34)
        ButtonRebootFirmware.TabIndex = 2
        ButtonRebootFirmware.Tag = "theme:danger"
        ButtonRebootFirmware.Text = "Restart to BIOS/UEFI"
        ' 
        ' ButtonRebootRecovery
        ' 
        ButtonRebootRecovery.Font = New Font("Segoe UI", 9F)
        ButtonRebootRecovery.Location = New Point(169, 43)
        ButtonRebootRecovery.Name = "ButtonRebootRecovery"
        ButtonRebootRecovery.Size = New Size(160, 34)
        ButtonRebootRecovery.TabIndex = 3
        ButtonRebootRecovery.Tag = "theme:danger"
        ButtonRebootRecovery.Text = "Restart to Recovery"
        ' 
        ' ButtonWinReRepair
        ' 
        ButtonWinReRepair.Font = New Font("Segoe UI", 9F)
        ButtonWinReRepair.Location = New Point(3, 83)
        ButtonWinReRepair.Name = "ButtonWinReRepair"
        ButtonWinReRepair.Size = New Size(148, 34)
        ButtonWinReRepair.TabIndex = 4
        ButtonWinReRepair.Text = "WinRE Repair"
        ' 
        ' LabelBootTitle
        ' 
        LabelBootTitle.Dock = DockStyle.Top
        LabelBootTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelBootTitle.Location = New Point(12, 12)
        LabelBootTitle.Name = "LabelBootTitle"
        LabelBootTitle.Size = New Size(406, 30)
        LabelBootTitle.TabIndex = 0
        LabelBootTitle.Tag = "theme:heading"
        LabelBootTitle.Text = "Boot && Recovery"
        LabelBootTitle.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' CardBitLocker
        ' 
        CardBitLocker.Controls.Add(FlowBitLocker)
        CardBitLocker.Controls.Add(LabelBitLockerTitle)
        CardBitLocker.Dock = DockStyle.Fill
        CardBitLocker.Location = New Point(14, 663)
        CardBitLocker.Margin = New Padding(6)
        CardBitLocker.Name = "CardBitLocker"
        CardBitLocker.Padding = New Padding(12)
        CardBitLocker.Size = New Size(916, 136)
        CardBitLocker.TabIndex = 7
        CardBitLocker.Tag = "theme:card"
        ' 
        ' FlowBitLocker
        ' 
        FlowBitLocker.Controls.Add(ButtonBitLockerSettings)
        FlowBitLocker.Controls.Add(ButtonBitLockerSuspend)
        FlowBitLocker.Controls.Add(ButtonBitLockerEnable)
        FlowBitLocker.Controls.Add(ButtonBootShutdownYes)
        FlowBitLocker.Controls.Add(ButtonBootShutdownNo)
        FlowBitLocker.Dock = DockStyle.Fill
        FlowBitLocker.Location = New Point(12, 42)
        FlowBitLocker.Name = "FlowBitLocker"
        FlowBitLocker.Size = New Size(892, 82)
        FlowBitLocker.TabIndex = 1
        ' 
        ' ButtonBitLockerSettings
        ' 
        ButtonBitLockerSettings.Font = New Font("Segoe UI", 9F)
        ButtonBitLockerSettings.Location = New Point(3, 3)
        ButtonBitLockerSettings.Name = "ButtonBitLockerSettings"
        ButtonBitLockerSettings.Size = New Size(170, 34)
        ButtonBitLockerSettings.TabIndex = 0
        ButtonBitLockerSettings.Text = "Open BitLocker Settings"
        ' 
        ' ButtonBitLockerSuspend
        ' 
        ButtonBitLockerSuspend.Font = New Font("Segoe UI", 9F)
        ButtonBitLockerSuspend.Location = New Point(179, 3)
        ButtonBitLockerSuspend.Name = "ButtonBitLockerSuspend"
        ButtonBitLockerSuspend.Size = New Size(148, 34)
        ButtonBitLockerSuspend.TabIndex = 1
        ButtonBitLockerSuspend.Tag = "theme:danger"
        ButtonBitLockerSuspend.Text = "Suspend BitLocker"
        ' 
        ' ButtonBitLockerEnable
        ' 
        ButtonBitLockerEnable.Font = New Font("Segoe UI", 9F)
        ButtonBitLockerEnable.Location = New Point(333, 3)
        ButtonBitLockerEnable.Name = "ButtonBitLockerEnable"
        ButtonBitLockerEnable.Size = New Size(148, 34)
        ButtonBitLockerEnable.TabIndex = 2
        ButtonBitLockerEnable.Text = "Enable BitLocker"
        ' 
        ' ButtonBootShutdownYes
        ' 
        ButtonBootShutdownYes.Font = New Font("Segoe UI", 9F)
        ButtonBootShutdownYes.Location = New Point(487, 3)
        ButtonBootShutdownYes.Name = "ButtonBootShutdownYes"
        ButtonBootShutdownYes.Size = New Size(196, 34)
        ButtonBootShutdownYes.TabIndex = 3
        ButtonBootShutdownYes.Text = "bootshutdowndisabled (Yes)"
        ' 
        ' ButtonBootShutdownNo
        ' 
        ButtonBootShutdownNo.Font = New Font("Segoe UI", 9F)
        ButtonBootShutdownNo.Location = New Point(689, 3)
        ButtonBootShutdownNo.Name = "ButtonBootShutdownNo"
        ButtonBootShutdownNo.Size = New Size(196, 34)
        ButtonBootShutdownNo.TabIndex = 4
        ButtonBootShutdownNo.Text = "bootshutdowndisabled (No)"
        ' 
        ' LabelBitLockerTitle
        ' 
        LabelBitLockerTitle.Dock = DockStyle.Top
        LabelBitLockerTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelBitLockerTitle.Location = New Point(12, 12)
        LabelBitLockerTitle.Name = "LabelBitLockerTitle"
        LabelBitLockerTitle.Size = New Size(892, 30)
        LabelBitLockerTitle.TabIndex = 0
        LabelBitLockerTitle.Tag = "theme:heading"
        LabelBitLockerTitle.Text = "BitLocker"
        LabelBitLockerTitle.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' MibeDor
        ' 
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        AutoScroll = True
        Controls.Add(RootLayout)
        Font = New Font("Segoe UI", 9.75F)
        Name = "MibeDor"
        Size = New Size(960, 720)
        RootLayout.ResumeLayout(False)
        RootLayout.PerformLayout()
        CardRepair.ResumeLayout(False)
        FlowRepair.ResumeLayout(False)
        CardSecurity.ResumeLayout(False)
        FlowSecurity.ResumeLayout(False)
        CardCleanup.ResumeLayout(False)
        FlowCleanup.ResumeLayout(False)
        CardPower.ResumeLayout(False)
        FlowPower.ResumeLayout(False)
        CardUpdates.ResumeLayout(False)
        FlowUpdates.ResumeLayout(False)
        CardBoot.ResumeLayout(False)
        FlowBoot.ResumeLayout(False)
        CardBitLocker.ResumeLayout(False)
        FlowBitLocker.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub
End Class
