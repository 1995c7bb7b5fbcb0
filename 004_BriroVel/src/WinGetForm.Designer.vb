<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WinGetForm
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
        Me.LabelHeading = New System.Windows.Forms.Label()
        Me.ListPresets = New System.Windows.Forms.ListBox()
        Me.LabelCommandPreview = New System.Windows.Forms.Label()
        Me.LabelNote = New System.Windows.Forms.Label()
        Me.LabelStatus = New System.Windows.Forms.Label()
        Me.ButtonRunWinGet = New System.Windows.Forms.Button()
        Me.ButtonCopyCommand = New System.Windows.Forms.Button()
        Me.ButtonGetAppInstaller = New System.Windows.Forms.Button()
        Me.ButtonRestart = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelHeading
        '
        Me.LabelHeading.AutoSize = True
        Me.LabelHeading.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelHeading.Location = New System.Drawing.Point(16, 14)
        Me.LabelHeading.Name = "LabelHeading"
        Me.LabelHeading.TabIndex = 0
        Me.LabelHeading.Tag = "theme:heading"
        Me.LabelHeading.Text = "Windows Package Manager (WinGet)"
        '
        'ListPresets
        '
        Me.ListPresets.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ListPresets.Location = New System.Drawing.Point(18, 54)
        Me.ListPresets.Name = "ListPresets"
        Me.ListPresets.Size = New System.Drawing.Size(604, 170)
        Me.ListPresets.TabIndex = 1
        '
        'LabelCommandPreview
        '
        Me.LabelCommandPreview.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelCommandPreview.Location = New System.Drawing.Point(18, 234)
        Me.LabelCommandPreview.Name = "LabelCommandPreview"
        Me.LabelCommandPreview.Size = New System.Drawing.Size(600, 38)
        Me.LabelCommandPreview.TabIndex = 2
        Me.LabelCommandPreview.Tag = "theme:muted"
        Me.LabelCommandPreview.Text = ""
        '
        'LabelNote
        '
        Me.LabelNote.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelNote.Location = New System.Drawing.Point(18, 278)
        Me.LabelNote.Name = "LabelNote"
        Me.LabelNote.Size = New System.Drawing.Size(604, 34)
        Me.LabelNote.TabIndex = 3
        Me.LabelNote.Tag = "theme:muted"
        Me.LabelNote.Text = "WinGet updates apps from the Microsoft-verified package repository. A console win" &
    "dow will show progress."
        '
        'LabelStatus
        '
        Me.LabelStatus.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelStatus.Location = New System.Drawing.Point(18, 318)
        Me.LabelStatus.Name = "LabelStatus"
        Me.LabelStatus.Size = New System.Drawing.Size(604, 22)
        Me.LabelStatus.TabIndex = 4
        Me.LabelStatus.Tag = "theme:muted"
        Me.LabelStatus.Text = ""
        '
        'ButtonRunWinGet
        '
        Me.ButtonRunWinGet.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonRunWinGet.Location = New System.Drawing.Point(18, 350)
        Me.ButtonRunWinGet.Name = "ButtonRunWinGet"
        Me.ButtonRunWinGet.Size = New System.Drawing.Size(190, 34)
        Me.ButtonRunWinGet.TabIndex = 5
        Me.ButtonRunWinGet.Tag = "theme:accent"
        Me.ButtonRunWinGet.Text = "Run Selected Command"
        '
        'ButtonCopyCommand
        '
        Me.ButtonCopyCommand.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonCopyCommand.Location = New System.Drawing.Point(216, 350)
        Me.ButtonCopyCommand.Name = "ButtonCopyCommand"
        Me.ButtonCopyCommand.Size = New System.Drawing.Size(150, 34)
        Me.ButtonCopyCommand.TabIndex = 6
        Me.ButtonCopyCommand.Text = "Copy Command"
        '
        'ButtonGetAppInstaller
        '
        Me.ButtonGetAppInstaller.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonGetAppInstaller.Location = New System.Drawing.Point(374, 350)
        Me.ButtonGetAppInstaller.Name = "ButtonGetAppInstaller"
        Me.ButtonGetAppInstaller.Size = New System.Drawing.Size(160, 34)
        Me.ButtonGetAppInstaller.TabIndex = 7
        Me.ButtonGetAppInstaller.Text = "Get App Installer"
        '
        'ButtonRestart
        '
        Me.ButtonRestart.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonRestart.Location = New System.Drawing.Point(18, 396)
        Me.ButtonRestart.Name = "ButtonRestart"
        Me.ButtonRestart.Size = New System.Drawing.Size(190, 34)
        Me.ButtonRestart.TabIndex = 8
        Me.ButtonRestart.Text = "Restart Your Computer"
        '
        'ButtonClose
        '
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonClose.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonClose.Location = New System.Drawing.Point(522, 396)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(100, 34)
        Me.ButtonClose.TabIndex = 9
        Me.ButtonClose.Text = "Close"
        '
        'WinGetForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonClose
        Me.ClientSize = New System.Drawing.Size(640, 460)
        Me.Controls.Add(Me.LabelHeading)
        Me.Controls.Add(Me.ListPresets)
        Me.Controls.Add(Me.LabelCommandPreview)
        Me.Controls.Add(Me.LabelNote)
        Me.Controls.Add(Me.LabelStatus)
        Me.Controls.Add(Me.ButtonRunWinGet)
        Me.Controls.Add(Me.ButtonCopyCommand)
        Me.Controls.Add(Me.ButtonGetAppInstaller)
        Me.Controls.Add(Me.ButtonRestart)
        Me.Controls.Add(Me.ButtonClose)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WinGetForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "BriroVel | WinGet"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelHeading As Label
    Friend WithEvents ListPresets As ListBox
    Friend WithEvents LabelCommandPreview As Label
    Friend WithEvents LabelNote As Label
    Friend WithEvents LabelStatus As Label
    Friend WithEvents ButtonRunWinGet As Button
    Friend WithEvents ButtonCopyCommand As Button
    Friend WithEvents ButtonGetAppInstaller As Button
    Friend WithEvents ButtonRestart As Button
    Friend WithEvents ButtonClose As Button
End Class
