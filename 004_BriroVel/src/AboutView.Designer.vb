<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutView
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        RootLayout = New TableLayoutPanel()
        LabelTitle = New Label()
        CardAbout = New CardPanel()
        LabelAboutHeading = New Label()
        DividerAbout = New Panel()
        FlowAboutLinks = New FlowLayoutPanel()
        ButtonOpenConfig = New Button()
        ButtonOpenData = New Button()
        ButtonReleaseNotes = New Button()
        ButtonCheckUpdates = New Button()
        ButtonConfigKeys = New Button()
        CardLegal = New CardPanel()
        LabelCopyright = New Label()
        RootLayout.SuspendLayout()
        CardAbout.SuspendLayout()
        FlowAboutLinks.SuspendLayout()
        CardLegal.SuspendLayout()
        SuspendLayout()
        ' 
        ' RootLayout
        ' 
        RootLayout.ColumnCount = 1
        RootLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        RootLayout.Controls.Add(LabelTitle, 0, 0)
        RootLayout.Controls.Add(CardAbout, 0, 1)
        RootLayout.Controls.Add(CardLegal, 0, 2)
        RootLayout.Dock = DockStyle.Top
        RootLayout.AutoSize = True
        RootLayout.AutoSizeMode = AutoSizeMode.GrowAndShrink
        RootLayout.Location = New Point(0, 0)
        RootLayout.Name = "RootLayout"
        RootLayout.Padding = New Padding(8, 6, 8, 8)
        RootLayout.RowCount = 3
        RootLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 330F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 132F))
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
        LabelTitle.Text = "About BriroVel"
        ' 
        ' CardAbout
        ' 
        CardAbout.Controls.Add(LabelAboutHeading)
        CardAbout.Controls.Add(DividerAbout)
        CardAbout.Controls.Add(FlowAboutLinks)
        CardAbout.Dock = DockStyle.Fill
        CardAbout.Margin = New Padding(6, 0, 6, 12)
        CardAbout.Name = "CardAbout"
        CardAbout.Padding = New Padding(18)
        CardAbout.Size = New Size(908, 318)
        CardAbout.TabIndex = 1
        ' 
        ' LabelAboutHeading
        ' 
        LabelAboutHeading.AutoSize = True
        LabelAboutHeading.Font = New Font("Segoe UI Semibold", 11.25F, FontStyle.Bold)
        LabelAboutHeading.Location = New Point(20, 14)
        LabelAboutHeading.Name = "LabelAboutHeading"
        LabelAboutHeading.TabIndex = 0
        LabelAboutHeading.Tag = "theme:heading"
        LabelAboutHeading.Text = "This Installation"
        ' 
        ' DividerAbout
        ' 
        DividerAbout.Location = New Point(20, 44)
        DividerAbout.Name = "DividerAbout"
        DividerAbout.Size = New Size(868, 1)
        DividerAbout.TabIndex = 1
        DividerAbout.Tag = "theme:static"
        ' 
        ' FlowAboutLinks
        ' 
        FlowAboutLinks.Controls.Add(ButtonOpenConfig)
        FlowAboutLinks.Controls.Add(ButtonOpenData)
        FlowAboutLinks.Controls.Add(ButtonReleaseNotes)
        FlowAboutLinks.Controls.Add(ButtonCheckUpdates)
        FlowAboutLinks.Location = New Point(20, 258)
        FlowAboutLinks.Name = "FlowAboutLinks"
        FlowAboutLinks.Size = New Size(868, 44)
        FlowAboutLinks.TabIndex = 2
        ' 
        ' ButtonOpenConfig
        ' 
        ButtonOpenConfig.Font = New Font("Segoe UI", 9F)
        ButtonOpenConfig.Margin = New Padding(0, 0, 10, 0)
        ButtonOpenConfig.Name = "ButtonOpenConfig"
        ButtonOpenConfig.Size = New Size(150, 34)
        ButtonOpenConfig.TabIndex = 0
        ButtonOpenConfig.Text = "Open IXRORIOConfig"
        ' 
        ' ButtonOpenData
        ' 
        ButtonOpenData.Font = New Font("Segoe UI", 9F)
        ButtonOpenData.Margin = New Padding(0, 0, 10, 0)
        ButtonOpenData.Name = "ButtonOpenData"
        ButtonOpenData.Size = New Size(150, 34)
        ButtonOpenData.TabIndex = 1
        ButtonOpenData.Text = "Open IXRORIOData"
        ' 
        ' ButtonReleaseNotes
        ' 
        ButtonReleaseNotes.Font = New Font("Segoe UI", 9F)
        ButtonReleaseNotes.Margin = New Padding(0, 0, 10, 0)
        ButtonReleaseNotes.Name = "ButtonReleaseNotes"
        ButtonReleaseNotes.Size = New Size(150, 34)
        ButtonReleaseNotes.TabIndex = 2
        ButtonReleaseNotes.Text = "Release Notes"
        ' 
        ' ButtonCheckUpdates
        ' 
        ButtonCheckUpdates.Font = New Font("Segoe UI", 9F)
        ButtonCheckUpdates.Margin = New Padding(0)
        ButtonCheckUpdates.Name = "ButtonCheckUpdates"
        ButtonCheckUpdates.Size = New Size(160, 34)
        ButtonCheckUpdates.TabIndex = 3
        ButtonCheckUpdates.Tag = "theme:accent"
        ButtonCheckUpdates.Text = "Check for Updates"
        ' 
        ' ButtonConfigKeys
        ' 
        ButtonConfigKeys.Font = New Font("Segoe UI", 9F)
        ButtonConfigKeys.Margin = New Padding(0, 0, 10, 0)
        ButtonConfigKeys.Name = "ButtonConfigKeys"
        ButtonConfigKeys.Size = New Size(150, 34)
        ButtonConfigKeys.TabIndex = 3
        ButtonConfigKeys.Text = "Config Off"
        ' 
        ' CardLegal
        ' 
        CardLegal.Controls.Add(LabelCopyright)
        CardLegal.Dock = DockStyle.Fill
        CardLegal.Margin = New Padding(6, 0, 6, 8)
        CardLegal.Name = "CardLegal"
        CardLegal.Padding = New Padding(18)
        CardLegal.Size = New Size(908, 124)
        CardLegal.TabIndex = 2
        ' 
        ' LabelCopyright
        ' 
        LabelCopyright.Font = New Font("Segoe UI", 9F)
        LabelCopyright.Location = New Point(20, 18)
        LabelCopyright.Name = "LabelCopyright"
        LabelCopyright.Size = New Size(868, 88)
        LabelCopyright.TabIndex = 0
        LabelCopyright.Tag = "theme:muted"
        LabelCopyright.Text = ""
        ' 
        ' AboutView
        ' 
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        AutoScroll = True
        Controls.Add(RootLayout)
        Font = New Font("Segoe UI", 9.75F)
        Name = "AboutView"
        Size = New Size(960, 640)
        RootLayout.ResumeLayout(False)
        RootLayout.PerformLayout()
        CardAbout.ResumeLayout(False)
        CardAbout.PerformLayout()
        FlowAboutLinks.ResumeLayout(False)
        CardLegal.ResumeLayout(False)
        CardLegal.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents RootLayout As TableLayoutPanel
    Friend WithEvents LabelTitle As Label
    Friend WithEvents CardAbout As CardPanel
    Friend WithEvents LabelAboutHeading As Label
    Friend WithEvents DividerAbout As Panel
    Friend WithEvents FlowAboutLinks As FlowLayoutPanel
    Friend WithEvents ButtonOpenConfig As Button
    Friend WithEvents ButtonOpenData As Button
    Friend WithEvents ButtonReleaseNotes As Button
    Friend WithEvents ButtonCheckUpdates As Button
    Friend WithEvents ButtonConfigKeys As Button
    Friend WithEvents CardLegal As CardPanel
    Friend WithEvents LabelCopyright As Label

End Class
