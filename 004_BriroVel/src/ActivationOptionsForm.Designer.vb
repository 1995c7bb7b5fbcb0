<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActivationOptionsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.LabelToolTitle = New System.Windows.Forms.Label()
        Me.CardMediaTool = New System.Windows.Forms.Panel()
        Me.IconMediaTool = New ServiceIcon()
        Me.LabelMediaTool = New System.Windows.Forms.Label()
        Me.LabelMediaToolDesc = New System.Windows.Forms.Label()
        Me.ButtonMedia10 = New ProgressButton()
        Me.ButtonMedia11 = New ProgressButton()
        Me.CardChangeKey = New System.Windows.Forms.Panel()
        Me.IconChangeKey = New ServiceIcon()
        Me.LabelChangeKey = New System.Windows.Forms.Label()
        Me.LabelChangeKeyDesc = New System.Windows.Forms.Label()
        Me.ButtonChangeKey = New System.Windows.Forms.Button()
        Me.CardReinstall = New System.Windows.Forms.Panel()
        Me.IconReinstall = New ServiceIcon()
        Me.LabelReinstall = New System.Windows.Forms.Label()
        Me.LabelReinstallDesc = New System.Windows.Forms.Label()
        Me.ButtonReinstallLicense = New System.Windows.Forms.Button()
        Me.CardUninstall = New System.Windows.Forms.Panel()
        Me.IconUninstall = New ServiceIcon()
        Me.LabelUninstall = New System.Windows.Forms.Label()
        Me.LabelUninstallDesc = New System.Windows.Forms.Label()
        Me.ButtonUninstallLicense = New System.Windows.Forms.Button()
        Me.CardClearKey = New System.Windows.Forms.Panel()
        Me.IconClearKey = New ServiceIcon()
        Me.LabelClearKey = New System.Windows.Forms.Label()
        Me.LabelClearKeyDesc = New System.Windows.Forms.Label()
        Me.ButtonClearKey = New System.Windows.Forms.Button()
        Me.CardRufus = New System.Windows.Forms.Panel()
        Me.IconRufus = New ServiceIcon()
        Me.LabelRufus = New System.Windows.Forms.Label()
        Me.LabelRufusDesc = New System.Windows.Forms.Label()
        Me.ButtonRufus = New ProgressButton()
        Me.CardDesktopRestore = New System.Windows.Forms.Panel()
        Me.IconDesktopRestore = New ServiceIcon()
        Me.LabelDesktopRestore = New System.Windows.Forms.Label()
        Me.LabelDesktopRestoreDesc = New System.Windows.Forms.Label()
        Me.ButtonDesktopRestore = New ProgressButton()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.CardMediaTool.SuspendLayout()
        Me.CardChangeKey.SuspendLayout()
        Me.CardReinstall.SuspendLayout()
        Me.CardUninstall.SuspendLayout()
        Me.CardClearKey.SuspendLayout()
        Me.CardRufus.SuspendLayout()
        Me.CardDesktopRestore.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelToolTitle
        '
        Me.LabelToolTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelToolTitle.Font = New System.Drawing.Font("Segoe UI", 13.5!, System.Drawing.FontStyle.Bold)
        Me.LabelToolTitle.Location = New System.Drawing.Point(24, 20)
        Me.LabelToolTitle.Name = "LabelToolTitle"
        Me.LabelToolTitle.Size = New System.Drawing.Size(572, 32)
        Me.LabelToolTitle.TabIndex = 0
        Me.LabelToolTitle.Tag = "theme:heading"
        Me.LabelToolTitle.Text = "Options"
        Me.LabelToolTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CardMediaTool
        '
        Me.CardMediaTool.Controls.Add(Me.IconMediaTool)
        Me.CardMediaTool.Controls.Add(Me.LabelMediaTool)
        Me.CardMediaTool.Controls.Add(Me.LabelMediaToolDesc)
        Me.CardMediaTool.Controls.Add(Me.ButtonMedia10)
        Me.CardMediaTool.Controls.Add(Me.ButtonMedia11)
        Me.CardMediaTool.Location = New System.Drawing.Point(24, 84)
        Me.CardMediaTool.Name = "CardMediaTool"
        Me.CardMediaTool.Size = New System.Drawing.Size(572, 76)
        Me.CardMediaTool.TabIndex = 1
        Me.CardMediaTool.Tag = "theme:card"
        '
        'IconMediaTool
        '
        Me.IconMediaTool.Location = New System.Drawing.Point(16, 18)
        Me.IconMediaTool.Name = "IconMediaTool"
        Me.IconMediaTool.Size = New System.Drawing.Size(40, 40)
        Me.IconMediaTool.TabIndex = 0
        '
        'LabelMediaTool
        '
        Me.LabelMediaTool.AutoSize = False
        Me.LabelMediaTool.Size = New System.Drawing.Size(300, 22)
        Me.LabelMediaTool.Font = New System.Drawing.Font("Segoe UI", 10.5!, System.Drawing.FontStyle.Bold)
        Me.LabelMediaTool.Location = New System.Drawing.Point(68, 18)
        Me.LabelMediaTool.Name = "LabelMediaTool"
        Me.LabelMediaTool.TabIndex = 1
        Me.LabelMediaTool.Tag = "theme:heading"
        Me.LabelMediaTool.Text = "Windows Media Creation Tool"
        '
        'LabelMediaToolDesc
        '
        Me.LabelMediaToolDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelMediaToolDesc.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelMediaToolDesc.Location = New System.Drawing.Point(68, 42)
        Me.LabelMediaToolDesc.Name = "LabelMediaToolDesc"
        Me.LabelMediaToolDesc.Size = New System.Drawing.Size(260, 20)
        Me.LabelMediaToolDesc.TabIndex = 2
        Me.LabelMediaToolDesc.Tag = "theme:muted"
        Me.LabelMediaToolDesc.Text = "Makes Windows installation media."
        '
        'ButtonMedia10
        '
        Me.ButtonMedia10.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonMedia10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonMedia10.Location = New System.Drawing.Point(328, 20)
        Me.ButtonMedia10.Name = "ButtonMedia10"
        Me.ButtonMedia10.Size = New System.Drawing.Size(110, 35)
        Me.ButtonMedia10.TabIndex = 3
        Me.ButtonMedia10.Tag = "theme:accent"
        Me.ButtonMedia10.Text = "Windows 10"
        '
        'ButtonMedia11
        '
        Me.ButtonMedia11.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonMedia11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonMedia11.Location = New System.Drawing.Point(448, 20)
        Me.ButtonMedia11.Name = "ButtonMedia11"
        Me.ButtonMedia11.Size = New System.Drawing.Size(110, 35)
        Me.ButtonMedia11.TabIndex = 4
        Me.ButtonMedia11.Tag = "theme:accent"
        Me.ButtonMedia11.Text = "Windows 11"
        '
        'CardChangeKey
        '
        Me.CardChangeKey.Controls.Add(Me.IconChangeKey)
        Me.CardChangeKey.Controls.Add(Me.LabelChangeKey)
        Me.CardChangeKey.Controls.Add(Me.LabelChangeKeyDesc)
        Me.CardChangeKey.Controls.Add(Me.ButtonChangeKey)
        Me.CardChangeKey.Location = New System.Drawing.Point(24, 84)
        Me.CardChangeKey.Name = "CardChangeKey"
        Me.CardChangeKey.Size = New System.Drawing.Size(572, 76)
        Me.CardChangeKey.TabIndex = 1
        Me.CardChangeKey.Tag = "theme:card"
        '
        'IconChangeKey
        '
        Me.IconChangeKey.Location = New System.Drawing.Point(16, 18)
        Me.IconChangeKey.Name = "IconChangeKey"
        Me.IconChangeKey.Size = New System.Drawing.Size(40, 40)
        Me.IconChangeKey.TabIndex = 0
        '
        'LabelChangeKey
        '
        Me.LabelChangeKey.AutoSize = False
        Me.LabelChangeKey.Size = New System.Drawing.Size(300, 22)
        Me.LabelChangeKey.Font = New System.Drawing.Font("Segoe UI", 10.5!, System.Drawing.FontStyle.Bold)
        Me.LabelChangeKey.Location = New System.Drawing.Point(68, 18)
        Me.LabelChangeKey.Name = "LabelChangeKey"
        Me.LabelChangeKey.TabIndex = 1
        Me.LabelChangeKey.Tag = "theme:heading"
        Me.LabelChangeKey.Text = "Change Product Key"
        '
        'LabelChangeKeyDesc
        '
        Me.LabelChangeKeyDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelChangeKeyDesc.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelChangeKeyDesc.Location = New System.Drawing.Point(68, 42)
        Me.LabelChangeKeyDesc.Name = "LabelChangeKeyDesc"
        Me.LabelChangeKeyDesc.Size = New System.Drawing.Size(330, 20)
        Me.LabelChangeKeyDesc.TabIndex = 2
        Me.LabelChangeKeyDesc.Tag = "theme:muted"
        Me.LabelChangeKeyDesc.Text = "Enter a different Windows product key."
        '
        'ButtonChangeKey
        '
        Me.ButtonChangeKey.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonChangeKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonChangeKey.Location = New System.Drawing.Point(412, 20)
        Me.ButtonChangeKey.Name = "ButtonChangeKey"
        Me.ButtonChangeKey.Size = New System.Drawing.Size(146, 35)
        Me.ButtonChangeKey.TabIndex = 3
        Me.ButtonChangeKey.Tag = "theme:accent"
        Me.ButtonChangeKey.Text = "Change Key"
        '
        'CardReinstall
        '
        Me.CardReinstall.Controls.Add(Me.IconReinstall)
        Me.CardReinstall.Controls.Add(Me.LabelReinstall)
        Me.CardReinstall.Controls.Add(Me.LabelReinstallDesc)
        Me.CardReinstall.Controls.Add(Me.ButtonReinstallLicense)
        Me.CardReinstall.Location = New System.Drawing.Point(24, 172)
        Me.CardReinstall.Name = "CardReinstall"
        Me.CardReinstall.Size = New System.Drawing.Size(572, 76)
        Me.CardReinstall.TabIndex = 2
        Me.CardReinstall.Tag = "theme:card"
        '
        'IconReinstall
        '
        Me.IconReinstall.Location = New System.Drawing.Point(16, 18)
        Me.IconReinstall.Name = "IconReinstall"
        Me.IconReinstall.Size = New System.Drawing.Size(40, 40)
        Me.IconReinstall.TabIndex = 0
        '
        'LabelReinstall
        '
        Me.LabelReinstall.AutoSize = False
        Me.LabelReinstall.Size = New System.Drawing.Size(300, 22)
        Me.LabelReinstall.Font = New System.Drawing.Font("Segoe UI", 10.5!, System.Drawing.FontStyle.Bold)
        Me.LabelReinstall.Location = New System.Drawing.Point(68, 18)
        Me.LabelReinstall.Name = "LabelReinstall"
        Me.LabelReinstall.TabIndex = 1
        Me.LabelReinstall.Tag = "theme:heading"
        Me.LabelReinstall.Text = "Reinstall System License Files"
        '
        'LabelReinstallDesc
        '
        Me.LabelReinstallDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelReinstallDesc.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelReinstallDesc.Location = New System.Drawing.Point(68, 42)
        Me.LabelReinstallDesc.Name = "LabelReinstallDesc"
        Me.LabelReinstallDesc.Size = New System.Drawing.Size(330, 20)
        Me.LabelReinstallDesc.TabIndex = 2
        Me.LabelReinstallDesc.Tag = "theme:muted"
        Me.LabelReinstallDesc.Text = "Re-register Windows' licensing files."
        '
        'ButtonReinstallLicense
        '
        Me.ButtonReinstallLicense.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonReinstallLicense.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonReinstallLicense.Location = New System.Drawing.Point(412, 20)
        Me.ButtonReinstallLicense.Name = "ButtonReinstallLicense"
        Me.ButtonReinstallLicense.Size = New System.Drawing.Size(146, 35)
        Me.ButtonReinstallLicense.TabIndex = 3
        Me.ButtonReinstallLicense.Text = "Reinstall Files"
        '
        'CardUninstall
        '
        Me.CardUninstall.Controls.Add(Me.IconUninstall)
        Me.CardUninstall.Controls.Add(Me.LabelUninstall)
        Me.CardUninstall.Controls.Add(Me.LabelUninstallDesc)
        Me.CardUninstall.Controls.Add(Me.ButtonUninstallLicense)
        Me.CardUninstall.Location = New System.Drawing.Point(24, 260)
        Me.CardUninstall.Name = "CardUninstall"
        Me.CardUninstall.Size = New System.Drawing.Size(572, 76)
        Me.CardUninstall.TabIndex = 3
        Me.CardUninstall.Tag = "theme:card"
        '
        'IconUninstall
        '
        Me.IconUninstall.Location = New System.Drawing.Point(16, 18)
        Me.IconUninstall.Name = "IconUninstall"
        Me.IconUninstall.Size = New System.Drawing.Size(40, 40)
        Me.IconUninstall.TabIndex = 0
        '
        'LabelUninstall
        '
        Me.LabelUninstall.AutoSize = False
        Me.LabelUninstall.Size = New System.Drawing.Size(300, 22)
        Me.LabelUninstall.Font = New System.Drawing.Font("Segoe UI", 10.5!, System.Drawing.FontStyle.Bold)
        Me.LabelUninstall.Location = New System.Drawing.Point(68, 18)
        Me.LabelUninstall.Name = "LabelUninstall"
        Me.LabelUninstall.TabIndex = 1
        Me.LabelUninstall.Tag = "theme:heading"
        Me.LabelUninstall.Text = "Uninstall Windows License"
        '
        'LabelUninstallDesc
        '
        Me.LabelUninstallDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelUninstallDesc.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelUninstallDesc.Location = New System.Drawing.Point(68, 42)
        Me.LabelUninstallDesc.Name = "LabelUninstallDesc"
        Me.LabelUninstallDesc.Size = New System.Drawing.Size(330, 20)
        Me.LabelUninstallDesc.TabIndex = 2
        Me.LabelUninstallDesc.Tag = "theme:muted"
        Me.LabelUninstallDesc.Text = "Removes the product key until one is re-entered."
        '
        'ButtonUninstallLicense
        '
        Me.ButtonUninstallLicense.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonUninstallLicense.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonUninstallLicense.Location = New System.Drawing.Point(412, 20)
        Me.ButtonUninstallLicense.Name = "ButtonUninstallLicense"
        Me.ButtonUninstallLicense.Size = New System.Drawing.Size(146, 35)
        Me.ButtonUninstallLicense.TabIndex = 3
        Me.ButtonUninstallLicense.Tag = "theme:danger"
        Me.ButtonUninstallLicense.Text = "Uninstall Key"
        '
        'CardClearKey
        '
        Me.CardClearKey.Controls.Add(Me.IconClearKey)
        Me.CardClearKey.Controls.Add(Me.LabelClearKey)
        Me.CardClearKey.Controls.Add(Me.LabelClearKeyDesc)
        Me.CardClearKey.Controls.Add(Me.ButtonClearKey)
        Me.CardClearKey.Location = New System.Drawing.Point(24, 348)
        Me.CardClearKey.Name = "CardClearKey"
        Me.CardClearKey.Size = New System.Drawing.Size(572, 76)
        Me.CardClearKey.TabIndex = 4
        Me.CardClearKey.Tag = "theme:card"
        '
        'IconClearKey
        '
        Me.IconClearKey.Location = New System.Drawing.Point(16, 18)
        Me.IconClearKey.Name = "IconClearKey"
        Me.IconClearKey.Size = New System.Drawing.Size(40, 40)
        Me.IconClearKey.TabIndex = 0
        '
        'LabelClearKey
        '
        Me.LabelClearKey.AutoSize = False
        Me.LabelClearKey.Size = New System.Drawing.Size(300, 22)
        Me.LabelClearKey.Font = New System.Drawing.Font("Segoe UI", 10.5!, System.Drawing.FontStyle.Bold)
        Me.LabelClearKey.Location = New System.Drawing.Point(68, 18)
        Me.LabelClearKey.Name = "LabelClearKey"
        Me.LabelClearKey.TabIndex = 1
        Me.LabelClearKey.Tag = "theme:heading"
        Me.LabelClearKey.Text = "Clear Product Key from Registry"
        '
        'LabelClearKeyDesc
        '
        Me.LabelClearKeyDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelClearKeyDesc.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelClearKeyDesc.Location = New System.Drawing.Point(68, 42)
        Me.LabelClearKeyDesc.Name = "LabelClearKeyDesc"
        Me.LabelClearKeyDesc.Size = New System.Drawing.Size(330, 20)
        Me.LabelClearKeyDesc.TabIndex = 2
        Me.LabelClearKeyDesc.Tag = "theme:muted"
        Me.LabelClearKeyDesc.Text = "Wipes the stored key from the registry."
        '
        'ButtonClearKey
        '
        Me.ButtonClearKey.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonClearKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClearKey.Location = New System.Drawing.Point(412, 20)
        Me.ButtonClearKey.Name = "ButtonClearKey"
        Me.ButtonClearKey.Size = New System.Drawing.Size(146, 35)
        Me.ButtonClearKey.TabIndex = 3
        Me.ButtonClearKey.Tag = "theme:danger"
        Me.ButtonClearKey.Text = "Clear Key"
        '
        'CardRufus
        '
        Me.CardRufus.Controls.Add(Me.IconRufus)
        Me.CardRufus.Controls.Add(Me.LabelRufus)
        Me.CardRufus.Controls.Add(Me.LabelRufusDesc)
        Me.CardRufus.Controls.Add(Me.ButtonRufus)
        Me.CardRufus.Location = New System.Drawing.Point(24, 436)
        Me.CardRufus.Name = "CardRufus"
        Me.CardRufus.Size = New System.Drawing.Size(572, 76)
        Me.CardRufus.TabIndex = 5
        Me.CardRufus.Tag = "theme:card"
        '
        'IconRufus
        '
        Me.IconRufus.Location = New System.Drawing.Point(16, 18)
        Me.IconRufus.Name = "IconRufus"
        Me.IconRufus.Size = New System.Drawing.Size(40, 40)
        Me.IconRufus.TabIndex = 0
        '
        'LabelRufus
        '
        Me.LabelRufus.AutoSize = False
        Me.LabelRufus.Size = New System.Drawing.Size(300, 22)
        Me.LabelRufus.Font = New System.Drawing.Font("Segoe UI", 10.5!, System.Drawing.FontStyle.Bold)
        Me.LabelRufus.Location = New System.Drawing.Point(68, 18)
        Me.LabelRufus.Name = "LabelRufus"
        Me.LabelRufus.TabIndex = 1
        Me.LabelRufus.Tag = "theme:heading"
        Me.LabelRufus.Text = "Rufus Software"
        '
        'LabelRufusDesc
        '
        Me.LabelRufusDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelRufusDesc.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelRufusDesc.Location = New System.Drawing.Point(68, 42)
        Me.LabelRufusDesc.Name = "LabelRufusDesc"
        Me.LabelRufusDesc.Size = New System.Drawing.Size(330, 20)
        Me.LabelRufusDesc.TabIndex = 2
        Me.LabelRufusDesc.Tag = "theme:muted"
        Me.LabelRufusDesc.Text = "Makes a bootable USB drive from an ISO."
        '
        'ButtonRufus
        '
        Me.ButtonRufus.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonRufus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRufus.Location = New System.Drawing.Point(412, 20)
        Me.ButtonRufus.Name = "ButtonRufus"
        Me.ButtonRufus.Size = New System.Drawing.Size(146, 35)
        Me.ButtonRufus.TabIndex = 3
        Me.ButtonRufus.Tag = "theme:accent"
        Me.ButtonRufus.Text = "Download"
        '
        'CardDesktopRestore
        '
        Me.CardDesktopRestore.Controls.Add(Me.IconDesktopRestore)
        Me.CardDesktopRestore.Controls.Add(Me.LabelDesktopRestore)
        Me.CardDesktopRestore.Controls.Add(Me.LabelDesktopRestoreDesc)
        Me.CardDesktopRestore.Controls.Add(Me.ButtonDesktopRestore)
        Me.CardDesktopRestore.Location = New System.Drawing.Point(24, 524)
        Me.CardDesktopRestore.Name = "CardDesktopRestore"
        Me.CardDesktopRestore.Size = New System.Drawing.Size(572, 76)
        Me.CardDesktopRestore.TabIndex = 6
        Me.CardDesktopRestore.Tag = "theme:card"
        '
        'IconDesktopRestore
        '
        Me.IconDesktopRestore.Location = New System.Drawing.Point(16, 18)
        Me.IconDesktopRestore.Name = "IconDesktopRestore"
        Me.IconDesktopRestore.Size = New System.Drawing.Size(40, 40)
        Me.IconDesktopRestore.TabIndex = 0
        '
        'LabelDesktopRestore
        '
        Me.LabelDesktopRestore.AutoSize = False
        Me.LabelDesktopRestore.Size = New System.Drawing.Size(300, 22)
        Me.LabelDesktopRestore.Font = New System.Drawing.Font("Segoe UI", 10.5!, System.Drawing.FontStyle.Bold)
        Me.LabelDesktopRestore.Location = New System.Drawing.Point(68, 18)
        Me.LabelDesktopRestore.Name = "LabelDesktopRestore"
        Me.LabelDesktopRestore.TabIndex = 1
        Me.LabelDesktopRestore.Tag = "theme:heading"
        Me.LabelDesktopRestore.Text = "Desktop Restore Software"
        '
        'LabelDesktopRestoreDesc
        '
        Me.LabelDesktopRestoreDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDesktopRestoreDesc.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelDesktopRestoreDesc.Location = New System.Drawing.Point(68, 42)
        Me.LabelDesktopRestoreDesc.Name = "LabelDesktopRestoreDesc"
        Me.LabelDesktopRestoreDesc.Size = New System.Drawing.Size(330, 20)
        Me.LabelDesktopRestoreDesc.TabIndex = 2
        Me.LabelDesktopRestoreDesc.Tag = "theme:muted"
        Me.LabelDesktopRestoreDesc.Text = "Saves and restores desktop icon positions."
        '
        'ButtonDesktopRestore
        '
        Me.ButtonDesktopRestore.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonDesktopRestore.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonDesktopRestore.Location = New System.Drawing.Point(412, 20)
        Me.ButtonDesktopRestore.Name = "ButtonDesktopRestore"
        Me.ButtonDesktopRestore.Size = New System.Drawing.Size(146, 35)
        Me.ButtonDesktopRestore.TabIndex = 3
        Me.ButtonDesktopRestore.Tag = "theme:accent"
        Me.ButtonDesktopRestore.Text = "Download"
        '
        'ButtonClose
        '
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonClose.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonClose.Location = New System.Drawing.Point(496, 616)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(100, 34)
        Me.ButtonClose.TabIndex = 5
        Me.ButtonClose.Text = "Close"
        '
        'ActivationOptionsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonClose
        Me.ClientSize = New System.Drawing.Size(620, 666)
        Me.Controls.Add(Me.LabelToolTitle)
        Me.Controls.Add(Me.CardMediaTool)
        Me.Controls.Add(Me.CardChangeKey)
        Me.Controls.Add(Me.CardReinstall)
        Me.Controls.Add(Me.CardUninstall)
        Me.Controls.Add(Me.CardClearKey)
        Me.Controls.Add(Me.CardRufus)
        Me.Controls.Add(Me.CardDesktopRestore)
        Me.Controls.Add(Me.ButtonClose)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimumSize = New System.Drawing.Size(560, 420)
        Me.MaximizeBox = True
        Me.MinimizeBox = False
        Me.Name = "ActivationOptionsForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "IXRORIO | Options"
        Me.CardMediaTool.ResumeLayout(False)
        Me.CardMediaTool.PerformLayout()
        Me.CardChangeKey.ResumeLayout(False)
        Me.CardChangeKey.PerformLayout()
        Me.CardReinstall.ResumeLayout(False)
        Me.CardReinstall.PerformLayout()
        Me.CardRufus.ResumeLayout(False)
        Me.CardRufus.PerformLayout()
        Me.CardDesktopRestore.ResumeLayout(False)
        Me.CardDesktopRestore.PerformLayout()
        Me.CardUninstall.ResumeLayout(False)
        Me.CardUninstall.PerformLayout()
        Me.CardClearKey.ResumeLayout(False)
        Me.CardClearKey.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelToolTitle As Label
    Friend WithEvents CardChangeKey As Panel
    Friend WithEvents IconChangeKey As ServiceIcon
    Friend WithEvents LabelChangeKey As Label
    Friend WithEvents LabelChangeKeyDesc As Label
    Friend WithEvents ButtonChangeKey As Button
    Friend WithEvents CardReinstall As Panel
    Friend WithEvents IconReinstall As ServiceIcon
    Friend WithEvents LabelReinstall As Label
    Friend WithEvents LabelReinstallDesc As Label
    Friend WithEvents ButtonReinstallLicense As Button
    Friend WithEvents CardUninstall As Panel
    Friend WithEvents IconUninstall As ServiceIcon
    Friend WithEvents LabelUninstall As Label
    Friend WithEvents LabelUninstallDesc As Label
    Friend WithEvents ButtonUninstallLicense As Button
    Friend WithEvents CardClearKey As Panel
    Friend WithEvents IconClearKey As ServiceIcon
    Friend WithEvents LabelClearKey As Label
    Friend WithEvents LabelClearKeyDesc As Label
    Friend WithEvents ButtonClearKey As Button
    Friend WithEvents CardRufus As Panel
    Friend WithEvents IconRufus As ServiceIcon
    Friend WithEvents LabelRufus As Label
    Friend WithEvents LabelRufusDesc As Label
    Friend WithEvents ButtonRufus As ProgressButton
    Friend WithEvents CardMediaTool As Panel
    Friend WithEvents IconMediaTool As ServiceIcon
    Friend WithEvents LabelMediaTool As Label
    Friend WithEvents LabelMediaToolDesc As Label
    Friend WithEvents ButtonMedia10 As ProgressButton
    Friend WithEvents ButtonMedia11 As ProgressButton
    Friend WithEvents CardDesktopRestore As Panel
    Friend WithEvents IconDesktopRestore As ServiceIcon
    Friend WithEvents LabelDesktopRestore As Label
    Friend WithEvents LabelDesktopRestoreDesc As Label
    Friend WithEvents ButtonDesktopRestore As ProgressButton
    Friend WithEvents ButtonClose As Button
End Class
