<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BackupView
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
        components = New System.ComponentModel.Container()
        RootLayout = New TableLayoutPanel()
        LabelTitle = New Label()
        IconDrivers = New ServiceIcon()
        IconBitLocker = New ServiceIcon()
        IconProductKey = New ServiceIcon()
        IconHardwareList = New ServiceIcon()
        PillBitLocker = New StatusPill()
        CardDrivers = New Panel()
        LabelDriversInfo = New Label()
        ButtonBackupDrivers = New Button()
        LabelDriversCardTitle = New Label()
        CardBitLocker = New Panel()
        LabelBitLockerState = New Label()
        PanelEncryptionButtons = New Panel()
        ButtonSaveRecoveryKey = New Button()
        ButtonSuspendBitLocker = New Button()
        ButtonResumeBitLocker = New Button()
        LabelBitLockerCardTitle = New Label()
        CardProductKey = New Panel()
        LabelProductKeyInfo = New Label()
        ButtonSaveProductKey = New Button()
        LabelProductKeyCardTitle = New Label()
        CardHardwareList = New Panel()
        LabelHardwareListInfo = New Label()
        ButtonExportHardwareList = New Button()
        LabelHardwareListCardTitle = New Label()
        IconBackupProfile = New ServiceIcon()
        CardBackupProfile = New Panel()
        LabelBackupProfileInfo = New Label()
        ButtonManageBackupProfiles = New Button()
        LabelBackupProfileCardTitle = New Label()
        RootLayout.SuspendLayout()
        CardDrivers.SuspendLayout()
        CardBitLocker.SuspendLayout()
        PanelEncryptionButtons.SuspendLayout()
        CardProductKey.SuspendLayout()
        CardHardwareList.SuspendLayout()
        CardBackupProfile.SuspendLayout()
        SuspendLayout()
        ' RootLayout
        RootLayout.ColumnCount = 1
        RootLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        RootLayout.Controls.Add(LabelTitle, 0, 0)
        RootLayout.Controls.Add(CardBackupProfile, 0, 1)
        RootLayout.Controls.Add(CardDrivers, 0, 2)
        RootLayout.Controls.Add(CardBitLocker, 0, 3)
        RootLayout.Controls.Add(CardProductKey, 0, 4)
        RootLayout.Controls.Add(CardHardwareList, 0, 5)
        RootLayout.Dock = DockStyle.Top
        RootLayout.AutoSize = True
        RootLayout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        RootLayout.Location = New Point(0, 0)
        RootLayout.Name = "RootLayout"
        RootLayout.Padding = New Padding(8, 6, 8, 8)
        RootLayout.RowCount = 6
        RootLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 96F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 96F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 116F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 96F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 96F))
        RootLayout.TabIndex = 0
        ' LabelTitle
        LabelTitle.AutoSize = True
        LabelTitle.Font = New Font("Segoe UI", 14.25F, FontStyle.Bold)
        LabelTitle.Location = New Point(11, -2)
        LabelTitle.Margin = New Padding(3, 0, 3, 16)
        LabelTitle.Name = "LabelTitle"
        LabelTitle.TabIndex = 0
        LabelTitle.Tag = "theme:heading"
        LabelTitle.Text = "Backup"
        ' CardDrivers
        CardDrivers.Controls.Add(IconDrivers)
        CardDrivers.Controls.Add(LabelDriversInfo)
        CardDrivers.Controls.Add(ButtonBackupDrivers)
        CardDrivers.Controls.Add(LabelDriversCardTitle)
        CardDrivers.Dock = DockStyle.Fill
        CardDrivers.Location = New Point(14, 51)
        CardDrivers.Margin = New Padding(6)
        CardDrivers.Name = "CardDrivers"
        CardDrivers.Padding = New Padding(12)
        CardDrivers.Size = New Size(429, 184)
        CardDrivers.TabIndex = 2
        CardDrivers.Tag = "theme:card"
        ' LabelDriversInfo
        LabelDriversInfo.Font = New Font("Segoe UI", 9F)
        LabelDriversInfo.Location = New Point(15, 48)
        LabelDriversInfo.Name = "LabelDriversInfo"
        LabelDriversInfo.Size = New Size(399, 84)
        LabelDriversInfo.TabIndex = 1
        LabelDriversInfo.Tag = "theme:muted"
        LabelDriversInfo.Text = "Backup all third-party drivers."
        ' ButtonBackupDrivers
        ButtonBackupDrivers.Font = New Font("Segoe UI", 9F)
        ButtonBackupDrivers.Location = New Point(15, 138)
        ButtonBackupDrivers.Name = "ButtonBackupDrivers"
        ButtonBackupDrivers.Size = New Size(146, 35)
        ButtonBackupDrivers.TabIndex = 2
        ButtonBackupDrivers.Tag = "theme:accent"
        ButtonBackupDrivers.Text = "Backup System Drivers"
        ' LabelDriversCardTitle
        LabelDriversCardTitle.AutoSize = True
        LabelDriversCardTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelDriversCardTitle.Location = New Point(12, 12)
        LabelDriversCardTitle.Name = "LabelDriversCardTitle"
        LabelDriversCardTitle.TabIndex = 0
        LabelDriversCardTitle.Tag = "theme:heading"
        LabelDriversCardTitle.Text = "Driver Backup"
        ' CardBitLocker
        CardBitLocker.Controls.Add(IconBitLocker)
        CardBitLocker.Controls.Add(PillBitLocker)
        CardBitLocker.Controls.Add(LabelBitLockerState)
        CardBitLocker.Controls.Add(PanelEncryptionButtons)
        CardBitLocker.Controls.Add(LabelBitLockerCardTitle)
        CardBitLocker.Dock = DockStyle.Fill
        CardBitLocker.Location = New Point(455, 51)
        CardBitLocker.Margin = New Padding(6)
        CardBitLocker.Name = "CardBitLocker"
        CardBitLocker.Padding = New Padding(12)
        CardBitLocker.Size = New Size(430, 184)
        CardBitLocker.TabIndex = 3
        CardBitLocker.Tag = "theme:card"
        ' LabelBitLockerState
        LabelBitLockerState.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        LabelBitLockerState.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold)
        LabelBitLockerState.Location = New Point(15, 46)
        LabelBitLockerState.Name = "LabelBitLockerState"
        LabelBitLockerState.Size = New Size(400, 26)
        LabelBitLockerState.TabIndex = 1
        LabelBitLockerState.Text = "Checking…"
        LabelBitLockerState.TextAlign = ContentAlignment.MiddleLeft
        ' PanelEncryptionButtons
        PanelEncryptionButtons.Controls.Add(ButtonSaveRecoveryKey)
        PanelEncryptionButtons.Controls.Add(ButtonSuspendBitLocker)
        PanelEncryptionButtons.Controls.Add(ButtonResumeBitLocker)
        PanelEncryptionButtons.Location = New Point(12, 96)
        PanelEncryptionButtons.Name = "PanelEncryptionButtons"
        PanelEncryptionButtons.Size = New Size(406, 88)
        PanelEncryptionButtons.TabIndex = 2
        ' ButtonSaveRecoveryKey
        ButtonSaveRecoveryKey.Font = New Font("Segoe UI", 9F)
        ButtonSaveRecoveryKey.Location = New Point(3, 3)
        ButtonSaveRecoveryKey.Name = "ButtonSaveRecoveryKey"
        ButtonSaveRecoveryKey.Size = New Size(146, 35)
        ButtonSaveRecoveryKey.TabIndex = 0
        ButtonSaveRecoveryKey.Text = "Save Recovery Key"
        ' ButtonSuspendBitLocker
        ButtonSuspendBitLocker.Font = New Font("Segoe UI", 9F)
        ButtonSuspendBitLocker.Location = New Point(3, 43)
        ButtonSuspendBitLocker.Name = "ButtonSuspendBitLocker"
        ButtonSuspendBitLocker.Size = New Size(146, 35)
        ButtonSuspendBitLocker.TabIndex = 1
        ButtonSuspendBitLocker.Tag = "theme:danger"
        ButtonSuspendBitLocker.Text = "Suspend Encryption"
        ' ButtonResumeBitLocker
        ButtonResumeBitLocker.Font = New Font("Segoe UI", 9F)
        ButtonResumeBitLocker.Location = New Point(157, 43)
        ButtonResumeBitLocker.Name = "ButtonResumeBitLocker"
        ButtonResumeBitLocker.Size = New Size(146, 35)
        ButtonResumeBitLocker.TabIndex = 2
        ButtonResumeBitLocker.Text = "Resume Encryption"
        ' LabelBitLockerCardTitle
        LabelBitLockerCardTitle.AutoSize = True
        LabelBitLockerCardTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelBitLockerCardTitle.Location = New Point(12, 12)
        LabelBitLockerCardTitle.Name = "LabelBitLockerCardTitle"
        LabelBitLockerCardTitle.TabIndex = 0
        LabelBitLockerCardTitle.Tag = "theme:heading"
        LabelBitLockerCardTitle.Text = "Encryption Recovery Key"
        ' CardProductKey
        CardProductKey.Controls.Add(IconProductKey)
        CardProductKey.Controls.Add(LabelProductKeyInfo)
        CardProductKey.Controls.Add(ButtonSaveProductKey)
        CardProductKey.Controls.Add(LabelProductKeyCardTitle)
        CardProductKey.Dock = DockStyle.Fill
        CardProductKey.Location = New Point(14, 247)
        CardProductKey.Margin = New Padding(6)
        CardProductKey.Name = "CardProductKey"
        CardProductKey.Padding = New Padding(12)
        CardProductKey.Size = New Size(429, 148)
        CardProductKey.TabIndex = 4
        CardProductKey.Tag = "theme:card"
        ' LabelProductKeyInfo
        LabelProductKeyInfo.Font = New Font("Segoe UI", 9F)
        LabelProductKeyInfo.Location = New Point(15, 48)
        LabelProductKeyInfo.Name = "LabelProductKeyInfo"
        LabelProductKeyInfo.Size = New Size(399, 48)
        LabelProductKeyInfo.TabIndex = 1
        LabelProductKeyInfo.Tag = "theme:muted"
        LabelProductKeyInfo.Text = "Backup your Windows Product Key."
        ' ButtonSaveProductKey
        ButtonSaveProductKey.Font = New Font("Segoe UI", 9F)
        ButtonSaveProductKey.Location = New Point(15, 102)
        ButtonSaveProductKey.Name = "ButtonSaveProductKey"
        ButtonSaveProductKey.Size = New Size(146, 35)
        ButtonSaveProductKey.TabIndex = 2
        ButtonSaveProductKey.Text = "Save Product Key"
        ' LabelProductKeyCardTitle
        LabelProductKeyCardTitle.AutoSize = True
        LabelProductKeyCardTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelProductKeyCardTitle.Location = New Point(12, 12)
        LabelProductKeyCardTitle.Name = "LabelProductKeyCardTitle"
        LabelProductKeyCardTitle.TabIndex = 0
        LabelProductKeyCardTitle.Tag = "theme:heading"
        LabelProductKeyCardTitle.Text = "Windows Product Key"
        ' CardHardwareList
        CardHardwareList.Controls.Add(IconHardwareList)
        CardHardwareList.Controls.Add(LabelHardwareListInfo)
        CardHardwareList.Controls.Add(ButtonExportHardwareList)
        CardHardwareList.Controls.Add(LabelHardwareListCardTitle)
        CardHardwareList.Dock = DockStyle.Fill
        CardHardwareList.Location = New Point(455, 247)
        CardHardwareList.Margin = New Padding(6)
        CardHardwareList.Name = "CardHardwareList"
        CardHardwareList.Padding = New Padding(12)
        CardHardwareList.Size = New Size(430, 148)
        CardHardwareList.TabIndex = 5
        CardHardwareList.Tag = "theme:card"
        ' LabelHardwareListInfo
        LabelHardwareListInfo.Font = New Font("Segoe UI", 9F)
        LabelHardwareListInfo.Location = New Point(15, 48)
        LabelHardwareListInfo.Name = "LabelHardwareListInfo"
        LabelHardwareListInfo.Size = New Size(400, 48)
        LabelHardwareListInfo.TabIndex = 1
        LabelHardwareListInfo.Tag = "theme:muted"
        LabelHardwareListInfo.Text = "Backup your Hardware List."
        ' ButtonExportHardwareList
        ButtonExportHardwareList.Font = New Font("Segoe UI", 9F)
        ButtonExportHardwareList.Location = New Point(15, 102)
        ButtonExportHardwareList.Name = "ButtonExportHardwareList"
        ButtonExportHardwareList.Size = New Size(146, 35)
        ButtonExportHardwareList.TabIndex = 2
        ButtonExportHardwareList.Text = "Export Hardware List"
        ' LabelHardwareListCardTitle
        LabelHardwareListCardTitle.AutoSize = True
        LabelHardwareListCardTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelHardwareListCardTitle.Location = New Point(12, 12)
        LabelHardwareListCardTitle.Name = "LabelHardwareListCardTitle"
        LabelHardwareListCardTitle.TabIndex = 0
        LabelHardwareListCardTitle.Tag = "theme:heading"
        LabelHardwareListCardTitle.Text = "Hardware List"
        ' CardBackupProfile
        CardBackupProfile.Controls.Add(IconBackupProfile)
        CardBackupProfile.Controls.Add(LabelBackupProfileInfo)
        CardBackupProfile.Controls.Add(ButtonManageBackupProfiles)
        CardBackupProfile.Controls.Add(LabelBackupProfileCardTitle)
        CardBackupProfile.Dock = DockStyle.Fill
        CardBackupProfile.Location = New Point(14, 443)
        CardBackupProfile.Margin = New Padding(6)
        CardBackupProfile.Name = "CardBackupProfile"
        CardBackupProfile.Padding = New Padding(12)
        CardBackupProfile.Size = New Size(871, 148)
        CardBackupProfile.TabIndex = 1
        CardBackupProfile.Tag = "theme:card"
        ' LabelBackupProfileInfo
        LabelBackupProfileInfo.Font = New Font("Segoe UI", 9F)
        LabelBackupProfileInfo.Location = New Point(15, 48)
        LabelBackupProfileInfo.Name = "LabelBackupProfileInfo"
        LabelBackupProfileInfo.Size = New Size(841, 48)
        LabelBackupProfileInfo.TabIndex = 1
        LabelBackupProfileInfo.Tag = "theme:muted"
        LabelBackupProfileInfo.Text = "Backup your Data."
        ' ButtonManageBackupProfiles
        ButtonManageBackupProfiles.Font = New Font("Segoe UI", 9F)
        ButtonManageBackupProfiles.Location = New Point(15, 102)
        ButtonManageBackupProfiles.Name = "ButtonManageBackupProfiles"
        ButtonManageBackupProfiles.Size = New Size(180, 35)
        ButtonManageBackupProfiles.TabIndex = 2
        ButtonManageBackupProfiles.Tag = "theme:accent"
        ButtonManageBackupProfiles.Text = "Backup Your Data"
        ' LabelBackupProfileCardTitle
        LabelBackupProfileCardTitle.AutoSize = True
        LabelBackupProfileCardTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelBackupProfileCardTitle.Location = New Point(12, 12)
        LabelBackupProfileCardTitle.Name = "LabelBackupProfileCardTitle"
        LabelBackupProfileCardTitle.TabIndex = 0
        LabelBackupProfileCardTitle.Tag = "theme:heading"
        LabelBackupProfileCardTitle.Text = "Backup Your Data"
        ' IconBackupProfile
        IconBackupProfile.Location = New Point(14, 12)
        IconBackupProfile.Name = "IconBackupProfile"
        IconBackupProfile.Size = New Size(40, 40)
        IconBackupProfile.TabIndex = 0
        ' IconDrivers
        IconDrivers.Location = New Point(14, 12)
        IconDrivers.Name = "IconDrivers"
        IconDrivers.Size = New Size(40, 40)
        IconDrivers.TabIndex = 0
        ' IconBitLocker
        IconBitLocker.Location = New Point(14, 12)
        IconBitLocker.Name = "IconBitLocker"
        IconBitLocker.Size = New Size(40, 40)
        IconBitLocker.TabIndex = 0
        ' IconProductKey
        IconProductKey.Location = New Point(14, 12)
        IconProductKey.Name = "IconProductKey"
        IconProductKey.Size = New Size(40, 40)
        IconProductKey.TabIndex = 0
        ' IconHardwareList
        IconHardwareList.Location = New Point(14, 12)
        IconHardwareList.Name = "IconHardwareList"
        IconHardwareList.Size = New Size(40, 40)
        IconHardwareList.TabIndex = 0
        ' PillBitLocker
        PillBitLocker.Location = New Point(14, 60)
        PillBitLocker.Name = "PillBitLocker"
        PillBitLocker.Size = New Size(150, 24)
        PillBitLocker.TabIndex = 0
        ' BackupView
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        AutoScroll = True
        Controls.Add(RootLayout)
        Font = New Font("Segoe UI", 9.75F)
        Name = "BackupView"
        Size = New Size(960, 520)
        RootLayout.ResumeLayout(False)
        RootLayout.PerformLayout()
        CardDrivers.ResumeLayout(False)
        CardDrivers.PerformLayout()
        CardBitLocker.ResumeLayout(False)
        CardBitLocker.PerformLayout()
        PanelEncryptionButtons.ResumeLayout(False)
        CardProductKey.ResumeLayout(False)
        CardProductKey.PerformLayout()
        CardHardwareList.ResumeLayout(False)
        CardHardwareList.PerformLayout()
        CardBackupProfile.ResumeLayout(False)
        CardBackupProfile.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents RootLayout As TableLayoutPanel
    Friend WithEvents LabelTitle As Label
    Friend WithEvents IconDrivers As ServiceIcon
    Friend WithEvents IconBitLocker As ServiceIcon
    Friend WithEvents IconProductKey As ServiceIcon
    Friend WithEvents IconHardwareList As ServiceIcon
    Friend WithEvents PillBitLocker As StatusPill
    Friend WithEvents CardDrivers As Panel
    Friend WithEvents LabelDriversCardTitle As Label
    Friend WithEvents LabelDriversInfo As Label
    Friend WithEvents ButtonBackupDrivers As Button
    Friend WithEvents CardBitLocker As Panel
    Friend WithEvents LabelBitLockerCardTitle As Label
    Friend WithEvents LabelBitLockerState As Label
    Friend WithEvents PanelEncryptionButtons As Panel
    Friend WithEvents ButtonSaveRecoveryKey As Button
    Friend WithEvents ButtonSuspendBitLocker As Button
    Friend WithEvents ButtonResumeBitLocker As Button
    Friend WithEvents CardProductKey As Panel
    Friend WithEvents LabelProductKeyCardTitle As Label
    Friend WithEvents LabelProductKeyInfo As Label
    Friend WithEvents ButtonSaveProductKey As Button
    Friend WithEvents CardHardwareList As Panel
    Friend WithEvents LabelHardwareListCardTitle As Label
    Friend WithEvents LabelHardwareListInfo As Label
    Friend WithEvents ButtonExportHardwareList As Button
    Friend WithEvents IconBackupProfile As ServiceIcon
    Friend WithEvents CardBackupProfile As Panel
    Friend WithEvents LabelBackupProfileCardTitle As Label
    Friend WithEvents LabelBackupProfileInfo As Label
    Friend WithEvents ButtonManageBackupProfiles As Button

End Class
