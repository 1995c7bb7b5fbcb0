<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DriverBackupForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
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
        LabelToolTitle = New Label()
        LabelDescription = New Label()
        LabelDestCaption = New Label()
        TextDestination = New TextBox()
        ButtonBrowse = New Button()
        ButtonStart = New Button()
        ButtonOpenFolder = New Button()
        ProgressBarRun = New ProgressBar()
        LabelStatus = New Label()
        PanelHint = New Panel()
        ButtonClose = New Button()
        SuspendLayout()
        ' 
        ' LabelToolTitle
        ' 
        LabelToolTitle.Font = New Font("Segoe UI", 13.5F, FontStyle.Bold)
        LabelToolTitle.Location = New Point(16, 16)
        LabelToolTitle.Name = "LabelToolTitle"
        LabelToolTitle.Size = New Size(688, 34)
        LabelToolTitle.TabIndex = 0
        LabelToolTitle.Tag = "theme:heading"
        LabelToolTitle.Text = "Backup System Drivers"
        LabelToolTitle.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' LabelDescription
        ' 
        LabelDescription.Font = New Font("Segoe UI", 9.75F)
        LabelDescription.Location = New Point(20, 88)
        LabelDescription.Name = "LabelDescription"
        LabelDescription.Size = New Size(330, 64)
        LabelDescription.TabIndex = 1
        LabelDescription.Text = "Copies every third-party device driver on this PC into a folder you choose, so they can be put back after a reinstall. Windows' own drivers aren't included — those return with Windows."
        ' 
        ' LabelDestCaption
        ' 
        LabelDestCaption.AutoSize = True
        LabelDestCaption.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold)
        LabelDestCaption.Location = New Point(20, 164)
        LabelDestCaption.Name = "LabelDestCaption"
        LabelDestCaption.TabIndex = 2
        LabelDestCaption.Text = "Save the backup to"
        ' 
        ' TextDestination
        ' 
        TextDestination.Font = New Font("Segoe UI", 9.75F)
        TextDestination.Location = New Point(20, 188)
        TextDestination.Name = "TextDestination"
        TextDestination.Size = New Size(227, 25)
        TextDestination.TabIndex = 3
        ' 
        ' ButtonBrowse
        ' 
        ButtonBrowse.Font = New Font("Segoe UI", 9.75F)
        ButtonBrowse.Location = New Point(255, 183)
        ButtonBrowse.Name = "ButtonBrowse"
        ButtonBrowse.Size = New Size(95, 34)
        ButtonBrowse.TabIndex = 4
        ButtonBrowse.Text = "Browse…"
        ' 
        ' ButtonStart
        ' 
        ButtonStart.Font = New Font("Segoe UI", 9.75F)
        ButtonStart.Location = New Point(20, 378)
        ButtonStart.Name = "ButtonStart"
        ButtonStart.Size = New Size(160, 34)
        ButtonStart.TabIndex = 5
        ButtonStart.Tag = "theme:accent"
        ButtonStart.Text = "Start Backup"
        ' 
        ' ButtonOpenFolder
        ' 
        ButtonOpenFolder.Enabled = False
        ButtonOpenFolder.Font = New Font("Segoe UI", 9.75F)
        ButtonOpenFolder.Location = New Point(190, 378)
        ButtonOpenFolder.Name = "ButtonOpenFolder"
        ButtonOpenFolder.Size = New Size(160, 34)
        ButtonOpenFolder.TabIndex = 6
        ButtonOpenFolder.Text = "Open Folder"
        ' 
        ' ProgressBarRun
        ' 
        ProgressBarRun.Location = New Point(20, 240)
        ProgressBarRun.Name = "ProgressBarRun"
        ProgressBarRun.Size = New Size(330, 18)
        ProgressBarRun.TabIndex = 20
        ProgressBarRun.TabStop = False
        ProgressBarRun.Visible = False
        ' 
        ' LabelStatus
        ' 
        LabelStatus.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold)
        LabelStatus.Location = New Point(20, 268)
        LabelStatus.Name = "LabelStatus"
        LabelStatus.Size = New Size(330, 92)
        LabelStatus.TabIndex = 21
        LabelStatus.Text = ""
        ' 
        ' PanelHint
        ' 
        PanelHint.Location = New Point(372, 88)
        PanelHint.Name = "PanelHint"
        PanelHint.Size = New Size(332, 260)
        PanelHint.TabIndex = 22
        PanelHint.TabStop = False
        ' 
        ' ButtonClose
        ' 
        ButtonClose.DialogResult = DialogResult.Cancel
        ButtonClose.Font = New Font("Segoe UI", 9.75F)
        ButtonClose.Location = New Point(622, 378)
        ButtonClose.Name = "ButtonClose"
        ButtonClose.Size = New Size(82, 34)
        ButtonClose.TabIndex = 7
        ButtonClose.Text = "Close"
        ' 
        ' DriverBackupForm
        ' 
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = ButtonClose
        ClientSize = New Size(720, 432)
        Controls.Add(LabelToolTitle)
        Controls.Add(LabelDescription)
        Controls.Add(LabelDestCaption)
        Controls.Add(TextDestination)
        Controls.Add(ButtonBrowse)
        Controls.Add(ButtonStart)
        Controls.Add(ButtonOpenFolder)
        Controls.Add(ProgressBarRun)
        Controls.Add(LabelStatus)
        Controls.Add(PanelHint)
        Controls.Add(ButtonClose)
        Font = New Font("Segoe UI", 9.75F)
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        MinimizeBox = False
        Name = "DriverBackupForm"
        ShowIcon = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "IXRORIO | Backup System Drivers"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents LabelToolTitle As Label
    Friend WithEvents LabelDescription As Label
    Friend WithEvents LabelDestCaption As Label
    Friend WithEvents TextDestination As TextBox
    Friend WithEvents ButtonBrowse As Button
    Friend WithEvents ButtonStart As Button
    Friend WithEvents ButtonOpenFolder As Button
    Friend WithEvents ProgressBarRun As ProgressBar
    Friend WithEvents LabelStatus As Label
    Friend WithEvents PanelHint As Panel
    Friend WithEvents ButtonClose As Button
End Class
