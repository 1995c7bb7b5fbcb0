<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeviceInfoView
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.RootLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelTitle = New System.Windows.Forms.Panel()
        Me.LabelTitle = New System.Windows.Forms.Label()
        Me.CardHardware = New System.Windows.Forms.Panel()
        Me.PanelRows = New System.Windows.Forms.Panel()
        Me.CardActions = New System.Windows.Forms.Panel()
        Me.LabelActionsCardTitle = New System.Windows.Forms.Label()
        Me.PanelActions = New System.Windows.Forms.Panel()
        Me.ButtonExportHardware = New System.Windows.Forms.Button()
        Me.ButtonDeviceManager = New System.Windows.Forms.Button()
        Me.ButtonSystemInformation = New System.Windows.Forms.Button()
        Me.ButtonReliability = New System.Windows.Forms.Button()
        Me.ButtonRefresh = New System.Windows.Forms.Button()
        Me.CardSupport = New System.Windows.Forms.Panel()
        Me.LabelSupportCardTitle = New System.Windows.Forms.Label()
        Me.ButtonSupportToggle = New DisclosureButton()
        Me.PanelSupport = New System.Windows.Forms.Panel()
        Me.ButtonDell = New System.Windows.Forms.Button()
        Me.ButtonHp = New System.Windows.Forms.Button()
        Me.ButtonLenovo = New System.Windows.Forms.Button()
        Me.ButtonAsus = New System.Windows.Forms.Button()
        Me.ButtonAcer = New System.Windows.Forms.Button()
        Me.ButtonMsi = New System.Windows.Forms.Button()
        Me.ButtonGigabyte = New System.Windows.Forms.Button()
        Me.ButtonDynabook = New System.Windows.Forms.Button()
        Me.ButtonNvidia = New System.Windows.Forms.Button()
        Me.ButtonAmd = New System.Windows.Forms.Button()
        Me.ButtonIntel = New System.Windows.Forms.Button()
        Me.RootLayout.SuspendLayout()
        Me.PanelTitle.SuspendLayout()
        Me.CardHardware.SuspendLayout()
        Me.CardActions.SuspendLayout()
        Me.PanelActions.SuspendLayout()
        Me.CardSupport.SuspendLayout()
        Me.PanelSupport.SuspendLayout()
        Me.SuspendLayout()
        '
        'RootLayout
        '
        Me.RootLayout.ColumnCount = 1
        Me.RootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.RootLayout.Controls.Add(Me.PanelTitle, 0, 0)
        Me.RootLayout.Controls.Add(Me.CardHardware, 0, 1)
        Me.RootLayout.Controls.Add(Me.CardActions, 0, 2)
        Me.RootLayout.Controls.Add(Me.CardSupport, 0, 3)
        Me.RootLayout.Location = New System.Drawing.Point(0, 0)
        Me.RootLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.RootLayout.Name = "RootLayout"
        Me.RootLayout.Padding = New System.Windows.Forms.Padding(8, 6, 8, 8)
        Me.RootLayout.RowCount = 4
        Me.RootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.RootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.RootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.RootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.RootLayout.Dock = System.Windows.Forms.DockStyle.Top
        Me.RootLayout.Size = New System.Drawing.Size(940, 620)
        Me.RootLayout.TabIndex = 0
        '
        'PanelTitle
        '
        Me.PanelTitle.Controls.Add(Me.LabelTitle)
        Me.PanelTitle.Controls.Add(Me.ButtonRefresh)
        Me.PanelTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTitle.Location = New System.Drawing.Point(11, 6)
        Me.PanelTitle.Margin = New System.Windows.Forms.Padding(3, 0, 3, 16)
        Me.PanelTitle.Name = "PanelTitle"
        Me.PanelTitle.Size = New System.Drawing.Size(938, 40)
        Me.PanelTitle.TabIndex = 0
        '
        'LabelTitle
        '
        Me.LabelTitle.AutoSize = True
        Me.LabelTitle.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold)
        Me.LabelTitle.Location = New System.Drawing.Point(0, 4)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.TabIndex = 0
        Me.LabelTitle.Tag = "theme:heading"
        Me.LabelTitle.Text = "Device Info"
        '
        'CardHardware
        '
        Me.CardHardware.Controls.Add(Me.PanelRows)
        Me.CardHardware.Dock = System.Windows.Forms.DockStyle.Top
        Me.CardHardware.Location = New System.Drawing.Point(14, 51)
        Me.CardHardware.Margin = New System.Windows.Forms.Padding(6)
        Me.CardHardware.Name = "CardHardware"
        Me.CardHardware.Padding = New System.Windows.Forms.Padding(12)
        Me.CardHardware.Size = New System.Drawing.Size(908, 440)
        Me.CardHardware.TabIndex = 1
        Me.CardHardware.Tag = "theme:card"
        '
        'PanelRows
        '
        Me.PanelRows.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelRows.Location = New System.Drawing.Point(12, 14)
        Me.PanelRows.Name = "PanelRows"
        Me.PanelRows.Size = New System.Drawing.Size(884, 64)
        Me.PanelRows.TabIndex = 0
        '
        'CardActions
        '
        Me.CardActions.Controls.Add(Me.LabelActionsCardTitle)
        Me.CardActions.Controls.Add(Me.PanelActions)
        Me.CardActions.Dock = System.Windows.Forms.DockStyle.Top
        Me.CardActions.Location = New System.Drawing.Point(14, 503)
        Me.CardActions.Margin = New System.Windows.Forms.Padding(6)
        Me.CardActions.Name = "CardActions"
        Me.CardActions.Padding = New System.Windows.Forms.Padding(12, 44, 12, 12)
        Me.CardActions.Size = New System.Drawing.Size(908, 98)
        Me.CardActions.TabIndex = 2
        Me.CardActions.Tag = "theme:card"
        '
        'LabelActionsCardTitle
        '
        Me.LabelActionsCardTitle.AutoSize = True
        Me.LabelActionsCardTitle.Font = New System.Drawing.Font("Segoe UI", 10.5!, System.Drawing.FontStyle.Bold)
        Me.LabelActionsCardTitle.Location = New System.Drawing.Point(12, 12)
        Me.LabelActionsCardTitle.Name = "LabelActionsCardTitle"
        Me.LabelActionsCardTitle.TabIndex = 0
        Me.LabelActionsCardTitle.Tag = "theme:heading"
        Me.LabelActionsCardTitle.Text = "Actions"
        '
        'PanelActions
        '
        Me.PanelActions.Controls.Add(Me.ButtonExportHardware)
        Me.PanelActions.Controls.Add(Me.ButtonDeviceManager)
        Me.PanelActions.Controls.Add(Me.ButtonSystemInformation)
        Me.PanelActions.Controls.Add(Me.ButtonReliability)
        Me.PanelActions.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelActions.Location = New System.Drawing.Point(12, 44)
        Me.PanelActions.Name = "PanelActions"
        Me.PanelActions.Size = New System.Drawing.Size(884, 42)
        Me.PanelActions.TabIndex = 1
        '
        'ButtonExportHardware
        '
        Me.ButtonExportHardware.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonExportHardware.Location = New System.Drawing.Point(0, 0)
        Me.ButtonExportHardware.Name = "ButtonExportHardware"
        Me.ButtonExportHardware.Size = New System.Drawing.Size(150, 36)
        Me.ButtonExportHardware.TabIndex = 0
        Me.ButtonExportHardware.Tag = "theme:accent"
        Me.ButtonExportHardware.Text = "Export Hardware List"
        '
        'ButtonDeviceManager
        '
        Me.ButtonDeviceManager.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonDeviceManager.Location = New System.Drawing.Point(190, 0)
        Me.ButtonDeviceManager.Name = "ButtonDeviceManager"
        Me.ButtonDeviceManager.Size = New System.Drawing.Size(150, 36)
        Me.ButtonDeviceManager.TabIndex = 1
        Me.ButtonDeviceManager.Text = "Device Manager"
        '
        'ButtonSystemInformation
        '
        Me.ButtonSystemInformation.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonSystemInformation.Location = New System.Drawing.Point(360, 0)
        Me.ButtonSystemInformation.Name = "ButtonSystemInformation"
        Me.ButtonSystemInformation.Size = New System.Drawing.Size(150, 36)
        Me.ButtonSystemInformation.TabIndex = 2
        Me.ButtonSystemInformation.Text = "System Information"
        '
        'ButtonReliability
        '
        Me.ButtonReliability.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonReliability.Location = New System.Drawing.Point(0, 0)
        Me.ButtonReliability.Name = "ButtonReliability"
        Me.ButtonReliability.Size = New System.Drawing.Size(150, 36)
        Me.ButtonReliability.TabIndex = 3
        Me.ButtonReliability.Text = "Reliability Monitor"
        '
        'ButtonRefresh
        '
        Me.ButtonRefresh.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonRefresh.Location = New System.Drawing.Point(160, 2)
        Me.ButtonRefresh.Name = "ButtonRefresh"
        Me.ButtonRefresh.Size = New System.Drawing.Size(30, 30)
        Me.ButtonRefresh.TabIndex = 3
        Me.ButtonRefresh.Text = ""
        '
        'CardSupport
        '
        Me.CardSupport.Controls.Add(Me.LabelSupportCardTitle)
        Me.CardSupport.Controls.Add(Me.ButtonSupportToggle)
        Me.CardSupport.Controls.Add(Me.PanelSupport)
        Me.CardSupport.Dock = System.Windows.Forms.DockStyle.Top
        Me.CardSupport.Location = New System.Drawing.Point(14, 613)
        Me.CardSupport.Margin = New System.Windows.Forms.Padding(6)
        Me.CardSupport.Name = "CardSupport"
        Me.CardSupport.Padding = New System.Windows.Forms.Padding(12, 44, 12, 12)
        Me.CardSupport.Size = New System.Drawing.Size(908, 140)
        Me.CardSupport.TabIndex = 3
        Me.CardSupport.Tag = "theme:card"
        '
        'LabelSupportCardTitle
        '
        Me.LabelSupportCardTitle.AutoSize = True
        Me.LabelSupportCardTitle.Font = New System.Drawing.Font("Segoe UI", 10.5!, System.Drawing.FontStyle.Bold)
        Me.LabelSupportCardTitle.Location = New System.Drawing.Point(12, 12)
        Me.LabelSupportCardTitle.Name = "LabelSupportCardTitle"
        Me.LabelSupportCardTitle.TabIndex = 0
        Me.LabelSupportCardTitle.Tag = "theme:heading"
        Me.LabelSupportCardTitle.Text = "Manufacturer Support"
        '
        'ButtonSupportToggle
        '
        Me.ButtonSupportToggle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSupportToggle.Location = New System.Drawing.Point(868, 7)
        Me.ButtonSupportToggle.Name = "ButtonSupportToggle"
        Me.ButtonSupportToggle.Size = New System.Drawing.Size(28, 28)
        Me.ButtonSupportToggle.TabIndex = 1
        '
        'PanelSupport
        '
        Me.PanelSupport.Controls.Add(Me.ButtonDell)
        Me.PanelSupport.Controls.Add(Me.ButtonHp)
        Me.PanelSupport.Controls.Add(Me.ButtonLenovo)
        Me.PanelSupport.Controls.Add(Me.ButtonAsus)
        Me.PanelSupport.Controls.Add(Me.ButtonAcer)
        Me.PanelSupport.Controls.Add(Me.ButtonMsi)
        Me.PanelSupport.Controls.Add(Me.ButtonGigabyte)
        Me.PanelSupport.Controls.Add(Me.ButtonDynabook)
        Me.PanelSupport.Controls.Add(Me.ButtonNvidia)
        Me.PanelSupport.Controls.Add(Me.ButtonAmd)
        Me.PanelSupport.Controls.Add(Me.ButtonIntel)
        Me.PanelSupport.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelSupport.Location = New System.Drawing.Point(12, 44)
        Me.PanelSupport.Name = "PanelSupport"
        Me.PanelSupport.Visible = False
        Me.PanelSupport.Size = New System.Drawing.Size(884, 84)
        Me.PanelSupport.TabIndex = 1
        '
        'ButtonDell
        '
        Me.ButtonDell.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonDell.Location = New System.Drawing.Point(0, 0)
        Me.ButtonDell.Name = "ButtonDell"
        Me.ButtonDell.Size = New System.Drawing.Size(150, 36)
        Me.ButtonDell.TabIndex = 0
        Me.ButtonDell.Text = "Dell"
        '
        'ButtonHp
        '
        Me.ButtonHp.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonHp.Location = New System.Drawing.Point(134, 0)
        Me.ButtonHp.Name = "ButtonHp"
        Me.ButtonHp.Size = New System.Drawing.Size(150, 36)
        Me.ButtonHp.TabIndex = 1
        Me.ButtonHp.Text = "HP"
        '
        'ButtonLenovo
        '
        Me.ButtonLenovo.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonLenovo.Location = New System.Drawing.Point(268, 0)
        Me.ButtonLenovo.Name = "ButtonLenovo"
        Me.ButtonLenovo.Size = New System.Drawing.Size(150, 36)
        Me.ButtonLenovo.TabIndex = 2
        Me.ButtonLenovo.Text = "Lenovo"
        '
        'ButtonAsus
        '
        Me.ButtonAsus.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonAsus.Location = New System.Drawing.Point(402, 0)
        Me.ButtonAsus.Name = "ButtonAsus"
        Me.ButtonAsus.Size = New System.Drawing.Size(150, 36)
        Me.ButtonAsus.TabIndex = 3
        Me.ButtonAsus.Text = "ASUS"
        '
        'ButtonAcer
        '
        Me.ButtonAcer.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonAcer.Location = New System.Drawing.Point(536, 0)
        Me.ButtonAcer.Name = "ButtonAcer"
        Me.ButtonAcer.Size = New System.Drawing.Size(150, 36)
        Me.ButtonAcer.TabIndex = 4
        Me.ButtonAcer.Text = "Acer"
        '
        'ButtonMsi
        '
        Me.ButtonMsi.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonMsi.Location = New System.Drawing.Point(670, 0)
        Me.ButtonMsi.Name = "ButtonMsi"
        Me.ButtonMsi.Size = New System.Drawing.Size(150, 36)
        Me.ButtonMsi.TabIndex = 5
        Me.ButtonMsi.Text = "MSI"
        '
        'ButtonGigabyte
        '
        Me.ButtonGigabyte.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonGigabyte.Location = New System.Drawing.Point(0, 44)
        Me.ButtonGigabyte.Name = "ButtonGigabyte"
        Me.ButtonGigabyte.Size = New System.Drawing.Size(150, 36)
        Me.ButtonGigabyte.TabIndex = 6
        Me.ButtonGigabyte.Text = "Gigabyte"
        '
        'ButtonDynabook
        '
        Me.ButtonDynabook.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonDynabook.Location = New System.Drawing.Point(134, 44)
        Me.ButtonDynabook.Name = "ButtonDynabook"
        Me.ButtonDynabook.Size = New System.Drawing.Size(150, 36)
        Me.ButtonDynabook.TabIndex = 7
        Me.ButtonDynabook.Text = "Dynabook"
        '
        'ButtonNvidia
        '
        Me.ButtonNvidia.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonNvidia.Location = New System.Drawing.Point(0, 0)
        Me.ButtonNvidia.Name = "ButtonNvidia"
        Me.ButtonNvidia.Size = New System.Drawing.Size(150, 36)
        Me.ButtonNvidia.TabIndex = 8
        Me.ButtonNvidia.Text = "NVIDIA"
        '
        'ButtonAmd
        '
        Me.ButtonAmd.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonAmd.Location = New System.Drawing.Point(0, 0)
        Me.ButtonAmd.Name = "ButtonAmd"
        Me.ButtonAmd.Size = New System.Drawing.Size(150, 36)
        Me.ButtonAmd.TabIndex = 9
        Me.ButtonAmd.Text = "AMD"
        '
        'ButtonIntel
        '
        Me.ButtonIntel.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonIntel.Location = New System.Drawing.Point(0, 0)
        Me.ButtonIntel.Name = "ButtonIntel"
        Me.ButtonIntel.Size = New System.Drawing.Size(150, 36)
        Me.ButtonIntel.TabIndex = 10
        Me.ButtonIntel.Text = "Intel"
        '
        'DeviceInfoView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.RootLayout)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.MinimumSize = New System.Drawing.Size(240, 200)
        Me.Name = "DeviceInfoView"
        Me.Size = New System.Drawing.Size(960, 620)
        Me.PanelTitle.ResumeLayout(False)
        Me.PanelTitle.PerformLayout()
        Me.RootLayout.ResumeLayout(False)
        Me.RootLayout.PerformLayout()
        Me.CardHardware.ResumeLayout(False)
        Me.CardActions.ResumeLayout(False)
        Me.CardActions.PerformLayout()
        Me.PanelActions.ResumeLayout(False)
        Me.CardSupport.ResumeLayout(False)
        Me.CardSupport.PerformLayout()
        Me.PanelSupport.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents RootLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PanelTitle As System.Windows.Forms.Panel
    Friend WithEvents LabelTitle As System.Windows.Forms.Label
    Friend WithEvents CardHardware As System.Windows.Forms.Panel
    Friend WithEvents PanelRows As System.Windows.Forms.Panel
    Friend WithEvents CardActions As System.Windows.Forms.Panel
    Friend WithEvents LabelActionsCardTitle As System.Windows.Forms.Label
    Friend WithEvents PanelActions As System.Windows.Forms.Panel
    Friend WithEvents ButtonExportHardware As System.Windows.Forms.Button
    Friend WithEvents ButtonDeviceManager As System.Windows.Forms.Button
    Friend WithEvents ButtonSystemInformation As System.Windows.Forms.Button
    Friend WithEvents ButtonReliability As System.Windows.Forms.Button
    Friend WithEvents ButtonRefresh As System.Windows.Forms.Button
    Friend WithEvents CardSupport As System.Windows.Forms.Panel
    Friend WithEvents LabelSupportCardTitle As System.Windows.Forms.Label
    Friend WithEvents ButtonSupportToggle As DisclosureButton
    Friend WithEvents PanelSupport As System.Windows.Forms.Panel
    Friend WithEvents ButtonDell As System.Windows.Forms.Button
    Friend WithEvents ButtonHp As System.Windows.Forms.Button
    Friend WithEvents ButtonLenovo As System.Windows.Forms.Button
    Friend WithEvents ButtonAsus As System.Windows.Forms.Button
    Friend WithEvents ButtonAcer As System.Windows.Forms.Button
    Friend WithEvents ButtonMsi As System.Windows.Forms.Button
    Friend WithEvents ButtonGigabyte As System.Windows.Forms.Button
    Friend WithEvents ButtonDynabook As System.Windows.Forms.Button
    Friend WithEvents ButtonNvidia As System.Windows.Forms.Button
    Friend WithEvents ButtonAmd As System.Windows.Forms.Button
    Friend WithEvents ButtonIntel As System.Windows.Forms.Button
End Class
