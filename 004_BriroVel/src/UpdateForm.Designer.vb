<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdateForm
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
        components = New ComponentModel.Container()
        LabelHeading = New Label()
        LabelCurrentVersion = New Label()
        LabelServerVersion = New Label()
        LabelStatus = New Label()
        ProgressDownload = New ProgressBar()
        ButtonDownload = New Button()
        ButtonReleaseNotes = New Button()
        ButtonCancel = New Button()
        SuspendLayout()
        ' 
        ' LabelHeading
        ' 
        LabelHeading.AutoSize = True
        LabelHeading.Font = New Font("Segoe UI", 12F, FontStyle.Bold)
        LabelHeading.Location = New Point(16, 14)
        LabelHeading.Name = "LabelHeading"
        LabelHeading.TabIndex = 0
        LabelHeading.Tag = "theme:heading"
        LabelHeading.Text = "Update BriroVel"
        ' 
        ' LabelCurrentVersion
        ' 
        LabelCurrentVersion.AutoSize = True
        LabelCurrentVersion.Font = New Font("Segoe UI", 9.75F)
        LabelCurrentVersion.Location = New Point(18, 54)
        LabelCurrentVersion.Name = "LabelCurrentVersion"
        LabelCurrentVersion.TabIndex = 1
        LabelCurrentVersion.Text = "Installed version:"
        ' 
        ' LabelServerVersion
        ' 
        LabelServerVersion.AutoSize = True
        LabelServerVersion.Font = New Font("Segoe UI", 9.75F)
        LabelServerVersion.Location = New Point(18, 80)
        LabelServerVersion.Name = "LabelServerVersion"
        LabelServerVersion.TabIndex = 2
        LabelServerVersion.Text = "Latest version:"
        ' 
        ' LabelStatus
        ' 
        LabelStatus.Font = New Font("Segoe UI", 9F)
        LabelStatus.Location = New Point(18, 112)
        LabelStatus.Name = "LabelStatus"
        LabelStatus.Size = New Size(468, 24)
        LabelStatus.TabIndex = 3
        LabelStatus.Tag = "theme:muted"
        LabelStatus.Text = ""
        ' 
        ' ProgressDownload
        ' 
        ProgressDownload.Location = New Point(18, 140)
        ProgressDownload.Name = "ProgressDownload"
        ProgressDownload.Size = New Size(468, 22)
        ProgressDownload.TabIndex = 4
        ' 
        ' ButtonDownload
        ' 
        ButtonDownload.Font = New Font("Segoe UI", 9F)
        ButtonDownload.Location = New Point(18, 178)
        ButtonDownload.Name = "ButtonDownload"
        ButtonDownload.Size = New Size(180, 34)
        ButtonDownload.TabIndex = 5
        ButtonDownload.Tag = "theme:accent"
        ButtonDownload.Text = "Download & Install"
        ' 
        ' ButtonReleaseNotes
        ' 
        ButtonReleaseNotes.Font = New Font("Segoe UI", 9F)
        ButtonReleaseNotes.Location = New Point(206, 178)
        ButtonReleaseNotes.Name = "ButtonReleaseNotes"
        ButtonReleaseNotes.Size = New Size(140, 34)
        ButtonReleaseNotes.TabIndex = 6
        ButtonReleaseNotes.Text = "Release Notes"
        ' 
        ' ButtonCancel
        ' 
        ButtonCancel.DialogResult = DialogResult.Cancel
        ButtonCancel.Font = New Font("Segoe UI", 9F)
        ButtonCancel.Location = New Point(386, 178)
        ButtonCancel.Name = "ButtonCancel"
        ButtonCancel.Size = New Size(100, 34)
        ButtonCancel.TabIndex = 7
        ButtonCancel.Text = "Close"
        ' 
        ' UpdateForm
        ' 
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = ButtonCancel
        ClientSize = New Size(504, 230)
        Controls.Add(LabelHeading)
        Controls.Add(LabelCurrentVersion)
        Controls.Add(LabelServerVersion)
        Controls.Add(LabelStatus)
        Controls.Add(ProgressDownload)
        Controls.Add(ButtonDownload)
        Controls.Add(ButtonReleaseNotes)
        Controls.Add(ButtonCancel)
        Font = New Font("Segoe UI", 9.75F)
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        MinimizeBox = False
        Name = "UpdateForm"
        ShowIcon = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "BriroVel | Update"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents LabelHeading As Label
    Friend WithEvents LabelCurrentVersion As Label
    Friend WithEvents LabelServerVersion As Label
    Friend WithEvents LabelStatus As Label
    Friend WithEvents ProgressDownload As ProgressBar
    Friend WithEvents ButtonDownload As Button
    Friend WithEvents ButtonReleaseNotes As Button
    Friend WithEvents ButtonCancel As Button
End Class
