<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DefragForm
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

    Friend WithEvents LabelDrive As System.Windows.Forms.Label
    Friend WithEvents ComboDrive As System.Windows.Forms.ComboBox
    Friend WithEvents LabelModeHeading As System.Windows.Forms.Label
    Friend WithEvents RadioFull As System.Windows.Forms.RadioButton
    Friend WithEvents RadioForce As System.Windows.Forms.RadioButton
    Friend WithEvents RadioRetrim As System.Windows.Forms.RadioButton
    Friend WithEvents RadioAnalyze As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBoot As System.Windows.Forms.RadioButton
    Friend WithEvents RadioConsolidate As System.Windows.Forms.RadioButton
    Friend WithEvents LabelPreviewCaption As System.Windows.Forms.Label
    Friend WithEvents PanelPreview As System.Windows.Forms.Panel
    Friend WithEvents LabelCommandPreview As System.Windows.Forms.Label
    Friend WithEvents ButtonRun As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        LabelDrive = New Label()
        ComboDrive = New ComboBox()
        LabelModeHeading = New Label()
        RadioFull = New RadioButton()
        RadioForce = New RadioButton()
        RadioRetrim = New RadioButton()
        RadioAnalyze = New RadioButton()
        RadioBoot = New RadioButton()
        RadioConsolidate = New RadioButton()
        LabelPreviewCaption = New Label()
        PanelPreview = New Panel()
        LabelCommandPreview = New Label()
        ButtonRun = New Button()
        ButtonClose = New Button()
        PanelPreview.SuspendLayout()
        SuspendLayout()
        ' 
        ' LabelDrive
        ' 
        LabelDrive.AutoSize = True
        LabelDrive.Font = New Font("Segoe UI", 9.75F)
        LabelDrive.Location = New Point(20, 22)
        LabelDrive.Name = "LabelDrive"
        LabelDrive.TabIndex = 0
        LabelDrive.Text = "Drive"
        ' 
        ' ComboDrive
        ' 
        ComboDrive.DropDownStyle = ComboBoxStyle.DropDownList
        ComboDrive.Font = New Font("Segoe UI", 9.75F)
        ComboDrive.Location = New Point(72, 18)
        ComboDrive.Name = "ComboDrive"
        ComboDrive.Size = New Size(130, 25)
        ComboDrive.TabIndex = 1
        ' 
        ' LabelModeHeading
        ' 
        LabelModeHeading.AutoSize = True
        LabelModeHeading.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold)
        LabelModeHeading.Location = New Point(20, 58)
        LabelModeHeading.Name = "LabelModeHeading"
        LabelModeHeading.TabIndex = 2
        LabelModeHeading.Tag = "theme:heading"
        LabelModeHeading.Text = "Defrag Mode"
        ' 
        ' RadioFull
        ' 
        RadioFull.AutoSize = True
        RadioFull.Checked = True
        RadioFull.Font = New Font("Segoe UI", 9.75F)
        RadioFull.Location = New Point(20, 88)
        RadioFull.Name = "RadioFull"
        RadioFull.TabIndex = 3
        RadioFull.Text = "Full defrag (/w /u)"
        ' 
        ' RadioForce
        ' 
        RadioForce.AutoSize = True
        RadioForce.Font = New Font("Segoe UI", 9.75F)
        RadioForce.Location = New Point(20, 116)
        RadioForce.Name = "RadioForce"
        RadioForce.TabIndex = 4
        RadioForce.Text = "Force defrag (/f /u)"
        ' 
        ' RadioRetrim
        ' 
        RadioRetrim.AutoSize = True
        RadioRetrim.Font = New Font("Segoe UI", 9.75F)
        RadioRetrim.Location = New Point(20, 144)
        RadioRetrim.Name = "RadioRetrim"
        RadioRetrim.TabIndex = 5
        RadioRetrim.Text = "Retrim SSD (/l)"
        ' 
        ' RadioAnalyze
        ' 
        RadioAnalyze.AutoSize = True
        RadioAnalyze.Font = New Font("Segoe UI", 9.75F)
        RadioAnalyze.Location = New Point(280, 88)
        RadioAnalyze.Name = "RadioAnalyze"
        RadioAnalyze.TabIndex = 6
        RadioAnalyze.Text = "Analyze only (/a)"
        ' 
        ' RadioBoot
        ' 
        RadioBoot.AutoSize = True
        RadioBoot.Font = New Font("Segoe UI", 9.75F)
        RadioBoot.Location = New Point(280, 116)
        RadioBoot.Name = "RadioBoot"
        RadioBoot.TabIndex = 7
        RadioBoot.Text = "Boot optimize (/b)"
        ' 
        ' RadioConsolidate
        ' 
        RadioConsolidate.AutoSize = True
        RadioConsolidate.Font = New Font("Segoe UI", 9.75F)
        RadioConsolidate.Location = New Point(280, 144)
        RadioConsolidate.Name = "RadioConsolidate"
        RadioConsolidate.TabIndex = 8
        RadioConsolidate.Text = "Consolidate free space (/x)"
        ' 
        ' LabelPreviewCaption
        ' 
        LabelPreviewCaption.AutoSize = True
        LabelPreviewCaption.Font = New Font("Segoe UI", 9F)
        LabelPreviewCaption.Location = New Point(20, 182)
        LabelPreviewCaption.Name = "LabelPreviewCaption"
        LabelPreviewCaption.TabIndex = 9
        LabelPreviewCaption.Tag = "theme:muted"
        LabelPreviewCaption.Text = "Command preview"
        ' 
        ' PanelPreview
        ' 
        PanelPreview.BorderStyle = BorderStyle.FixedSingle
        PanelPreview.Controls.Add(LabelCommandPreview)
        PanelPreview.Location = New Point(20, 204)
        PanelPreview.Name = "PanelPreview"
        PanelPreview.Size = New Size(464, 36)
        PanelPreview.TabIndex = 10
        PanelPreview.Tag = "theme:card"
        ' 
        ' LabelCommandPreview
        ' 
        LabelCommandPreview.Dock = DockStyle.Fill
        LabelCommandPreview.Font = New Font("Consolas", 10.5F)
        LabelCommandPreview.Name = "LabelCommandPreview"
        LabelCommandPreview.Padding = New Padding(10, 0, 6, 0)
        LabelCommandPreview.TabIndex = 0
        LabelCommandPreview.Tag = "theme:muted"
        LabelCommandPreview.Text = ""
        LabelCommandPreview.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' ButtonRun
        ' 
        ButtonRun.Font = New Font("Segoe UI", 9F)
        ButtonRun.Location = New Point(262, 258)
        ButtonRun.Name = "ButtonRun"
        ButtonRun.Size = New Size(114, 34)
        ButtonRun.TabIndex = 11
        ButtonRun.Tag = "theme:accent"
        ButtonRun.Text = "Run Defrag"
        ' 
        ' ButtonClose
        ' 
        ButtonClose.DialogResult = DialogResult.Cancel
        ButtonClose.Font = New Font("Segoe UI", 9F)
        ButtonClose.Location = New Point(384, 258)
        ButtonClose.Name = "ButtonClose"
        ButtonClose.Size = New Size(100, 34)
        ButtonClose.TabIndex = 12
        ButtonClose.Text = "Close"
        ' 
        ' DefragForm
        ' 
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = ButtonClose
        ClientSize = New Size(504, 306)
        Controls.Add(LabelDrive)
        Controls.Add(ComboDrive)
        Controls.Add(LabelModeHeading)
        Controls.Add(RadioFull)
        Controls.Add(RadioForce)
        Controls.Add(RadioRetrim)
        Controls.Add(RadioAnalyze)
        Controls.Add(RadioBoot)
        Controls.Add(RadioConsolidate)
        Controls.Add(LabelPreviewCaption)
        Controls.Add(PanelPreview)
        Controls.Add(ButtonRun)
        Controls.Add(ButtonClose)
        Font = New Font("Segoe UI", 9.75F)
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        MinimizeBox = True
        Name = "DefragForm"
        ShowIcon = False
        ShowInTaskbar = True
        StartPosition = FormStartPosition.CenterParent
        Text = "IXRORIO | Defrag"
        PanelPreview.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
