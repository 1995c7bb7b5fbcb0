<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DriveCleanerForm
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
        LabelHeading = New Label()
        LabelWarning = New Label()
        LabelExplanation = New Label()
        FlowPanelDrives = New FlowLayoutPanel()
        ProgressWipe = New ProgressBar()
        LabelWipeStatus = New Label()
        ButtonStartClean = New Button()
        ButtonCancelClean = New Button()
        ButtonClose = New Button()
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
        LabelHeading.Text = "Drive Cleaner"
        ' 
        ' LabelWarning
        ' 
        LabelWarning.Font = New Font("Segoe UI", 9F)
        LabelWarning.Location = New Point(18, 50)
        LabelWarning.Name = "LabelWarning"
        LabelWarning.Size = New Size(604, 46)
        LabelWarning.TabIndex = 1
        LabelWarning.Tag = "theme:warning"
        LabelWarning.Text = "Cleaning free space on an SSD causes extra wear and is rarely needed — SSDs erase deleted data automatically with TRIM."
        ' 
        ' LabelExplanation
        ' 
        LabelExplanation.Font = New Font("Segoe UI", 9F)
        LabelExplanation.Location = New Point(18, 102)
        LabelExplanation.Name = "LabelExplanation"
        LabelExplanation.Size = New Size(604, 56)
        LabelExplanation.TabIndex = 2
        LabelExplanation.Tag = "theme:muted"
        LabelExplanation.Text = "Overwrites the free space on the selected drives with random data so previously deleted files cannot be recovered. Your existing files are not touched. A 500 MB safety margin is left free."
        ' 
        ' FlowPanelDrives
        ' 
        FlowPanelDrives.AutoScroll = True
        FlowPanelDrives.FlowDirection = FlowDirection.TopDown
        FlowPanelDrives.Location = New Point(18, 164)
        FlowPanelDrives.Name = "FlowPanelDrives"
        FlowPanelDrives.Padding = New Padding(6)
        FlowPanelDrives.Size = New Size(604, 150)
        FlowPanelDrives.TabIndex = 3
        FlowPanelDrives.Tag = "theme:card"
        FlowPanelDrives.WrapContents = False
        ' 
        ' ProgressWipe
        ' 
        ProgressWipe.Location = New Point(18, 328)
        ProgressWipe.Name = "ProgressWipe"
        ProgressWipe.Size = New Size(590, 22)
        ProgressWipe.TabIndex = 4
        ' 
        ' LabelWipeStatus
        ' 
        LabelWipeStatus.Font = New Font("Segoe UI", 9F)
        LabelWipeStatus.Location = New Point(18, 358)
        LabelWipeStatus.Name = "LabelWipeStatus"
        LabelWipeStatus.Size = New Size(604, 22)
        LabelWipeStatus.TabIndex = 5
        LabelWipeStatus.Tag = "theme:muted"
        LabelWipeStatus.Text = ""
        ' 
        ' ButtonStartClean
        ' 
        ButtonStartClean.Font = New Font("Segoe UI", 9F)
        ButtonStartClean.Location = New Point(18, 448)
        ButtonStartClean.Name = "ButtonStartClean"
        ButtonStartClean.Size = New Size(180, 34)
        ButtonStartClean.TabIndex = 6
        ButtonStartClean.Tag = "theme:accent"
        ButtonStartClean.Text = "Clean Free Space"
        ' 
        ' ButtonCancelClean
        ' 
        ButtonCancelClean.Enabled = False
        ButtonCancelClean.Font = New Font("Segoe UI", 9F)
        ButtonCancelClean.Location = New Point(206, 448)
        ButtonCancelClean.Name = "ButtonCancelClean"
        ButtonCancelClean.Size = New Size(110, 34)
        ButtonCancelClean.TabIndex = 7
        ButtonCancelClean.Text = "Cancel"
        ' 
        ' ButtonClose
        ' 
        ButtonClose.DialogResult = DialogResult.Cancel
        ButtonClose.Font = New Font("Segoe UI", 9F)
        ButtonClose.Location = New Point(522, 448)
        ButtonClose.Name = "ButtonClose"
        ButtonClose.Size = New Size(100, 34)
        ButtonClose.TabIndex = 8
        ButtonClose.Text = "Close"
        ' 
        ' DriveCleanerForm
        ' 
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = ButtonClose
        ClientSize = New Size(640, 520)
        Controls.Add(LabelHeading)
        Controls.Add(LabelWarning)
        Controls.Add(LabelExplanation)
        Controls.Add(FlowPanelDrives)
        Controls.Add(ProgressWipe)
        Controls.Add(LabelWipeStatus)
        Controls.Add(ButtonStartClean)
        Controls.Add(ButtonCancelClean)
        Controls.Add(ButtonClose)
        Font = New Font("Segoe UI", 9.75F)
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        MinimizeBox = False
        Name = "DriveCleanerForm"
        ShowIcon = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "BriroVel | Drive Cleaner"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents LabelHeading As Label
    Friend WithEvents LabelWarning As Label
    Friend WithEvents LabelExplanation As Label
    Friend WithEvents FlowPanelDrives As FlowLayoutPanel
    Friend WithEvents ProgressWipe As ProgressBar
    Friend WithEvents LabelWipeStatus As Label
    Friend WithEvents ButtonStartClean As Button
    Friend WithEvents ButtonCancelClean As Button
    Friend WithEvents ButtonClose As Button
End Class
