<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class BackupRunForm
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
        Me.components = New System.ComponentModel.Container()
        Me.LabelToolTitle = New System.Windows.Forms.Label()
        Me.PanelSummary = New System.Windows.Forms.Panel()
        Me.ProgressBarRun = New System.Windows.Forms.ProgressBar()
        Me.LabelStatus = New System.Windows.Forms.Label()
        Me.LabelDetailsCaption = New System.Windows.Forms.Label()
        Me.ListLog = New System.Windows.Forms.ListBox()
        Me.ButtonStart = New System.Windows.Forms.Button()
        Me.ButtonStop = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelToolTitle
        '
        Me.LabelToolTitle.Font = New System.Drawing.Font("Segoe UI", 13.5!, System.Drawing.FontStyle.Bold)
        Me.LabelToolTitle.Location = New System.Drawing.Point(16, 16)
        Me.LabelToolTitle.Name = "LabelToolTitle"
        Me.LabelToolTitle.Size = New System.Drawing.Size(528, 32)
        Me.LabelToolTitle.TabIndex = 0
        Me.LabelToolTitle.Tag = "theme:heading"
        Me.LabelToolTitle.Text = "Backup Now"
        Me.LabelToolTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelSummary
        '
        Me.PanelSummary.Location = New System.Drawing.Point(20, 88)
        Me.PanelSummary.Name = "PanelSummary"
        Me.PanelSummary.Size = New System.Drawing.Size(520, 140)
        Me.PanelSummary.TabIndex = 1
        Me.PanelSummary.TabStop = False
        Me.PanelSummary.Tag = "theme:static"
        '
        'ProgressBarRun
        '
        Me.ProgressBarRun.Location = New System.Drawing.Point(20, 242)
        Me.ProgressBarRun.Name = "ProgressBarRun"
        Me.ProgressBarRun.Size = New System.Drawing.Size(520, 18)
        Me.ProgressBarRun.TabIndex = 10
        Me.ProgressBarRun.TabStop = False
        Me.ProgressBarRun.Visible = False
        '
        'LabelStatus
        '
        Me.LabelStatus.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LabelStatus.Location = New System.Drawing.Point(20, 266)
        Me.LabelStatus.Name = "LabelStatus"
        Me.LabelStatus.Size = New System.Drawing.Size(520, 24)
        Me.LabelStatus.TabIndex = 11
        Me.LabelStatus.Text = ""
        '
        'LabelDetailsCaption
        '
        Me.LabelDetailsCaption.AutoSize = True
        Me.LabelDetailsCaption.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LabelDetailsCaption.Location = New System.Drawing.Point(20, 298)
        Me.LabelDetailsCaption.Name = "LabelDetailsCaption"
        Me.LabelDetailsCaption.TabIndex = 12
        Me.LabelDetailsCaption.Tag = "theme:heading"
        Me.LabelDetailsCaption.Text = "Details"
        '
        'ListLog
        '
        Me.ListLog.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ListLog.FormattingEnabled = True
        Me.ListLog.IntegralHeight = False
        Me.ListLog.ItemHeight = 15
        Me.ListLog.Location = New System.Drawing.Point(20, 322)
        Me.ListLog.Name = "ListLog"
        Me.ListLog.Size = New System.Drawing.Size(520, 148)
        Me.ListLog.TabIndex = 13
        Me.ListLog.TabStop = False
        '
        'ButtonStart
        '
        Me.ButtonStart.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonStart.Location = New System.Drawing.Point(20, 484)
        Me.ButtonStart.Name = "ButtonStart"
        Me.ButtonStart.Size = New System.Drawing.Size(150, 34)
        Me.ButtonStart.TabIndex = 2
        Me.ButtonStart.Tag = "theme:accent"
        Me.ButtonStart.Text = "Start Backup"
        '
        'ButtonStop
        '
        Me.ButtonStop.Enabled = False
        Me.ButtonStop.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonStop.Location = New System.Drawing.Point(178, 484)
        Me.ButtonStop.Name = "ButtonStop"
        Me.ButtonStop.Size = New System.Drawing.Size(120, 34)
        Me.ButtonStop.TabIndex = 4
        Me.ButtonStop.Tag = "theme:danger"
        Me.ButtonStop.Text = "Stop Backup"
        '
        'ButtonClose
        '
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonClose.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ButtonClose.Location = New System.Drawing.Point(458, 484)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(82, 34)
        Me.ButtonClose.TabIndex = 3
        Me.ButtonClose.Text = "Close"
        '
        'BackupRunForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonClose
        Me.ClientSize = New System.Drawing.Size(560, 534)
        Me.Controls.Add(Me.LabelToolTitle)
        Me.Controls.Add(Me.PanelSummary)
        Me.Controls.Add(Me.ProgressBarRun)
        Me.Controls.Add(Me.LabelStatus)
        Me.Controls.Add(Me.LabelDetailsCaption)
        Me.Controls.Add(Me.ListLog)
        Me.Controls.Add(Me.ButtonStart)
        Me.Controls.Add(Me.ButtonStop)
        Me.Controls.Add(Me.ButtonClose)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BackupRunForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "IXRORIO | Backup Now"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelToolTitle As Label
    Friend WithEvents PanelSummary As Panel
    Friend WithEvents ProgressBarRun As ProgressBar
    Friend WithEvents LabelStatus As Label
    Friend WithEvents LabelDetailsCaption As Label
    Friend WithEvents ListLog As ListBox
    Friend WithEvents ButtonStart As Button
    Friend WithEvents ButtonStop As Button
    Friend WithEvents ButtonClose As Button
End Class
