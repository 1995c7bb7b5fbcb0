<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SmbSharingForm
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
        LabelHeading = New Label()
        TextStatus = New TextBox()
        ButtonRefreshStatus = New Button()
        CardSharing = New Panel()
        LabelSharingTitle = New Label()
        ButtonAdvancedSharing = New Button()
        ButtonOptionalFeatures = New Button()
        ButtonStoredCredentials = New Button()
        ButtonBitLockerPanel = New Button()
        ButtonPrintServer = New Button()
        ButtonPrinterSettings = New Button()
        CardPolicies = New Panel()
        LabelPoliciesTitle = New Label()
        ButtonAllowGuestLogons = New Button()
        ButtonBlockGuestLogons = New Button()
        ButtonRelaxPrinterPolicy = New Button()
        ButtonEnforcePrinterPolicy = New Button()
        LinkGuestLogons = New LinkLabel()
        LinkPrinterPolicy = New LinkLabel()
        ButtonRestart = New Button()
        ButtonClose = New Button()
        CardSharing.SuspendLayout()
        CardPolicies.SuspendLayout()
        SuspendLayout()
        ' 
        ' LabelHeading
        ' 
        LabelHeading.Font = New Font("Segoe UI", 13.5F, FontStyle.Bold)
        LabelHeading.Location = New Point(16, 16)
        LabelHeading.Name = "LabelHeading"
        LabelHeading.Size = New Size(688, 34)
        LabelHeading.TabIndex = 0
        LabelHeading.Tag = "theme:heading"
        LabelHeading.Text = "File and Print Sharing (SMB)"
        LabelHeading.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' TextStatus
        ' 
        TextStatus.Font = New Font("Consolas", 9.75F)
        TextStatus.Location = New Point(18, 64)
        TextStatus.Multiline = True
        TextStatus.Name = "TextStatus"
        TextStatus.ReadOnly = True
        TextStatus.ScrollBars = ScrollBars.Vertical
        TextStatus.Size = New Size(560, 82)
        TextStatus.TabIndex = 1
        ' 
        ' ButtonRefreshStatus
        ' 
        ButtonRefreshStatus.Font = New Font("Segoe UI", 9F)
        ButtonRefreshStatus.Location = New Point(586, 64)
        ButtonRefreshStatus.Name = "ButtonRefreshStatus"
        ButtonRefreshStatus.Size = New Size(116, 34)
        ButtonRefreshStatus.TabIndex = 2
        ButtonRefreshStatus.Text = "Refresh"
        ' 
        ' CardSharing
        ' 
        CardSharing.Controls.Add(LabelSharingTitle)
        CardSharing.Controls.Add(ButtonAdvancedSharing)
        CardSharing.Controls.Add(ButtonOptionalFeatures)
        CardSharing.Controls.Add(ButtonStoredCredentials)
        CardSharing.Controls.Add(ButtonBitLockerPanel)
        CardSharing.Controls.Add(ButtonPrintServer)
        CardSharing.Controls.Add(ButtonPrinterSettings)
        CardSharing.Location = New Point(18, 162)
        CardSharing.Name = "CardSharing"
        CardSharing.Padding = New Padding(12)
        CardSharing.Size = New Size(684, 130)
        CardSharing.TabIndex = 3
        CardSharing.Tag = "theme:card"
        ' 
        ' LabelSharingTitle
        ' 
        LabelSharingTitle.AutoSize = True
        LabelSharingTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelSharingTitle.Location = New Point(12, 8)
        LabelSharingTitle.Name = "LabelSharingTitle"
        LabelSharingTitle.TabIndex = 0
        LabelSharingTitle.Tag = "theme:heading"
        LabelSharingTitle.Text = "Sharing Tools"
        ' 
        ' ButtonAdvancedSharing
        ' 
        ButtonAdvancedSharing.Font = New Font("Segoe UI", 9F)
        ButtonAdvancedSharing.Location = New Point(12, 40)
        ButtonAdvancedSharing.Name = "ButtonAdvancedSharing"
        ButtonAdvancedSharing.Size = New Size(212, 34)
        ButtonAdvancedSharing.TabIndex = 1
        ButtonAdvancedSharing.Text = "Advanced Sharing Settings"
        ' 
        ' ButtonOptionalFeatures
        ' 
        ButtonOptionalFeatures.Font = New Font("Segoe UI", 9F)
        ButtonOptionalFeatures.Location = New Point(232, 40)
        ButtonOptionalFeatures.Name = "ButtonOptionalFeatures"
        ButtonOptionalFeatures.Size = New Size(212, 34)
        ButtonOptionalFeatures.TabIndex = 2
        ButtonOptionalFeatures.Text = "Optional Features"
        ' 
        ' ButtonStoredCredentials
        ' 
        ButtonStoredCredentials.Font = New Font("Segoe UI", 9F)
        ButtonStoredCredentials.Location = New Point(452, 40)
        ButtonStoredCredentials.Name = "ButtonStoredCredentials"
        ButtonStoredCredentials.Size = New Size(212, 34)
        ButtonStoredCredentials.TabIndex = 3
        ButtonStoredCredentials.Text = "Stored Credentials"
        ' 
        ' ButtonBitLockerPanel
        ' 
        ButtonBitLockerPanel.Font = New Font("Segoe UI", 9F)
        ButtonBitLockerPanel.Location = New Point(12, 82)
        ButtonBitLockerPanel.Name = "ButtonBitLockerPanel"
        ButtonBitLockerPanel.Size = New Size(212, 34)
        ButtonBitLockerPanel.TabIndex = 4
        ButtonBitLockerPanel.Text = "BitLocker Control Panel"
        ' 
        ' ButtonPrintServer
        ' 
        ButtonPrintServer.Font = New Font("Segoe UI", 9F)
        ButtonPrintServer.Location = New Point(232, 82)
        ButtonPrintServer.Name = "ButtonPrintServer"
        ButtonPrintServer.Size = New Size(212, 34)
        ButtonPrintServer.TabIndex = 5
        ButtonPrintServer.Text = "Print Server Properties"
        ' 
        ' ButtonPrinterSettings
        ' 
        ButtonPrinterSettings.Font = New Font("Segoe UI", 9F)
        ButtonPrinterSettings.Location = New Point(452, 82)
        ButtonPrinterSettings.Name = "ButtonPrinterSettings"
        ButtonPrinterSettings.Size = New Size(212, 34)
        ButtonPrinterSettings.TabIndex = 6
        ButtonPrinterSettings.Text = "Printer Settings"
        ' 
        ' CardPolicies
        ' 
        CardPolicies.Controls.Add(LabelPoliciesTitle)
        CardPolicies.Controls.Add(ButtonAllowGuestLogons)
        CardPolicies.Controls.Add(ButtonBlockGuestLogons)
        CardPolicies.Controls.Add(ButtonRelaxPrinterPolicy)
        CardPolicies.Controls.Add(ButtonEnforcePrinterPolicy)
        CardPolicies.Location = New Point(18, 304)
        CardPolicies.Name = "CardPolicies"
        CardPolicies.Padding = New Padding(12)
        CardPolicies.Size = New Size(684, 130)
        CardPolicies.TabIndex = 4
        CardPolicies.Tag = "theme:card"
        ' 
        ' LabelPoliciesTitle
        ' 
        LabelPoliciesTitle.AutoSize = True
        LabelPoliciesTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelPoliciesTitle.Location = New Point(12, 8)
        LabelPoliciesTitle.Name = "LabelPoliciesTitle"
        LabelPoliciesTitle.TabIndex = 0
        LabelPoliciesTitle.Tag = "theme:heading"
        LabelPoliciesTitle.Text = "Security Policies"
        ' 
        ' ButtonAllowGuestLogons
        ' 
        ButtonAllowGuestLogons.Font = New Font("Segoe UI", 9F)
        ButtonAllowGuestLogons.Location = New Point(12, 40)
        ButtonAllowGuestLogons.Name = "ButtonAllowGuestLogons"
        ButtonAllowGuestLogons.Size = New Size(320, 34)
        ButtonAllowGuestLogons.TabIndex = 1
        ButtonAllowGuestLogons.Tag = "theme:danger"
        ButtonAllowGuestLogons.Text = "Allow Insecure Guest Logons"
        ' 
        ' ButtonBlockGuestLogons
        ' 
        ButtonBlockGuestLogons.Font = New Font("Segoe UI", 9F)
        ButtonBlockGuestLogons.Location = New Point(348, 40)
        ButtonBlockGuestLogons.Name = "ButtonBlockGuestLogons"
        ButtonBlockGuestLogons.Size = New Size(320, 34)
        ButtonBlockGuestLogons.TabIndex = 2
        ButtonBlockGuestLogons.Text = "Block Insecure Guest Logons"
        ' 
        ' ButtonRelaxPrinterPolicy
        ' 
        ButtonRelaxPrinterPolicy.Font = New Font("Segoe UI", 9F)
        ButtonRelaxPrinterPolicy.Location = New Point(12, 82)
        ButtonRelaxPrinterPolicy.Name = "ButtonRelaxPrinterPolicy"
        ButtonRelaxPrinterPolicy.Size = New Size(320, 34)
        ButtonRelaxPrinterPolicy.TabIndex = 3
        ButtonRelaxPrinterPolicy.Tag = "theme:danger"
        ButtonRelaxPrinterPolicy.Text = "Relax Printer Driver Install Policy"
        ' 
        ' ButtonEnforcePrinterPolicy
        ' 
        ButtonEnforcePrinterPolicy.Font = New Font("Segoe UI", 9F)
        ButtonEnforcePrinterPolicy.Location = New Point(348, 82)
        ButtonEnforcePrinterPolicy.Name = "ButtonEnforcePrinterPolicy"
        ButtonEnforcePrinterPolicy.Size = New Size(320, 34)
        ButtonEnforcePrinterPolicy.TabIndex = 4
        ButtonEnforcePrinterPolicy.Text = "Enforce Printer Driver Install Policy"
        ' 
        ' LinkGuestLogons
        ' 
        LinkGuestLogons.AutoSize = True
        LinkGuestLogons.Font = New Font("Segoe UI", 9F)
        LinkGuestLogons.Location = New Point(18, 442)
        LinkGuestLogons.Name = "LinkGuestLogons"
        LinkGuestLogons.TabIndex = 5
        LinkGuestLogons.Text = "About insecure guest logons"
        ' 
        ' LinkPrinterPolicy
        ' 
        LinkPrinterPolicy.AutoSize = True
        LinkPrinterPolicy.Font = New Font("Segoe UI", 9F)
        LinkPrinterPolicy.Location = New Point(18, 466)
        LinkPrinterPolicy.Name = "LinkPrinterPolicy"
        LinkPrinterPolicy.TabIndex = 6
        LinkPrinterPolicy.Text = "About the printer driver policy (CVE-2021-34481)"
        ' 
        ' ButtonRestart
        ' 
        ButtonRestart.Font = New Font("Segoe UI", 9F)
        ButtonRestart.Location = New Point(18, 496)
        ButtonRestart.Name = "ButtonRestart"
        ButtonRestart.Size = New Size(200, 34)
        ButtonRestart.TabIndex = 7
        ButtonRestart.Text = "Restart Your Computer"
        ' 
        ' ButtonClose
        ' 
        ButtonClose.DialogResult = DialogResult.Cancel
        ButtonClose.Font = New Font("Segoe UI", 9F)
        ButtonClose.Location = New Point(602, 496)
        ButtonClose.Name = "ButtonClose"
        ButtonClose.Size = New Size(100, 34)
        ButtonClose.TabIndex = 8
        ButtonClose.Text = "Close"
        ' 
        ' SmbSharingForm
        ' 
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = ButtonClose
        ClientSize = New Size(720, 548)
        Controls.Add(LabelHeading)
        Controls.Add(TextStatus)
        Controls.Add(ButtonRefreshStatus)
        Controls.Add(CardSharing)
        Controls.Add(CardPolicies)
        Controls.Add(LinkGuestLogons)
        Controls.Add(LinkPrinterPolicy)
        Controls.Add(ButtonRestart)
        Controls.Add(ButtonClose)
        Font = New Font("Segoe UI", 9.75F)
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        MinimizeBox = False
        Name = "SmbSharingForm"
        ShowIcon = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "IXRORIO | File and Print Sharing (SMB)"
        CardSharing.ResumeLayout(False)
        CardSharing.PerformLayout()
        CardPolicies.ResumeLayout(False)
        CardPolicies.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents LabelHeading As Label
    Friend WithEvents TextStatus As TextBox
    Friend WithEvents ButtonRefreshStatus As Button
    Friend WithEvents CardSharing As Panel
    Friend WithEvents LabelSharingTitle As Label
    Friend WithEvents ButtonAdvancedSharing As Button
    Friend WithEvents ButtonOptionalFeatures As Button
    Friend WithEvents ButtonStoredCredentials As Button
    Friend WithEvents ButtonBitLockerPanel As Button
    Friend WithEvents ButtonPrintServer As Button
    Friend WithEvents ButtonPrinterSettings As Button
    Friend WithEvents CardPolicies As Panel
    Friend WithEvents LabelPoliciesTitle As Label
    Friend WithEvents ButtonAllowGuestLogons As Button
    Friend WithEvents ButtonBlockGuestLogons As Button
    Friend WithEvents ButtonRelaxPrinterPolicy As Button
    Friend WithEvents ButtonEnforcePrinterPolicy As Button
    Friend WithEvents LinkGuestLogons As LinkLabel
    Friend WithEvents LinkPrinterPolicy As LinkLabel
    Friend WithEvents ButtonRestart As Button
    Friend WithEvents ButtonClose As Button
End Class
