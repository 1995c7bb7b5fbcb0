<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindowsInfoView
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
        Me.components = New System.ComponentModel.Container()
        Me.RootLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelTitle = New System.Windows.Forms.Label()
        Me.CardSupport = New BriroVel.CardPanel()
        Me.LabelSupportCardTitle = New System.Windows.Forms.Label()
        Me.ToggleSupport = New BriroVel.DisclosureButton()
        Me.GaugeSupport = New BriroVel.WarrantyGauge()
        Me.PillSupport = New BriroVel.StatusPill()
        Me.LabelSupportDetail = New System.Windows.Forms.Label()
        Me.CardActivation = New BriroVel.CardPanel()
        Me.LabelActivationCardTitle = New System.Windows.Forms.Label()
        Me.ToggleActivation = New BriroVel.DisclosureButton()
        Me.LabelInstalledKeyCaption = New System.Windows.Forms.Label()
        Me.LabelInstalledKeyValue = New System.Windows.Forms.Label()
        Me.ButtonCopyKey = New System.Windows.Forms.Button()
        Me.LabelBiosKeyCaption = New System.Windows.Forms.Label()
        Me.LabelBiosKeyValue = New System.Windows.Forms.Label()
        Me.ButtonCopyBios = New System.Windows.Forms.Button()
        Me.FlowActivation = New System.Windows.Forms.FlowLayoutPanel()
        Me.ButtonActivation = New System.Windows.Forms.Button()
        Me.ButtonChangeKey = New System.Windows.Forms.Button()
        Me.ButtonSaveKey = New System.Windows.Forms.Button()
        Me.ButtonActivationOptions = New System.Windows.Forms.Button()
        Me.CardAbout = New BriroVel.CardPanel()
        Me.LabelAboutCardTitle = New System.Windows.Forms.Label()
        Me.ToggleAbout = New BriroVel.DisclosureButton()
        Me.LabelOsNameCaption = New System.Windows.Forms.Label()
        Me.LabelOsNameValue = New System.Windows.Forms.Label()
        Me.LabelEditionCaption = New System.Windows.Forms.Label()
        Me.LabelEditionValue = New System.Windows.Forms.Label()
        Me.LabelVersionCaption = New System.Windows.Forms.Label()
        Me.LabelVersionValue = New System.Windows.Forms.Label()
        Me.LabelBuildCaption = New System.Windows.Forms.Label()
        Me.LabelBuildValue = New System.Windows.Forms.Label()
        Me.LabelInstallTypeCaption = New System.Windows.Forms.Label()
        Me.LabelInstallTypeValue = New System.Windows.Forms.Label()
        Me.LabelArchitectureCaption = New System.Windows.Forms.Label()
        Me.LabelArchitectureValue = New System.Windows.Forms.Label()
        Me.LabelOsUpdateCaption = New System.Windows.Forms.Label()
        Me.LabelOsUpdateValue = New System.Windows.Forms.Label()
        Me.LabelEsuCaption = New System.Windows.Forms.Label()
        Me.LabelEsuValue = New System.Windows.Forms.Label()
        Me.ButtonOpenAbout = New System.Windows.Forms.Button()
        Me.CardResources = New BriroVel.CardPanel()
        Me.LabelResourcesCardTitle = New System.Windows.Forms.Label()
        Me.ToggleResources = New BriroVel.DisclosureButton()
        Me.FlowResources = New System.Windows.Forms.FlowLayoutPanel()
        Me.LinkWin10Lifecycle = New System.Windows.Forms.LinkLabel()
        Me.LinkWin11Lifecycle = New System.Windows.Forms.LinkLabel()
        Me.LinkWin11Requirements = New System.Windows.Forms.LinkLabel()
        Me.LinkUpdateCatalog = New System.Windows.Forms.LinkLabel()
        Me.LinkLifecycleFaq = New System.Windows.Forms.LinkLabel()
        Me.LinkActivationWebsite = New System.Windows.Forms.LinkLabel()
        Me.RootLayout.SuspendLayout()
        Me.CardSupport.SuspendLayout()
        Me.CardActivation.SuspendLayout()
        Me.FlowActivation.SuspendLayout()
        Me.CardAbout.SuspendLayout()
        Me.CardResources.SuspendLayout()
        Me.FlowResources.SuspendLayout()
        Me.SuspendLayout()
        '
        'RootLayout
        '
        Me.RootLayout.ColumnCount = 1
        Me.RootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.RootLayout.Controls.Add(Me.LabelTitle, 0, 0)
        Me.RootLayout.Controls.Add(Me.CardSupport, 0, 1)
        Me.RootLayout.Controls.Add(Me.CardActivation, 0, 2)
        Me.RootLayout.Controls.Add(Me.CardAbout, 0, 3)
        Me.RootLayout.Controls.Add(Me.CardResources, 0, 4)
        Me.RootLayout.Dock = System.Windows.Forms.DockStyle.Top
        Me.RootLayout.Location = New System.Drawing.Point(0, 0)
        Me.RootLayout.Name = "RootLayout"
        Me.RootLayout.Padding = New System.Windows.Forms.Padding(8, 6, 8, 8)
        Me.RootLayout.RowCount = 5
        Me.RootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.RootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.RootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.RootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.RootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.RootLayout.Size = New System.Drawing.Size(940, 620)
        Me.RootLayout.TabIndex = 0
        '
        'LabelTitle
        '
        Me.LabelTitle.AutoSize = True
        Me.LabelTitle.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold)
        Me.LabelTitle.Location = New System.Drawing.Point(11, -2)
        Me.LabelTitle.Margin = New System.Windows.Forms.Padding(3, 0, 3, 16)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.TabIndex = 0
        Me.LabelTitle.Tag = "theme:heading"
        Me.LabelTitle.Text = "Windows & Office Info"
        '
        'CardSupport
        '
        Me.CardSupport.Controls.Add(Me.LabelSupportCardTitle)
        Me.CardSupport.Controls.Add(Me.ToggleSupport)
        Me.CardSupport.Controls.Add(Me.GaugeSupport)
        Me.CardSupport.Controls.Add(Me.PillSupport)
        Me.CardSupport.Controls.Add(Me.LabelSupportDetail)
        Me.CardSupport.Dock = System.Windows.Forms.DockStyle.Top
        Me.CardSupport.Location = New System.Drawing.Point(14, 51)
        Me.CardSupport.Margin = New System.Windows.Forms.Padding(6, 0, 6, 6)
        Me.CardSupport.Name = "CardSupport"
        Me.CardSupport.Size = New System.Drawing.Size(912, 176)
        Me.CardSupport.TabIndex = 1
        Me.CardSupport.Tag = "theme:card"
        '
        'LabelSupportCardTitle
        '
        Me.LabelSupportCardTitle.AutoSize = True
        Me.LabelSupportCardTitle.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold)
        Me.LabelSupportCardTitle.Location = New System.Drawing.Point(16, 17)
        Me.LabelSupportCardTitle.Name = "LabelSupportCardTitle"
        Me.LabelSupportCardTitle.TabIndex = 0
        Me.LabelSupportCardTitle.Tag = "theme:heading"
        Me.LabelSupportCardTitle.Text = "Support Status"
        '
        'ToggleSupport
        '
        Me.ToggleSupport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToggleSupport.Location = New System.Drawing.Point(868, 14)
        Me.ToggleSupport.Name = "ToggleSupport"
        Me.ToggleSupport.Size = New System.Drawing.Size(28, 28)
        Me.ToggleSupport.TabIndex = 1
        '
        'GaugeSupport
        '
        Me.GaugeSupport.Location = New System.Drawing.Point(18, 62)
        Me.GaugeSupport.Name = "GaugeSupport"
        Me.GaugeSupport.Size = New System.Drawing.Size(140, 140)
        Me.GaugeSupport.TabIndex = 2
        '
        'PillSupport
        '
        Me.PillSupport.Location = New System.Drawing.Point(182, 96)
        Me.PillSupport.Name = "PillSupport"
        Me.PillSupport.Size = New System.Drawing.Size(170, 30)
        Me.PillSupport.TabIndex = 3
        '
        'LabelSupportDetail
        '
        Me.LabelSupportDetail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSupportDetail.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelSupportDetail.Location = New System.Drawing.Point(18, 142)
        Me.LabelSupportDetail.Name = "LabelSupportDetail"
        Me.LabelSupportDetail.Size = New System.Drawing.Size(878, 30)
        Me.LabelSupportDetail.TabIndex = 5
        Me.LabelSupportDetail.Text = ""
        '
        'CardActivation
        '
        Me.CardActivation.Controls.Add(Me.LabelActivationCardTitle)
        Me.CardActivation.Controls.Add(Me.ToggleActivation)
        Me.CardActivation.Controls.Add(Me.LabelInstalledKeyCaption)
        Me.CardActivation.Controls.Add(Me.LabelInstalledKeyValue)
        Me.CardActivation.Controls.Add(Me.ButtonCopyKey)
        Me.CardActivation.Controls.Add(Me.LabelBiosKeyCaption)
        Me.CardActivation.Controls.Add(Me.LabelBiosKeyValue)
        Me.CardActivation.Controls.Add(Me.ButtonCopyBios)
        Me.CardActivation.Controls.Add(Me.FlowActivation)
        Me.CardActivation.Dock = System.Windows.Forms.DockStyle.Top
        Me.CardActivation.Location = New System.Drawing.Point(14, 239)
        Me.CardActivation.Margin = New System.Windows.Forms.Padding(6)
        Me.CardActivation.Name = "CardActivation"
        Me.CardActivation.Size = New System.Drawing.Size(912, 240)
        Me.CardActivation.TabIndex = 2
        Me.CardActivation.Tag = "theme:card"
        '
        'LabelActivationCardTitle
        '
        Me.LabelActivationCardTitle.AutoSize = True
        Me.LabelActivationCardTitle.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold)
        Me.LabelActivationCardTitle.Location = New System.Drawing.Point(16, 17)
        Me.LabelActivationCardTitle.Name = "LabelActivationCardTitle"
        Me.LabelActivationCardTitle.TabIndex = 0
        Me.LabelActivationCardTitle.Tag = "theme:heading"
        Me.LabelActivationCardTitle.Text = "Activation && Product Key"
        '
        'ToggleActivation
        '
        Me.ToggleActivation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToggleActivation.Location = New System.Drawing.Point(868, 14)
        Me.ToggleActivation.Name = "ToggleActivation"
        Me.ToggleActivation.Size = New System.Drawing.Size(28, 28)
        Me.ToggleActivation.TabIndex = 1
        '
        'LabelInstalledKeyCaption
        '
        Me.LabelInstalledKeyCaption.AutoSize = True
        Me.LabelInstalledKeyCaption.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelInstalledKeyCaption.Location = New System.Drawing.Point(18, 58)
        Me.LabelInstalledKeyCaption.Name = "LabelInstalledKeyCaption"
        Me.LabelInstalledKeyCaption.TabIndex = 2
        Me.LabelInstalledKeyCaption.Tag = "theme:muted"
        Me.LabelInstalledKeyCaption.Text = "INSTALLED PRODUCT KEY"
        '
        'LabelInstalledKeyValue
        '
        Me.LabelInstalledKeyValue.AutoEllipsis = True
        Me.LabelInstalledKeyValue.BackColor = System.Drawing.Color.Transparent
        Me.LabelInstalledKeyValue.Font = New System.Drawing.Font("Consolas", 11.25!)
        Me.LabelInstalledKeyValue.Location = New System.Drawing.Point(30, 84)
        Me.LabelInstalledKeyValue.Name = "LabelInstalledKeyValue"
        Me.LabelInstalledKeyValue.Size = New System.Drawing.Size(300, 22)
        Me.LabelInstalledKeyValue.TabIndex = 3
        Me.LabelInstalledKeyValue.Text = "…"
        Me.LabelInstalledKeyValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonCopyKey
        '
        Me.ButtonCopyKey.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonCopyKey.Location = New System.Drawing.Point(356, 80)
        Me.ButtonCopyKey.Name = "ButtonCopyKey"
        Me.ButtonCopyKey.Size = New System.Drawing.Size(76, 34)
        Me.ButtonCopyKey.TabIndex = 4
        Me.ButtonCopyKey.Text = "Copy"
        '
        'LabelBiosKeyCaption
        '
        Me.LabelBiosKeyCaption.AutoSize = True
        Me.LabelBiosKeyCaption.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelBiosKeyCaption.Location = New System.Drawing.Point(18, 130)
        Me.LabelBiosKeyCaption.Name = "LabelBiosKeyCaption"
        Me.LabelBiosKeyCaption.TabIndex = 5
        Me.LabelBiosKeyCaption.Tag = "theme:muted"
        Me.LabelBiosKeyCaption.Text = "BIOS OEM KEY"
        '
        'LabelBiosKeyValue
        '
        Me.LabelBiosKeyValue.AutoEllipsis = True
        Me.LabelBiosKeyValue.BackColor = System.Drawing.Color.Transparent
        Me.LabelBiosKeyValue.Font = New System.Drawing.Font("Consolas", 11.25!)
        Me.LabelBiosKeyValue.Location = New System.Drawing.Point(30, 150)
        Me.LabelBiosKeyValue.Name = "LabelBiosKeyValue"
        Me.LabelBiosKeyValue.Size = New System.Drawing.Size(300, 22)
        Me.LabelBiosKeyValue.TabIndex = 6
        Me.LabelBiosKeyValue.Text = "…"
        Me.LabelBiosKeyValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonCopyBios
        '
        Me.ButtonCopyBios.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonCopyBios.Location = New System.Drawing.Point(356, 146)
        Me.ButtonCopyBios.Name = "ButtonCopyBios"
        Me.ButtonCopyBios.Size = New System.Drawing.Size(76, 34)
        Me.ButtonCopyBios.TabIndex = 7
        Me.ButtonCopyBios.Text = "Copy"
        '
        'FlowActivation
        '
        Me.FlowActivation.AutoSize = True
        Me.FlowActivation.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowActivation.Controls.Add(Me.ButtonActivation)
        Me.FlowActivation.Controls.Add(Me.ButtonChangeKey)
        Me.FlowActivation.Controls.Add(Me.ButtonSaveKey)
        Me.FlowActivation.Controls.Add(Me.ButtonActivationOptions)
        Me.FlowActivation.Location = New System.Drawing.Point(15, 182)
        Me.FlowActivation.Name = "FlowActivation"
        Me.FlowActivation.Size = New System.Drawing.Size(430, 44)
        Me.FlowActivation.TabIndex = 7
        Me.FlowActivation.WrapContents = True
        '
        'ButtonActivation
        '
        Me.ButtonActivation.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonActivation.Location = New System.Drawing.Point(3, 3)
        Me.ButtonActivation.Name = "ButtonActivation"
        Me.ButtonActivation.Size = New System.Drawing.Size(146, 35)
        Me.ButtonActivation.TabIndex = 0
        Me.ButtonActivation.Tag = "theme:accent"
        Me.ButtonActivation.Text = "Activate"
        '
        'ButtonChangeKey
        '
        Me.ButtonChangeKey.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonChangeKey.Location = New System.Drawing.Point(101, 3)
        Me.ButtonChangeKey.Name = "ButtonChangeKey"
        Me.ButtonChangeKey.Size = New System.Drawing.Size(146, 35)
        Me.ButtonChangeKey.TabIndex = 1
        Me.ButtonChangeKey.Text = "Change Key"
        '
        'ButtonSaveKey
        '
        Me.ButtonSaveKey.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonSaveKey.Location = New System.Drawing.Point(207, 3)
        Me.ButtonSaveKey.Name = "ButtonSaveKey"
        Me.ButtonSaveKey.Size = New System.Drawing.Size(146, 35)
        Me.ButtonSaveKey.TabIndex = 2
        Me.ButtonSaveKey.Text = "Save Key"
        '
        'ButtonActivationOptions
        '
        Me.ButtonActivationOptions.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonActivationOptions.Location = New System.Drawing.Point(301, 3)
        Me.ButtonActivationOptions.Name = "ButtonActivationOptions"
        Me.ButtonActivationOptions.Size = New System.Drawing.Size(146, 35)
        Me.ButtonActivationOptions.TabIndex = 3
        Me.ButtonActivationOptions.Text = "Options"
        '
        'CardAbout
        '
        Me.CardAbout.Controls.Add(Me.LabelAboutCardTitle)
        Me.CardAbout.Controls.Add(Me.ToggleAbout)
        Me.CardAbout.Controls.Add(Me.LabelOsNameCaption)
        Me.CardAbout.Controls.Add(Me.LabelOsNameValue)
        Me.CardAbout.Controls.Add(Me.LabelEditionCaption)
        Me.CardAbout.Controls.Add(Me.LabelEditionValue)
        Me.CardAbout.Controls.Add(Me.LabelVersionCaption)
        Me.CardAbout.Controls.Add(Me.LabelVersionValue)
        Me.CardAbout.Controls.Add(Me.LabelBuildCaption)
        Me.CardAbout.Controls.Add(Me.LabelBuildValue)
        Me.CardAbout.Controls.Add(Me.LabelInstallTypeCaption)
        Me.CardAbout.Controls.Add(Me.LabelInstallTypeValue)
        Me.CardAbout.Controls.Add(Me.LabelArchitectureCaption)
        Me.CardAbout.Controls.Add(Me.LabelArchitectureValue)
        Me.CardAbout.Controls.Add(Me.LabelOsUpdateCaption)
        Me.CardAbout.Controls.Add(Me.LabelOsUpdateValue)
        Me.CardAbout.Controls.Add(Me.LabelEsuCaption)
        Me.CardAbout.Controls.Add(Me.LabelEsuValue)
        Me.CardAbout.Controls.Add(Me.ButtonOpenAbout)
        Me.CardAbout.Dock = System.Windows.Forms.DockStyle.Top
        Me.CardAbout.Location = New System.Drawing.Point(14, 491)
        Me.CardAbout.Margin = New System.Windows.Forms.Padding(6)
        Me.CardAbout.Name = "CardAbout"
        Me.CardAbout.Size = New System.Drawing.Size(912, 354)
        Me.CardAbout.TabIndex = 3
        Me.CardAbout.Tag = "theme:card"
        '
        'LabelAboutCardTitle
        '
        Me.LabelAboutCardTitle.AutoSize = True
        Me.LabelAboutCardTitle.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold)
        Me.LabelAboutCardTitle.Location = New System.Drawing.Point(16, 17)
        Me.LabelAboutCardTitle.Name = "LabelAboutCardTitle"
        Me.LabelAboutCardTitle.TabIndex = 0
        Me.LabelAboutCardTitle.Tag = "theme:heading"
        Me.LabelAboutCardTitle.Text = "Installed Windows"
        '
        'ToggleAbout
        '
        Me.ToggleAbout.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToggleAbout.Location = New System.Drawing.Point(868, 14)
        Me.ToggleAbout.Name = "ToggleAbout"
        Me.ToggleAbout.Size = New System.Drawing.Size(28, 28)
        Me.ToggleAbout.TabIndex = 1
        '
        'LabelOsNameCaption
        '
        Me.LabelOsNameCaption.AutoSize = True
        Me.LabelOsNameCaption.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelOsNameCaption.Location = New System.Drawing.Point(18, 62)
        Me.LabelOsNameCaption.Name = "LabelOsNameCaption"
        Me.LabelOsNameCaption.TabIndex = 2
        Me.LabelOsNameCaption.Tag = "theme:muted"
        Me.LabelOsNameCaption.Text = "Edition"
        '
        'LabelOsNameValue
        '
        Me.LabelOsNameValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelOsNameValue.AutoEllipsis = True
        Me.LabelOsNameValue.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelOsNameValue.Location = New System.Drawing.Point(300, 62)
        Me.LabelOsNameValue.Name = "LabelOsNameValue"
        Me.LabelOsNameValue.Size = New System.Drawing.Size(596, 20)
        Me.LabelOsNameValue.TabIndex = 3
        Me.LabelOsNameValue.Text = ""
        Me.LabelOsNameValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelEditionCaption
        '
        Me.LabelEditionCaption.AutoSize = True
        Me.LabelEditionCaption.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelEditionCaption.Location = New System.Drawing.Point(18, 96)
        Me.LabelEditionCaption.Name = "LabelEditionCaption"
        Me.LabelEditionCaption.TabIndex = 4
        Me.LabelEditionCaption.Tag = "theme:muted"
        Me.LabelEditionCaption.Text = "Edition ID"
        '
        'LabelEditionValue
        '
        Me.LabelEditionValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelEditionValue.AutoEllipsis = True
        Me.LabelEditionValue.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelEditionValue.Location = New System.Drawing.Point(300, 96)
        Me.LabelEditionValue.Name = "LabelEditionValue"
        Me.LabelEditionValue.Size = New System.Drawing.Size(596, 20)
        Me.LabelEditionValue.TabIndex = 5
        Me.LabelEditionValue.Text = ""
        Me.LabelEditionValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelVersionCaption
        '
        Me.LabelVersionCaption.AutoSize = True
        Me.LabelVersionCaption.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelVersionCaption.Location = New System.Drawing.Point(18, 130)
        Me.LabelVersionCaption.Name = "LabelVersionCaption"
        Me.LabelVersionCaption.TabIndex = 6
        Me.LabelVersionCaption.Tag = "theme:muted"
        Me.LabelVersionCaption.Text = "Version"
        '
        'LabelVersionValue
        '
        Me.LabelVersionValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelVersionValue.AutoEllipsis = True
        Me.LabelVersionValue.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelVersionValue.Location = New System.Drawing.Point(300, 130)
        Me.LabelVersionValue.Name = "LabelVersionValue"
        Me.LabelVersionValue.Size = New System.Drawing.Size(596, 20)
        Me.LabelVersionValue.TabIndex = 7
        Me.LabelVersionValue.Text = ""
        Me.LabelVersionValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelBuildCaption
        '
        Me.LabelBuildCaption.AutoSize = True
        Me.LabelBuildCaption.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelBuildCaption.Location = New System.Drawing.Point(18, 164)
        Me.LabelBuildCaption.Name = "LabelBuildCaption"
        Me.LabelBuildCaption.TabIndex = 8
        Me.LabelBuildCaption.Tag = "theme:muted"
        Me.LabelBuildCaption.Text = "OS build"
        '
        'LabelBuildValue
        '
        Me.LabelBuildValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelBuildValue.AutoEllipsis = True
        Me.LabelBuildValue.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelBuildValue.Location = New System.Drawing.Point(300, 164)
        Me.LabelBuildValue.Name = "LabelBuildValue"
        Me.LabelBuildValue.Size = New System.Drawing.Size(596, 20)
        Me.LabelBuildValue.TabIndex = 9
        Me.LabelBuildValue.Text = ""
        Me.LabelBuildValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelInstallTypeCaption
        '
        Me.LabelInstallTypeCaption.AutoSize = True
        Me.LabelInstallTypeCaption.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelInstallTypeCaption.Location = New System.Drawing.Point(18, 198)
        Me.LabelInstallTypeCaption.Name = "LabelInstallTypeCaption"
        Me.LabelInstallTypeCaption.TabIndex = 10
        Me.LabelInstallTypeCaption.Tag = "theme:muted"
        Me.LabelInstallTypeCaption.Text = "Installation type"
        '
        'LabelInstallTypeValue
        '
        Me.LabelInstallTypeValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelInstallTypeValue.AutoEllipsis = True
        Me.LabelInstallTypeValue.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelInstallTypeValue.Location = New System.Drawing.Point(300, 198)
        Me.LabelInstallTypeValue.Name = "LabelInstallTypeValue"
        Me.LabelInstallTypeValue.Size = New System.Drawing.Size(596, 20)
        Me.LabelInstallTypeValue.TabIndex = 11
        Me.LabelInstallTypeValue.Text = ""
        Me.LabelInstallTypeValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelArchitectureCaption
        '
        Me.LabelArchitectureCaption.AutoSize = True
        Me.LabelArchitectureCaption.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelArchitectureCaption.Location = New System.Drawing.Point(18, 232)
        Me.LabelArchitectureCaption.Name = "LabelArchitectureCaption"
        Me.LabelArchitectureCaption.TabIndex = 12
        Me.LabelArchitectureCaption.Tag = "theme:muted"
        Me.LabelArchitectureCaption.Text = "Architecture"
        '
        'LabelArchitectureValue
        '
        Me.LabelArchitectureValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelArchitectureValue.AutoEllipsis = True
        Me.LabelArchitectureValue.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelArchitectureValue.Location = New System.Drawing.Point(300, 232)
        Me.LabelArchitectureValue.Name = "LabelArchitectureValue"
        Me.LabelArchitectureValue.Size = New System.Drawing.Size(596, 20)
        Me.LabelArchitectureValue.TabIndex = 13
        Me.LabelArchitectureValue.Text = ""
        Me.LabelArchitectureValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelOsUpdateCaption
        '
        Me.LabelOsUpdateCaption.AutoSize = True
        Me.LabelOsUpdateCaption.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelOsUpdateCaption.Location = New System.Drawing.Point(18, 266)
        Me.LabelOsUpdateCaption.Name = "LabelOsUpdateCaption"
        Me.LabelOsUpdateCaption.TabIndex = 14
        Me.LabelOsUpdateCaption.Tag = "theme:muted"
        Me.LabelOsUpdateCaption.Text = "Feature update"
        '
        'LabelOsUpdateValue
        '
        Me.LabelOsUpdateValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelOsUpdateValue.AutoEllipsis = True
        Me.LabelOsUpdateValue.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelOsUpdateValue.Location = New System.Drawing.Point(300, 266)
        Me.LabelOsUpdateValue.Name = "LabelOsUpdateValue"
        Me.LabelOsUpdateValue.Size = New System.Drawing.Size(596, 20)
        Me.LabelOsUpdateValue.TabIndex = 15
        Me.LabelOsUpdateValue.Text = ""
        Me.LabelOsUpdateValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelEsuCaption
        '
        Me.LabelEsuCaption.AutoSize = True
        Me.LabelEsuCaption.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelEsuCaption.Location = New System.Drawing.Point(18, 320)
        Me.LabelEsuCaption.Name = "LabelEsuCaption"
        Me.LabelEsuCaption.TabIndex = 16
        Me.LabelEsuCaption.Tag = "theme:muted"
        Me.LabelEsuCaption.Text = "Extended Security Updates"
        '
        'LabelEsuValue
        '
        Me.LabelEsuValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelEsuValue.AutoEllipsis = True
        Me.LabelEsuValue.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LabelEsuValue.Location = New System.Drawing.Point(18, 340)
        Me.LabelEsuValue.Name = "LabelEsuValue"
        Me.LabelEsuValue.Size = New System.Drawing.Size(876, 20)
        Me.LabelEsuValue.TabIndex = 17
        Me.LabelEsuValue.Text = ""
        '
        'ButtonOpenAbout
        '
        Me.ButtonOpenAbout.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonOpenAbout.Location = New System.Drawing.Point(18, 300)
        Me.ButtonOpenAbout.Name = "ButtonOpenAbout"
        Me.ButtonOpenAbout.Size = New System.Drawing.Size(174, 30)
        Me.ButtonOpenAbout.TabIndex = 16
        Me.ButtonOpenAbout.Text = "Open in Settings"
        Me.ButtonOpenAbout.Visible = False
        '
        'CardResources
        '
        Me.CardResources.Controls.Add(Me.LabelResourcesCardTitle)
        Me.CardResources.Controls.Add(Me.ToggleResources)
        Me.CardResources.Controls.Add(Me.FlowResources)
        Me.CardResources.Dock = System.Windows.Forms.DockStyle.Top
        Me.CardResources.Location = New System.Drawing.Point(14, 803)
        Me.CardResources.Margin = New System.Windows.Forms.Padding(6)
        Me.CardResources.Name = "CardResources"
        Me.CardResources.Size = New System.Drawing.Size(912, 258)
        Me.CardResources.TabIndex = 4
        Me.CardResources.Tag = "theme:card"
        '
        'LabelResourcesCardTitle
        '
        Me.LabelResourcesCardTitle.AutoSize = True
        Me.LabelResourcesCardTitle.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold)
        Me.LabelResourcesCardTitle.Location = New System.Drawing.Point(16, 17)
        Me.LabelResourcesCardTitle.Name = "LabelResourcesCardTitle"
        Me.LabelResourcesCardTitle.TabIndex = 0
        Me.LabelResourcesCardTitle.Tag = "theme:heading"
        Me.LabelResourcesCardTitle.Text = "Microsoft Resources"
        '
        'ToggleResources
        '
        Me.ToggleResources.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToggleResources.Location = New System.Drawing.Point(868, 14)
        Me.ToggleResources.Name = "ToggleResources"
        Me.ToggleResources.Size = New System.Drawing.Size(28, 28)
        Me.ToggleResources.TabIndex = 1
        '
        'FlowResources
        '
        Me.FlowResources.AutoSize = True
        Me.FlowResources.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowResources.Controls.Add(Me.LinkWin10Lifecycle)
        Me.FlowResources.Controls.Add(Me.LinkWin11Lifecycle)
        Me.FlowResources.Controls.Add(Me.LinkWin11Requirements)
        Me.FlowResources.Controls.Add(Me.LinkUpdateCatalog)
        Me.FlowResources.Controls.Add(Me.LinkLifecycleFaq)
        Me.FlowResources.Controls.Add(Me.LinkActivationWebsite)
        Me.FlowResources.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowResources.Location = New System.Drawing.Point(18, 58)
        Me.FlowResources.Name = "FlowResources"
        Me.FlowResources.Size = New System.Drawing.Size(220, 186)
        Me.FlowResources.TabIndex = 2
        Me.FlowResources.WrapContents = False
        '
        'LinkWin10Lifecycle
        '
        Me.LinkWin10Lifecycle.AutoSize = True
        Me.LinkWin10Lifecycle.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LinkWin10Lifecycle.Location = New System.Drawing.Point(3, 3)
        Me.LinkWin10Lifecycle.Margin = New System.Windows.Forms.Padding(3, 4, 3, 11)
        Me.LinkWin10Lifecycle.Name = "LinkWin10Lifecycle"
        Me.LinkWin10Lifecycle.TabIndex = 0
        Me.LinkWin10Lifecycle.TabStop = True
        Me.LinkWin10Lifecycle.Text = "Windows 10 lifecycle"
        '
        'LinkWin11Lifecycle
        '
        Me.LinkWin11Lifecycle.AutoSize = True
        Me.LinkWin11Lifecycle.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LinkWin11Lifecycle.Margin = New System.Windows.Forms.Padding(3, 4, 3, 11)
        Me.LinkWin11Lifecycle.Name = "LinkWin11Lifecycle"
        Me.LinkWin11Lifecycle.TabIndex = 1
        Me.LinkWin11Lifecycle.TabStop = True
        Me.LinkWin11Lifecycle.Text = "Windows 11 lifecycle"
        '
        'LinkWin11Requirements
        '
        Me.LinkWin11Requirements.AutoSize = True
        Me.LinkWin11Requirements.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LinkWin11Requirements.Margin = New System.Windows.Forms.Padding(3, 4, 3, 11)
        Me.LinkWin11Requirements.Name = "LinkWin11Requirements"
        Me.LinkWin11Requirements.TabIndex = 2
        Me.LinkWin11Requirements.TabStop = True
        Me.LinkWin11Requirements.Text = "Windows 11 system requirements"
        '
        'LinkUpdateCatalog
        '
        Me.LinkUpdateCatalog.AutoSize = True
        Me.LinkUpdateCatalog.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LinkUpdateCatalog.Margin = New System.Windows.Forms.Padding(3, 4, 3, 11)
        Me.LinkUpdateCatalog.Name = "LinkUpdateCatalog"
        Me.LinkUpdateCatalog.TabIndex = 3
        Me.LinkUpdateCatalog.TabStop = True
        Me.LinkUpdateCatalog.Text = "Microsoft Update Catalog"
        '
        'LinkLifecycleFaq
        '
        Me.LinkLifecycleFaq.AutoSize = True
        Me.LinkLifecycleFaq.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LinkLifecycleFaq.Margin = New System.Windows.Forms.Padding(3, 4, 3, 11)
        Me.LinkLifecycleFaq.Name = "LinkLifecycleFaq"
        Me.LinkLifecycleFaq.TabIndex = 4
        Me.LinkLifecycleFaq.TabStop = True
        Me.LinkLifecycleFaq.Text = "Windows lifecycle FAQ"
        '
        'LinkActivationWebsite
        '
        Me.LinkActivationWebsite.AutoSize = True
        Me.LinkActivationWebsite.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LinkActivationWebsite.Margin = New System.Windows.Forms.Padding(3, 4, 3, 11)
        Me.LinkActivationWebsite.Name = "LinkActivationWebsite"
        Me.LinkActivationWebsite.TabIndex = 5
        Me.LinkActivationWebsite.TabStop = True
        Me.LinkActivationWebsite.Text = "Activate Windows (Microsoft)"
        '
        'WindowsInfoView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.RootLayout)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Name = "WindowsInfoView"
        Me.Size = New System.Drawing.Size(960, 700)
        Me.RootLayout.ResumeLayout(False)
        Me.RootLayout.PerformLayout()
        Me.CardSupport.ResumeLayout(False)
        Me.CardSupport.PerformLayout()
        Me.CardActivation.ResumeLayout(False)
        Me.CardActivation.PerformLayout()
        Me.FlowActivation.ResumeLayout(False)
        Me.CardAbout.ResumeLayout(False)
        Me.CardAbout.PerformLayout()
        Me.CardResources.ResumeLayout(False)
        Me.FlowResources.ResumeLayout(False)
        Me.FlowResources.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents RootLayout As TableLayoutPanel
    Friend WithEvents LabelTitle As Label
    Friend WithEvents CardSupport As CardPanel
    Friend WithEvents LabelSupportCardTitle As Label
    Friend WithEvents ToggleSupport As DisclosureButton
    Friend WithEvents GaugeSupport As WarrantyGauge
    Friend WithEvents PillSupport As StatusPill
    Friend WithEvents LabelSupportDetail As Label
    Friend WithEvents CardActivation As CardPanel
    Friend WithEvents LabelActivationCardTitle As Label
    Friend WithEvents ToggleActivation As DisclosureButton
    Friend WithEvents LabelInstalledKeyCaption As Label
    Friend WithEvents LabelInstalledKeyValue As Label
    Friend WithEvents ButtonCopyKey As Button
    Friend WithEvents LabelBiosKeyCaption As Label
    Friend WithEvents LabelBiosKeyValue As Label
    Friend WithEvents ButtonCopyBios As Button
    Friend WithEvents FlowActivation As FlowLayoutPanel
    Friend WithEvents ButtonActivation As Button
    Friend WithEvents ButtonChangeKey As Button
    Friend WithEvents ButtonSaveKey As Button
    Friend WithEvents ButtonActivationOptions As Button
    Friend WithEvents CardAbout As CardPanel
    Friend WithEvents LabelAboutCardTitle As Label
    Friend WithEvents ToggleAbout As DisclosureButton
    Friend WithEvents LabelOsNameCaption As Label
    Friend WithEvents LabelOsNameValue As Label
    Friend WithEvents LabelEditionCaption As Label
    Friend WithEvents LabelEditionValue As Label
    Friend WithEvents LabelVersionCaption As Label
    Friend WithEvents LabelVersionValue As Label
    Friend WithEvents LabelBuildCaption As Label
    Friend WithEvents LabelBuildValue As Label
    Friend WithEvents LabelInstallTypeCaption As Label
    Friend WithEvents LabelInstallTypeValue As Label
    Friend WithEvents LabelArchitectureCaption As Label
    Friend WithEvents LabelArchitectureValue As Label
    Friend WithEvents LabelOsUpdateCaption As Label
    Friend WithEvents LabelOsUpdateValue As Label
    Friend WithEvents LabelEsuCaption As Label
    Friend WithEvents LabelEsuValue As Label
    Friend WithEvents ButtonOpenAbout As Button
    Friend WithEvents CardResources As CardPanel
    Friend WithEvents LabelResourcesCardTitle As Label
    Friend WithEvents ToggleResources As DisclosureButton
    Friend WithEvents FlowResources As FlowLayoutPanel
    Friend WithEvents LinkWin10Lifecycle As LinkLabel
    Friend WithEvents LinkWin11Lifecycle As LinkLabel
    Friend WithEvents LinkWin11Requirements As LinkLabel
    Friend WithEvents LinkUpdateCatalog As LinkLabel
    Friend WithEvents LinkLifecycleFaq As LinkLabel
    Friend WithEvents LinkActivationWebsite As LinkLabel
End Class
