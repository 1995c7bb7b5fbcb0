<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RepairToolForm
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
        Me.components = New System.ComponentModel.Container()
        Me.LabelToolTitle = New System.Windows.Forms.Label()
        Me.LabelDescription = New System.Windows.Forms.Label()
        Me.ButtonRun = New System.Windows.Forms.Button()
        Me.ButtonOtherTool = New System.Windows.Forms.Button()
        Me.ProgressBarRun = New System.Windows.Forms.ProgressBar()
        Me.LabelStatus = New System.Windows.Forms.Label()
        Me.ButtonShowLog = New System.Windows.Forms.Button()
        Me.PanelHint = New System.Windows.Forms.Panel()
        Me.ButtonRestart = New System.Windows.Forms.Button()
        Me.ButtonTurnAutorun = New System.Windows.Forms.Button()
        Me.ButtonSuspendBitLocker = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelToolTitle
        '
        Me.LabelToolTitle.Font = New System.Drawing.Font("Segoe UI", 13.5!, System.Drawing.FontStyle.Bold)
        Me.LabelToolTitle.Location = New System.Drawing.Point(16, 16)
        Me.LabelToolTitle.Name = "LabelToolTitle"
        Me.LabelToolTitle.Size = New System.Drawing.Size(688, 34)
        Me.LabelToolTitle.TabIndex = 0
        Me.LabelToolTitle.Tag = "theme:heading"
        Me.LabelToolTitle.Text = "Repair Tool"
        Me.LabelToolTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescription
        '
        Me.LabelDescription.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LabelDescription.Location = New System.Drawing.Point(20, 92)
        Me.LabelDescription.Name = "LabelDescription"
        Me.LabelDescription.Size = New System.Drawing.Size(330, 80)
        Me.LabelDescription.TabIndex = 1
        Me.LabelDescription.Text = ""
        '
        'ButtonRun
        '
        Me.ButtonRun.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonRun.Location = New System.Drawing.Point(20, 184)
        Me.ButtonRun.Name = "ButtonRun"
        Me.ButtonRun.Size = New System.Drawing.Size(160, 34)
        Me.ButtonRun.TabIndex = 2
        Me.ButtonRun.Tag = "theme:accent"
        Me.ButtonRun.Text = "Run"
        '
        'ButtonOtherTool
        '
        Me.ButtonOtherTool.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonOtherTool.Location = New System.Drawing.Point(190, 184)
        Me.ButtonOtherTool.Name = "ButtonOtherTool"
        Me.ButtonOtherTool.Size = New System.Drawing.Size(160, 34)
        Me.ButtonOtherTool.TabIndex = 3
        Me.ButtonOtherTool.Text = "Run SFC"
        '
        'ProgressBarRun
        '
        Me.ProgressBarRun.Location = New System.Drawing.Point(20, 244)
        Me.ProgressBarRun.Name = "ProgressBarRun"
        Me.ProgressBarRun.Size = New System.Drawing.Size(330, 18)
        Me.ProgressBarRun.TabIndex = 20
        Me.ProgressBarRun.TabStop = False
        Me.ProgressBarRun.Visible = False
        '
        'LabelStatus
        '
        Me.LabelStatus.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LabelStatus.Location = New System.Drawing.Point(20, 274)
        Me.LabelStatus.Name = "LabelStatus"
        Me.LabelStatus.Size = New System.Drawing.Size(330, 60)
        Me.LabelStatus.TabIndex = 21
        Me.LabelStatus.Text = ""
        Me.LabelStatus.Visible = False
        '
        'ButtonShowLog
        '
        Me.ButtonShowLog.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonShowLog.Location = New System.Drawing.Point(519, 378)
        Me.ButtonShowLog.Name = "ButtonShowLog"
        Me.ButtonShowLog.Size = New System.Drawing.Size(95, 34)
        Me.ButtonShowLog.TabIndex = 7
        Me.ButtonShowLog.Text = "Show Log"
        Me.ButtonShowLog.Visible = False
        '
        'PanelHint
        '
        Me.PanelHint.Location = New System.Drawing.Point(372, 88)
        Me.PanelHint.Name = "PanelHint"
        Me.PanelHint.Size = New System.Drawing.Size(332, 300)
        Me.PanelHint.TabIndex = 22
        Me.PanelHint.TabStop = False
        '
        'ButtonRestart
        '
        Me.ButtonRestart.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonRestart.Location = New System.Drawing.Point(20, 378)
        Me.ButtonRestart.Name = "ButtonRestart"
        Me.ButtonRestart.Size = New System.Drawing.Size(175, 34)
        Me.ButtonRestart.TabIndex = 4
        Me.ButtonRestart.Text = "Restart Your Computer"
        '
        'ButtonTurnAutorun
        '
        Me.ButtonTurnAutorun.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonTurnAutorun.Location = New System.Drawing.Point(203, 378)
        Me.ButtonTurnAutorun.Name = "ButtonTurnAutorun"
        Me.ButtonTurnAutorun.Size = New System.Drawing.Size(140, 34)
        Me.ButtonTurnAutorun.TabIndex = 5
        Me.ButtonTurnAutorun.Text = "Turn Autorun Off"
        '
        'ButtonSuspendBitLocker
        '
        Me.ButtonSuspendBitLocker.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonSuspendBitLocker.Location = New System.Drawing.Point(351, 378)
        Me.ButtonSuspendBitLocker.Name = "ButtonSuspendBitLocker"
        Me.ButtonSuspendBitLocker.Size = New System.Drawing.Size(160, 34)
        Me.ButtonSuspendBitLocker.TabIndex = 6
        Me.ButtonSuspendBitLocker.Text = "Suspend BitLocker"
        '
        'ButtonClose
        '
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonClose.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonClose.Location = New System.Drawing.Point(622, 378)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(82, 34)
        Me.ButtonClose.TabIndex = 8
        Me.ButtonClose.Text = "Close"
        '
        'RepairToolForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonClose
        Me.ClientSize = New System.Drawing.Size(720, 432)
        Me.Controls.Add(Me.LabelToolTitle)
        Me.Controls.Add(Me.LabelDescription)
        Me.Controls.Add(Me.ButtonRun)
        Me.Controls.Add(Me.ButtonOtherTool)
        Me.Controls.Add(Me.ProgressBarRun)
        Me.Controls.Add(Me.LabelStatus)
        Me.Controls.Add(Me.ButtonShowLog)
        Me.Controls.Add(Me.PanelHint)
        Me.Controls.Add(Me.ButtonRestart)
        Me.Controls.Add(Me.ButtonTurnAutorun)
        Me.Controls.Add(Me.ButtonSuspendBitLocker)
        Me.Controls.Add(Me.ButtonClose)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RepairToolForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "IXRORIO | Repair Tool"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelToolTitle As System.Windows.Forms.Label
    Friend WithEvents LabelDescription As System.Windows.Forms.Label
    Friend WithEvents ButtonRun As System.Windows.Forms.Button
    Friend WithEvents ButtonOtherTool As System.Windows.Forms.Button
    Friend WithEvents ProgressBarRun As System.Windows.Forms.ProgressBar
    Friend WithEvents LabelStatus As System.Windows.Forms.Label
    Friend WithEvents ButtonShowLog As System.Windows.Forms.Button
    Friend WithEvents PanelHint As System.Windows.Forms.Panel
    Friend WithEvents ButtonRestart As System.Windows.Forms.Button
    Friend WithEvents ButtonTurnAutorun As System.Windows.Forms.Button
    Friend WithEvents ButtonSuspendBitLocker As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
End Class
