<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AlertsView
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
        components = New System.ComponentModel.Container()
        RootLayout = New TableLayoutPanel()
        LabelTitle = New Label()
        CardAlerts = New Panel()
        IconAlerts = New ServiceIcon()
        LabelAlertsHeading = New Label()
        LabelAlertsInfo = New Label()
        LabelAlertsState = New Label()
        ButtonReadAlerts = New Button()
        RootLayout.SuspendLayout()
        CardAlerts.SuspendLayout()
        SuspendLayout()
        ' 
        ' RootLayout
        ' 
        RootLayout.ColumnCount = 1
        RootLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        RootLayout.Controls.Add(LabelTitle, 0, 0)
        RootLayout.Controls.Add(CardAlerts, 0, 1)
        RootLayout.Dock = DockStyle.Top
        RootLayout.AutoSize = True
        RootLayout.AutoSizeMode = AutoSizeMode.GrowAndShrink
        RootLayout.Location = New Point(0, 0)
        RootLayout.Name = "RootLayout"
        RootLayout.Padding = New Padding(8, 6, 8, 8)
        RootLayout.RowCount = 2
        RootLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 150.0F))
        RootLayout.TabIndex = 0
        ' 
        ' LabelTitle
        ' 
        LabelTitle.AutoSize = True
        LabelTitle.Font = New Font("Segoe UI", 14.25F, FontStyle.Bold)
        LabelTitle.Location = New Point(11, -2)
        LabelTitle.Margin = New Padding(3, 0, 3, 16)
        LabelTitle.Name = "LabelTitle"
        LabelTitle.TabIndex = 0
        LabelTitle.Tag = "theme:heading"
        LabelTitle.Text = "Alerts"
        ' 
        ' CardAlerts
        ' 
        CardAlerts.Controls.Add(IconAlerts)
        CardAlerts.Controls.Add(LabelAlertsHeading)
        CardAlerts.Controls.Add(LabelAlertsInfo)
        CardAlerts.Controls.Add(LabelAlertsState)
        CardAlerts.Controls.Add(ButtonReadAlerts)
        CardAlerts.Dock = DockStyle.Fill
        CardAlerts.Margin = New Padding(6)
        CardAlerts.Name = "CardAlerts"
        CardAlerts.Padding = New Padding(12)
        CardAlerts.Size = New Size(932, 138)
        CardAlerts.TabIndex = 1
        CardAlerts.Tag = "theme:card"
        ' 
        ' IconAlerts
        ' 
        IconAlerts.Location = New Point(14, 18)
        IconAlerts.Name = "IconAlerts"
        IconAlerts.Size = New Size(40, 40)
        IconAlerts.TabIndex = 0
        ' 
        ' LabelAlertsHeading
        ' 
        LabelAlertsHeading.AutoSize = True
        LabelAlertsHeading.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelAlertsHeading.Location = New Point(66, 14)
        LabelAlertsHeading.Name = "LabelAlertsHeading"
        LabelAlertsHeading.TabIndex = 1
        LabelAlertsHeading.Tag = "theme:heading"
        LabelAlertsHeading.Text = "ValdeTia Alerts"
        ' 
        ' LabelAlertsInfo
        ' 
        LabelAlertsInfo.Font = New Font("Segoe UI", 9.0F)
        LabelAlertsInfo.Location = New Point(66, 40)
        LabelAlertsInfo.Name = "LabelAlertsInfo"
        LabelAlertsInfo.Size = New Size(560, 20)
        LabelAlertsInfo.TabIndex = 2
        LabelAlertsInfo.Tag = "theme:muted"
        LabelAlertsInfo.Text = "ValdeTia sends out alerts to keep you informed."
        ' 
        ' LabelAlertsState
        ' 
        LabelAlertsState.Font = New Font("Segoe UI", 9.0F)
        LabelAlertsState.Location = New Point(66, 64)
        LabelAlertsState.Name = "LabelAlertsState"
        LabelAlertsState.Size = New Size(560, 20)
        LabelAlertsState.TabIndex = 3
        LabelAlertsState.Tag = "theme:muted"
        LabelAlertsState.Text = "Checking for alerts…"
        ' 
        ' ButtonReadAlerts
        ' 
        ButtonReadAlerts.Font = New Font("Segoe UI", 9.0F)
        ButtonReadAlerts.Location = New Point(66, 92)
        ButtonReadAlerts.Name = "ButtonReadAlerts"
        ButtonReadAlerts.Size = New Size(150, 35)
        ButtonReadAlerts.TabIndex = 4
        ButtonReadAlerts.Tag = "theme:accent"
        ButtonReadAlerts.Text = "Read Alerts"
        ' 
        ' AlertsView
        ' 
        AutoScaleDimensions = New SizeF(7.0F, 17.0F)
        AutoScaleMode = AutoScaleMode.Font
        AutoScroll = True
        Controls.Add(RootLayout)
        Font = New Font("Segoe UI", 9.75F)
        Name = "AlertsView"
        Size = New Size(960, 520)
        RootLayout.ResumeLayout(False)
        RootLayout.PerformLayout()
        CardAlerts.ResumeLayout(False)
        CardAlerts.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents RootLayout As TableLayoutPanel
    Friend WithEvents LabelTitle As Label
    Friend WithEvents CardAlerts As Panel
    Friend WithEvents IconAlerts As ServiceIcon
    Friend WithEvents LabelAlertsHeading As Label
    Friend WithEvents LabelAlertsInfo As Label
    Friend WithEvents LabelAlertsState As Label
    Friend WithEvents ButtonReadAlerts As Button
End Class
