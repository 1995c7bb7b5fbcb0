<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ObteRiaView
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        components = New ComponentModel.Container()
        RootLayout = New TableLayoutPanel()
        LabelTitle = New Label()
        CardRemote = New Panel()
        LabelExplanation = New Label()
        FlowRemoteButtons = New FlowLayoutPanel()
        ButtonOpenRemote = New Button()
        ButtonRemoteWebsite = New Button()
        ButtonQuickAssist = New Button()
        ButtonEndSession = New Button()
        LabelSessionStatus = New Label()
        LabelRemoteCardTitle = New Label()
        RootLayout.SuspendLayout()
        CardRemote.SuspendLayout()
        FlowRemoteButtons.SuspendLayout()
        SuspendLayout()
        ' 
        ' RootLayout
        ' 
        RootLayout.ColumnCount = 1
        RootLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        RootLayout.Controls.Add(LabelTitle, 0, 0)
        RootLayout.Controls.Add(CardRemote, 0, 1)
        RootLayout.Dock = DockStyle.Top
        RootLayout.AutoSize = True
        RootLayout.AutoSizeMode = AutoSizeMode.GrowAndShrink
        RootLayout.Location = New Point(0, 0)
        RootLayout.Name = "RootLayout"
        RootLayout.Padding = New Padding(8, 6, 8, 8)
        RootLayout.RowCount = 2
        RootLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 196F))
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
        LabelTitle.Text = "ObteRia"
        ' 
        ' CardRemote
        ' 
        CardRemote.Controls.Add(LabelExplanation)
        CardRemote.Controls.Add(FlowRemoteButtons)
        CardRemote.Controls.Add(LabelSessionStatus)
        CardRemote.Controls.Add(LabelRemoteCardTitle)
        CardRemote.Dock = DockStyle.Fill
        CardRemote.Location = New Point(14, 51)
        CardRemote.Margin = New Padding(6)
        CardRemote.Name = "CardRemote"
        CardRemote.Padding = New Padding(12)
        CardRemote.Size = New Size(908, 184)
        CardRemote.TabIndex = 1
        CardRemote.Tag = "theme:card"
        ' 
        ' LabelExplanation
        ' 
        LabelExplanation.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        LabelExplanation.Font = New Font("Segoe UI", 9.75F)
        LabelExplanation.Location = New Point(15, 48)
        LabelExplanation.Name = "LabelExplanation"
        LabelExplanation.Size = New Size(878, 68)
        LabelExplanation.TabIndex = 1
        LabelExplanation.Tag = "theme:muted"
        LabelExplanation.Text = "ObteRia lets a ValdeTia technician securely view and control this computer with your permission." & vbCrLf & vbCrLf & "Please call us before starting a session."
        ' 
        ' FlowRemoteButtons
        ' 
        FlowRemoteButtons.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        FlowRemoteButtons.Controls.Add(ButtonOpenRemote)
        FlowRemoteButtons.Controls.Add(ButtonRemoteWebsite)
        FlowRemoteButtons.Controls.Add(ButtonQuickAssist)
        FlowRemoteButtons.Controls.Add(ButtonEndSession)
        FlowRemoteButtons.Location = New Point(15, 122)
        FlowRemoteButtons.Name = "FlowRemoteButtons"
        FlowRemoteButtons.Size = New Size(878, 204)
        FlowRemoteButtons.TabIndex = 2
        ' 
        ' ButtonOpenRemote
        ' 
        ButtonOpenRemote.Font = New Font("Segoe UI", 9F, FontStyle.Bold)
        ButtonOpenRemote.Location = New Point(3, 3)
        ButtonOpenRemote.Margin = New Padding(3, 3, 9, 3)
        ButtonOpenRemote.Name = "ButtonOpenRemote"
        ButtonOpenRemote.Size = New Size(200, 44)
        ButtonOpenRemote.TabIndex = 0
        ButtonOpenRemote.Tag = "theme:accent"
        ButtonOpenRemote.Text = "ObteRia"
        ' 
        ' ButtonRemoteWebsite
        ' 
        ButtonRemoteWebsite.Font = New Font("Segoe UI", 9F)
        ButtonRemoteWebsite.Location = New Point(212, 3)
        ButtonRemoteWebsite.Name = "ButtonRemoteWebsite"
        ButtonRemoteWebsite.Size = New Size(200, 44)
        ButtonRemoteWebsite.TabIndex = 1
        ButtonRemoteWebsite.Text = "ObteRia (Web)"
        ' 
        ' ButtonQuickAssist
        ' 
        ButtonQuickAssist.Font = New Font("Segoe UI", 9F)
        ButtonQuickAssist.Location = New Point(418, 3)
        ButtonQuickAssist.Name = "ButtonQuickAssist"
        ButtonQuickAssist.Size = New Size(200, 44)
        ButtonQuickAssist.TabIndex = 2
        ButtonQuickAssist.Text = "Microsoft Quick Assist"
        ' 
        ' ButtonEndSession
        ' 
        ButtonEndSession.BackColor = Color.Firebrick
        ButtonEndSession.FlatAppearance.BorderColor = Color.Black
        ButtonEndSession.FlatStyle = FlatStyle.Flat
        ButtonEndSession.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        ButtonEndSession.ForeColor = Color.White
        ButtonEndSession.Location = New Point(664, 3)
        ButtonEndSession.Name = "ButtonEndSession"
        ButtonEndSession.Size = New Size(200, 44)
        ButtonEndSession.TabIndex = 3
        ButtonEndSession.Text = "End Session"
        ButtonEndSession.UseVisualStyleBackColor = False
        ButtonEndSession.Visible = False
        ' 
        ' LabelSessionStatus
        ' 
        LabelSessionStatus.AutoSize = True
        LabelSessionStatus.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold)
        LabelSessionStatus.Location = New Point(15, 180)
        LabelSessionStatus.Name = "LabelSessionStatus"
        LabelSessionStatus.TabIndex = 4
        LabelSessionStatus.Text = "Remote session active"
        LabelSessionStatus.Visible = False
        ' 
        ' LabelRemoteCardTitle
        ' 
        LabelRemoteCardTitle.AutoSize = True
        LabelRemoteCardTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelRemoteCardTitle.Location = New Point(12, 10)
        LabelRemoteCardTitle.Name = "LabelRemoteCardTitle"
        LabelRemoteCardTitle.TabIndex = 0
        LabelRemoteCardTitle.Tag = "theme:heading"
        LabelRemoteCardTitle.Text = "Remote Support"
        ' 
        ' ObteRiaView
        ' 
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        AutoScroll = True
        Controls.Add(RootLayout)
        Font = New Font("Segoe UI", 9.75F)
        Name = "ObteRiaView"
        Size = New Size(960, 480)
        RootLayout.ResumeLayout(False)
        RootLayout.PerformLayout()
        FlowRemoteButtons.ResumeLayout(False)
        CardRemote.ResumeLayout(False)
        CardRemote.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents RootLayout As TableLayoutPanel
    Friend WithEvents LabelTitle As Label
    Friend WithEvents CardRemote As Panel
    Friend WithEvents LabelRemoteCardTitle As Label
    Friend WithEvents LabelExplanation As Label
    Friend WithEvents FlowRemoteButtons As FlowLayoutPanel
    Friend WithEvents ButtonOpenRemote As Button
    Friend WithEvents ButtonRemoteWebsite As Button
    Friend WithEvents ButtonQuickAssist As Button
    Friend WithEvents ButtonEndSession As Button
    Friend WithEvents LabelSessionStatus As Label

End Class
