<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class WinReForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelTitle As System.Windows.Forms.Label
    Friend WithEvents LabelWarning As System.Windows.Forms.Label
    Friend WithEvents ButtonDiskManagement As System.Windows.Forms.Button
    Friend WithEvents ButtonAdminPrompt As System.Windows.Forms.Button
    Friend WithEvents ButtonInstructions As System.Windows.Forms.Button
    Friend WithEvents ButtonDisableWinRe As System.Windows.Forms.Button
    Friend WithEvents ButtonDeletePartition As System.Windows.Forms.Button
    Friend WithEvents ButtonCreatePartitionGpt As System.Windows.Forms.Button
    Friend WithEvents ButtonCreatePartitionMbr As System.Windows.Forms.Button
    Friend WithEvents ButtonGptAttributes As System.Windows.Forms.Button
    Friend WithEvents ButtonFormatPartition As System.Windows.Forms.Button
    Friend WithEvents ButtonSetIdMbr As System.Windows.Forms.Button
    Friend WithEvents ButtonEnableWinRe As System.Windows.Forms.Button
    Friend WithEvents ButtonConfirmWinRe As System.Windows.Forms.Button
    Friend WithEvents PanelHint As System.Windows.Forms.Panel
    Friend WithEvents LabelCommand As System.Windows.Forms.Label
    Friend WithEvents ButtonClose As System.Windows.Forms.Button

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LabelTitle = New System.Windows.Forms.Label()
        Me.LabelWarning = New System.Windows.Forms.Label()
        Me.ButtonDiskManagement = New System.Windows.Forms.Button()
        Me.ButtonAdminPrompt = New System.Windows.Forms.Button()
        Me.ButtonInstructions = New System.Windows.Forms.Button()
        Me.ButtonDisableWinRe = New System.Windows.Forms.Button()
        Me.ButtonDeletePartition = New System.Windows.Forms.Button()
        Me.ButtonCreatePartitionGpt = New System.Windows.Forms.Button()
        Me.ButtonCreatePartitionMbr = New System.Windows.Forms.Button()
        Me.ButtonGptAttributes = New System.Windows.Forms.Button()
        Me.ButtonFormatPartition = New System.Windows.Forms.Button()
        Me.ButtonSetIdMbr = New System.Windows.Forms.Button()
        Me.ButtonEnableWinRe = New System.Windows.Forms.Button()
        Me.ButtonConfirmWinRe = New System.Windows.Forms.Button()
        Me.PanelHint = New System.Windows.Forms.Panel()
        Me.LabelCommand = New System.Windows.Forms.Label()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelTitle
        '
        Me.LabelTitle.Font = New System.Drawing.Font("Segoe UI", 13.5!, System.Drawing.FontStyle.Bold)
        Me.LabelTitle.Location = New System.Drawing.Point(16, 14)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.Size = New System.Drawing.Size(768, 30)
        Me.LabelTitle.TabIndex = 0
        Me.LabelTitle.Tag = "theme:heading"
        Me.LabelTitle.Text = "WinRE Repair"
        Me.LabelTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelWarning
        '
        Me.LabelWarning.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold)
        Me.LabelWarning.Location = New System.Drawing.Point(16, 54)
        Me.LabelWarning.Name = "LabelWarning"
        Me.LabelWarning.Size = New System.Drawing.Size(768, 30)
        Me.LabelWarning.TabIndex = 1
        Me.LabelWarning.Tag = "theme:danger"
        Me.LabelWarning.Text = "For Advanced Users Only. If done incorrectly you could lose your data!"
        Me.LabelWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonDiskManagement
        '
        Me.ButtonDiskManagement.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonDiskManagement.Location = New System.Drawing.Point(42, 110)
        Me.ButtonDiskManagement.Name = "ButtonDiskManagement"
        Me.ButtonDiskManagement.Size = New System.Drawing.Size(215, 34)
        Me.ButtonDiskManagement.TabIndex = 2
        Me.ButtonDiskManagement.Text = "Run Disk Management"
        '
        'ButtonAdminPrompt
        '
        Me.ButtonAdminPrompt.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonAdminPrompt.Location = New System.Drawing.Point(42, 148)
        Me.ButtonAdminPrompt.Name = "ButtonAdminPrompt"
        Me.ButtonAdminPrompt.Size = New System.Drawing.Size(215, 34)
        Me.ButtonAdminPrompt.TabIndex = 3
        Me.ButtonAdminPrompt.Text = "Run Admin CMD"
        '
        'ButtonInstructions
        '
        Me.ButtonInstructions.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonInstructions.Location = New System.Drawing.Point(279, 110)
        Me.ButtonInstructions.Name = "ButtonInstructions"
        Me.ButtonInstructions.Size = New System.Drawing.Size(215, 34)
        Me.ButtonInstructions.TabIndex = 4
        Me.ButtonInstructions.Text = "Instructions"
        '
        'ButtonDisableWinRe
        '
        Me.ButtonDisableWinRe.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonDisableWinRe.Location = New System.Drawing.Point(279, 148)
        Me.ButtonDisableWinRe.Name = "ButtonDisableWinRe"
        Me.ButtonDisableWinRe.Size = New System.Drawing.Size(215, 34)
        Me.ButtonDisableWinRe.TabIndex = 5
        Me.ButtonDisableWinRe.Text = "Disable WinRE Command"
        '
        'ButtonDeletePartition
        '
        Me.ButtonDeletePartition.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonDeletePartition.Location = New System.Drawing.Point(279, 186)
        Me.ButtonDeletePartition.Name = "ButtonDeletePartition"
        Me.ButtonDeletePartition.Size = New System.Drawing.Size(215, 34)
        Me.ButtonDeletePartition.TabIndex = 6
        Me.ButtonDeletePartition.Text = "Delete Partition Command"
        '
        'ButtonCreatePartitionGpt
        '
        Me.ButtonCreatePartitionGpt.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonCreatePartitionGpt.Location = New System.Drawing.Point(279, 224)
        Me.ButtonCreatePartitionGpt.Name = "ButtonCreatePartitionGpt"
        Me.ButtonCreatePartitionGpt.Size = New System.Drawing.Size(215, 34)
        Me.ButtonCreatePartitionGpt.TabIndex = 7
        Me.ButtonCreatePartitionGpt.Text = "Create Partition Command | GPT"
        '
        'ButtonCreatePartitionMbr
        '
        Me.ButtonCreatePartitionMbr.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonCreatePartitionMbr.Location = New System.Drawing.Point(279, 262)
        Me.ButtonCreatePartitionMbr.Name = "ButtonCreatePartitionMbr"
        Me.ButtonCreatePartitionMbr.Size = New System.Drawing.Size(215, 34)
        Me.ButtonCreatePartitionMbr.TabIndex = 8
        Me.ButtonCreatePartitionMbr.Text = "Create Partition Command | MBR"
        '
        'ButtonGptAttributes
        '
        Me.ButtonGptAttributes.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonGptAttributes.Location = New System.Drawing.Point(279, 300)
        Me.ButtonGptAttributes.Name = "ButtonGptAttributes"
        Me.ButtonGptAttributes.Size = New System.Drawing.Size(215, 34)
        Me.ButtonGptAttributes.TabIndex = 9
        Me.ButtonGptAttributes.Text = "Attributes Command"
        '
        'ButtonFormatPartition
        '
        Me.ButtonFormatPartition.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonFormatPartition.Location = New System.Drawing.Point(279, 338)
        Me.ButtonFormatPartition.Name = "ButtonFormatPartition"
        Me.ButtonFormatPartition.Size = New System.Drawing.Size(215, 34)
        Me.ButtonFormatPartition.TabIndex = 10
        Me.ButtonFormatPartition.Text = "Format Command | GPT"
        '
        'ButtonSetIdMbr
        '
        Me.ButtonSetIdMbr.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonSetIdMbr.Location = New System.Drawing.Point(279, 376)
        Me.ButtonSetIdMbr.Name = "ButtonSetIdMbr"
        Me.ButtonSetIdMbr.Size = New System.Drawing.Size(215, 34)
        Me.ButtonSetIdMbr.TabIndex = 11
        Me.ButtonSetIdMbr.Text = "Set ID Command | MBR"
        '
        'ButtonEnableWinRe
        '
        Me.ButtonEnableWinRe.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonEnableWinRe.Location = New System.Drawing.Point(279, 414)
        Me.ButtonEnableWinRe.Name = "ButtonEnableWinRe"
        Me.ButtonEnableWinRe.Size = New System.Drawing.Size(215, 34)
        Me.ButtonEnableWinRe.TabIndex = 12
        Me.ButtonEnableWinRe.Text = "Re-Enable WinRE Command"
        '
        'ButtonConfirmWinRe
        '
        Me.ButtonConfirmWinRe.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonConfirmWinRe.Location = New System.Drawing.Point(279, 452)
        Me.ButtonConfirmWinRe.Name = "ButtonConfirmWinRe"
        Me.ButtonConfirmWinRe.Size = New System.Drawing.Size(215, 34)
        Me.ButtonConfirmWinRe.TabIndex = 13
        Me.ButtonConfirmWinRe.Text = "Confirm WinRE Command"
        '
        'PanelHint
        '
        Me.PanelHint.Location = New System.Drawing.Point(520, 110)
        Me.PanelHint.Name = "PanelHint"
        Me.PanelHint.Size = New System.Drawing.Size(264, 380)
        Me.PanelHint.TabIndex = 20
        Me.PanelHint.TabStop = False
        '
        'LabelCommand
        '
        Me.LabelCommand.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelCommand.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.LabelCommand.Location = New System.Drawing.Point(42, 506)
        Me.LabelCommand.Name = "LabelCommand"
        Me.LabelCommand.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.LabelCommand.Size = New System.Drawing.Size(568, 30)
        Me.LabelCommand.TabIndex = 14
        Me.LabelCommand.Tag = "theme:muted"
        Me.LabelCommand.Text = "Click a command to copy it here, then paste it into the Admin CMD window."
        Me.LabelCommand.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonClose
        '
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonClose.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonClose.Location = New System.Drawing.Point(700, 503)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(84, 34)
        Me.ButtonClose.TabIndex = 15
        Me.ButtonClose.Text = "Close"
        '
        'WinReForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonClose
        Me.ClientSize = New System.Drawing.Size(800, 556)
        Me.Controls.Add(Me.LabelTitle)
        Me.Controls.Add(Me.LabelWarning)
        Me.Controls.Add(Me.ButtonDiskManagement)
        Me.Controls.Add(Me.ButtonAdminPrompt)
        Me.Controls.Add(Me.ButtonInstructions)
        Me.Controls.Add(Me.ButtonDisableWinRe)
        Me.Controls.Add(Me.ButtonDeletePartition)
        Me.Controls.Add(Me.ButtonCreatePartitionGpt)
        Me.Controls.Add(Me.ButtonCreatePartitionMbr)
        Me.Controls.Add(Me.ButtonGptAttributes)
        Me.Controls.Add(Me.ButtonFormatPartition)
        Me.Controls.Add(Me.ButtonSetIdMbr)
        Me.Controls.Add(Me.ButtonEnableWinRe)
        Me.Controls.Add(Me.ButtonConfirmWinRe)
        Me.Controls.Add(Me.PanelHint)
        Me.Controls.Add(Me.LabelCommand)
        Me.Controls.Add(Me.ButtonClose)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WinReForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "IXRORIO | WinRE Repair"
        Me.ResumeLayout(False)

    End Sub

End Class
