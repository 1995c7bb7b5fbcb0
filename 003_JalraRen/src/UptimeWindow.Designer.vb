<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UptimeWindow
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
        components = New System.ComponentModel.Container()
        LabelTitle = New Label()
        LabelSince = New Label()
        CardTotal = New CardPanel()
        LabelDays = New Label()
        LabelDaysCaption = New Label()
        LabelClock = New Label()
        CardCounts = New CardPanel()
        CountsLayout = New TableLayoutPanel()
        LabelBootCaption = New Label()
        LabelBootValue = New Label()
        LabelProblemCaption = New Label()
        LabelProblemValue = New Label()
        Tabs = New TabStrip()
        PageUptime = New Panel()
        PageSecurity = New Panel()
        LabelSecurityPlaceholder = New Label()
        ButtonReset = New Button()
        ButtonHide = New Button()
        PageUptime.SuspendLayout()
        PageSecurity.SuspendLayout()
        CardTotal.SuspendLayout()
        CardCounts.SuspendLayout()
        CountsLayout.SuspendLayout()
        SuspendLayout()
        ' 
        ' LabelTitle
        ' 
        LabelTitle.AutoSize = True
        LabelTitle.Location = New Point(18, 16)
        LabelTitle.Name = "LabelTitle"
        LabelTitle.Size = New Size(220, 21)
        LabelTitle.TabIndex = 0
        LabelTitle.Tag = "theme:heading"
        LabelTitle.Text = "Calsarex Computers Support Active"
        ' 
        ' LabelSince
        ' 
        LabelSince.AutoSize = True
        LabelSince.Font = New Font("Segoe UI", 9F)
        LabelSince.Location = New Point(17, 12)
        LabelSince.Name = "LabelSince"
        LabelSince.Size = New Size(180, 15)
        LabelSince.TabIndex = 1
        LabelSince.Tag = "theme:muted"
        LabelSince.Text = "Counting since —"
        ' 
        ' CardTotal
        ' 
        CardTotal.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        CardTotal.Controls.Add(LabelSince)
        CardTotal.Controls.Add(LabelDays)
        CardTotal.Controls.Add(LabelDaysCaption)
        CardTotal.Controls.Add(LabelClock)
        CardTotal.Controls.Add(ButtonReset)
        CardTotal.Location = New Point(0, 0)
        CardTotal.Name = "CardTotal"
        CardTotal.Size = New Size(368, 128)
        CardTotal.TabIndex = 2
        ' 
        ' LabelDays
        ' 
        LabelDays.AutoSize = True
        LabelDays.Location = New Point(16, 34)
        LabelDays.Name = "LabelDays"
        LabelDays.Size = New Size(56, 46)
        LabelDays.TabIndex = 0
        LabelDays.Tag = "theme:accenttext"
        LabelDays.Text = "0"
        ' 
        ' LabelDaysCaption
        ' 
        LabelDaysCaption.AutoSize = True
        LabelDaysCaption.Font = New Font("Segoe UI", 11.25F)
        LabelDaysCaption.Location = New Point(80, 56)
        LabelDaysCaption.Name = "LabelDaysCaption"
        LabelDaysCaption.Size = New Size(40, 20)
        LabelDaysCaption.TabIndex = 1
        LabelDaysCaption.Tag = "theme:muted"
        LabelDaysCaption.Text = "days"
        ' 
        ' LabelClock
        ' 
        LabelClock.AutoSize = True
        LabelClock.Font = New Font("Segoe UI", 15.75F)
        LabelClock.Location = New Point(17, 86)
        LabelClock.Name = "LabelClock"
        LabelClock.Size = New Size(110, 30)
        LabelClock.TabIndex = 2
        LabelClock.Text = "00:00:00"
        ' 
        ' CardCounts
        ' 
        CardCounts.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        CardCounts.Controls.Add(CountsLayout)
        CardCounts.Location = New Point(0, 138)
        CardCounts.Name = "CardCounts"
        CardCounts.Padding = New Padding(16, 10, 16, 10)
        CardCounts.Size = New Size(368, 78)
        CardCounts.TabIndex = 3
        ' 
        ' CountsLayout
        ' 
        CountsLayout.ColumnCount = 2
        CountsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        CountsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        CountsLayout.Controls.Add(LabelBootCaption, 0, 0)
        CountsLayout.Controls.Add(LabelBootValue, 1, 0)
        CountsLayout.Controls.Add(LabelProblemCaption, 0, 1)
        CountsLayout.Controls.Add(LabelProblemValue, 1, 1)
        CountsLayout.Dock = DockStyle.Fill
        CountsLayout.Location = New Point(16, 10)
        CountsLayout.Name = "CountsLayout"
        CountsLayout.RowCount = 2
        CountsLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        CountsLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        CountsLayout.Size = New Size(336, 58)
        CountsLayout.TabIndex = 0
        ' 
        ' LabelBootCaption
        ' 
        LabelBootCaption.AutoSize = True
        LabelBootCaption.Dock = DockStyle.Fill
        LabelBootCaption.Font = New Font("Segoe UI", 9.75F)
        LabelBootCaption.Location = New Point(3, 0)
        LabelBootCaption.Name = "LabelBootCaption"
        LabelBootCaption.Size = New Size(280, 29)
        LabelBootCaption.TabIndex = 0
        LabelBootCaption.Text = "Boot ups"
        LabelBootCaption.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' LabelBootValue
        ' 
        LabelBootValue.AutoSize = True
        LabelBootValue.Dock = DockStyle.Fill
        LabelBootValue.Location = New Point(289, 0)
        LabelBootValue.Name = "LabelBootValue"
        LabelBootValue.Size = New Size(44, 29)
        LabelBootValue.TabIndex = 1
        LabelBootValue.Text = "0"
        LabelBootValue.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' LabelProblemCaption
        ' 
        LabelProblemCaption.AutoSize = True
        LabelProblemCaption.Dock = DockStyle.Fill
        LabelProblemCaption.Font = New Font("Segoe UI", 9.75F)
        LabelProblemCaption.Location = New Point(3, 29)
        LabelProblemCaption.Name = "LabelProblemCaption"
        LabelProblemCaption.Size = New Size(280, 29)
        LabelProblemCaption.TabIndex = 2
        LabelProblemCaption.Text = "Problems"
        LabelProblemCaption.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' LabelProblemValue
        ' 
        LabelProblemValue.AutoSize = True
        LabelProblemValue.Dock = DockStyle.Fill
        LabelProblemValue.Location = New Point(289, 29)
        LabelProblemValue.Name = "LabelProblemValue"
        LabelProblemValue.Size = New Size(44, 29)
        LabelProblemValue.TabIndex = 3
        LabelProblemValue.Text = "0"
        LabelProblemValue.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Tabs
        ' 
        Tabs.Location = New Point(18, 48)
        Tabs.Name = "Tabs"
        Tabs.Size = New Size(368, 36)
        Tabs.TabIndex = 2
        ' 
        ' PageUptime
        ' 
        PageUptime.Controls.Add(CardTotal)
        PageUptime.Controls.Add(CardCounts)
        PageUptime.Location = New Point(18, 90)
        PageUptime.Name = "PageUptime"
        PageUptime.Size = New Size(368, 216)
        PageUptime.TabIndex = 3
        ' 
        ' PageSecurity
        ' 
        PageSecurity.Controls.Add(LabelSecurityPlaceholder)
        PageSecurity.Location = New Point(18, 90)
        PageSecurity.Name = "PageSecurity"
        PageSecurity.Size = New Size(368, 216)
        PageSecurity.TabIndex = 4
        PageSecurity.Visible = False
        ' 
        ' LabelSecurityPlaceholder
        ' 
        LabelSecurityPlaceholder.Location = New Point(0, 0)
        LabelSecurityPlaceholder.Name = "LabelSecurityPlaceholder"
        LabelSecurityPlaceholder.Size = New Size(368, 60)
        LabelSecurityPlaceholder.TabIndex = 0
        LabelSecurityPlaceholder.Tag = "theme:muted"
        LabelSecurityPlaceholder.Text = "Coming Soon."
        ' 
        ' ButtonReset
        ' 
        ButtonReset.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        ButtonReset.Font = New Font("Segoe UI", 9F)
        ButtonReset.Location = New Point(242, 47)
        ButtonReset.Name = "ButtonReset"
        ButtonReset.Size = New Size(110, 34)
        ButtonReset.TabIndex = 4
        ButtonReset.Tag = "theme:danger"
        ButtonReset.Text = "Reset"
        ' 
        ' ButtonHide
        ' 
        ButtonHide.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        ButtonHide.Font = New Font("Segoe UI", 9F)
        ButtonHide.Location = New Point(276, 324)
        ButtonHide.Name = "ButtonHide"
        ButtonHide.Size = New Size(110, 34)
        ButtonHide.TabIndex = 5
        ButtonHide.Tag = "theme:accent"
        ButtonHide.Text = "Hide"
        ' 
        ' UptimeWindow
        ' 
        AcceptButton = ButtonHide
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = ButtonHide
        ClientSize = New Size(404, 376)
        Controls.Add(LabelTitle)
        Controls.Add(Tabs)
        Controls.Add(PageUptime)
        Controls.Add(PageSecurity)
        Controls.Add(ButtonHide)
        Font = New Font("Segoe UI", 9.75F)
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        MinimizeBox = False
        Name = "UptimeWindow"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "Calsarex Computers Support Active"
        PageUptime.ResumeLayout(False)
        PageSecurity.ResumeLayout(False)
        PageSecurity.PerformLayout()
        CardTotal.ResumeLayout(False)
        CardTotal.PerformLayout()
        CardCounts.ResumeLayout(False)
        CountsLayout.ResumeLayout(False)
        CountsLayout.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents LabelTitle As Label
    Friend WithEvents LabelSince As Label
    Friend WithEvents CardTotal As CardPanel
    Friend WithEvents LabelDays As Label
    Friend WithEvents LabelDaysCaption As Label
    Friend WithEvents LabelClock As Label
    Friend WithEvents CardCounts As CardPanel
    Friend WithEvents CountsLayout As TableLayoutPanel
    Friend WithEvents LabelBootCaption As Label
    Friend WithEvents LabelBootValue As Label
    Friend WithEvents LabelProblemCaption As Label
    Friend WithEvents LabelProblemValue As Label
    Friend WithEvents Tabs As TabStrip
    Friend WithEvents PageUptime As Panel
    Friend WithEvents PageSecurity As Panel
    Friend WithEvents LabelSecurityPlaceholder As Label
    Friend WithEvents ButtonReset As Button
    Friend WithEvents ButtonHide As Button
End Class
