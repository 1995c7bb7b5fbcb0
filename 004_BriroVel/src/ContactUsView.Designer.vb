<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ContactUsView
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
        components = New System.ComponentModel.Container()
        RootLayout = New TableLayoutPanel()
        LabelTitle = New Label()
        CardContact = New CardPanel()
        PanelRows = New Panel()
        TilePhone = New ContactTile()
        TileAddress = New ContactTile()
        TileWebsite = New ContactTile()
        TileEmail = New ContactTile()
        TileHours = New ContactTile()
        PanelFeedbackButtons = New Panel()
        ButtonGoogleReview = New Button()
        ButtonContactForm = New Button()
        ButtonSendFile = New Button()
        RootLayout.SuspendLayout()
        CardContact.SuspendLayout()
        PanelRows.SuspendLayout()
        PanelFeedbackButtons.SuspendLayout()
        SuspendLayout()
        ' 
        ' RootLayout
        ' 
        RootLayout.ColumnCount = 1
        RootLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        RootLayout.Controls.Add(LabelTitle, 0, 0)
        RootLayout.Controls.Add(CardContact, 0, 1)
        RootLayout.Dock = DockStyle.Top
        RootLayout.Location = New Point(0, 0)
        RootLayout.Name = "RootLayout"
        RootLayout.Padding = New Padding(8, 6, 8, 8)
        RootLayout.RowCount = 2
        RootLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        RootLayout.Size = New Size(940, 560)
        RootLayout.TabIndex = 0
        ' 
        ' LabelTitle
        ' 
        LabelTitle.AutoSize = True
        LabelTitle.Font = New Font("Segoe UI", 14.25F, FontStyle.Bold)
        LabelTitle.Location = New Point(11, -2)
        LabelTitle.Margin = New Padding(3, 0, 3, 16)
        LabelTitle.Name = "LabelTitle"
        LabelTitle.Size = New Size(120, 25)
        LabelTitle.TabIndex = 0
        LabelTitle.Tag = "theme:heading"
        LabelTitle.Text = "Contact Us"
        ' 
        ' CardContact
        ' 
        CardContact.Controls.Add(PanelRows)
        CardContact.Dock = DockStyle.Top
        CardContact.Location = New Point(14, 51)
        CardContact.Margin = New Padding(6)
        CardContact.Name = "CardContact"
        CardContact.Padding = New Padding(12)
        CardContact.Size = New Size(908, 340)
        CardContact.TabIndex = 1
        CardContact.Tag = "theme:card"
        ' 
        ' PanelRows
        ' 
        PanelRows.Controls.Add(TilePhone)
        PanelRows.Controls.Add(TileAddress)
        PanelRows.Controls.Add(TileWebsite)
        PanelRows.Controls.Add(TileEmail)
        PanelRows.Controls.Add(TileHours)
        PanelRows.Controls.Add(PanelFeedbackButtons)
        PanelRows.Location = New Point(12, 12)
        PanelRows.Name = "PanelRows"
        PanelRows.Size = New Size(884, 260)
        PanelRows.TabIndex = 2
        ' 
        ' TilePhone
        ' 
        TilePhone.Location = New Point(0, 0)
        TilePhone.Name = "TilePhone"
        TilePhone.Size = New Size(430, 150)
        TilePhone.TabIndex = 0
        ' 
        ' TileAddress
        ' 
        TileAddress.Location = New Point(0, 0)
        TileAddress.Name = "TileAddress"
        TileAddress.Size = New Size(430, 150)
        TileAddress.TabIndex = 1
        ' 
        ' TileWebsite
        ' 
        TileWebsite.Location = New Point(0, 0)
        TileWebsite.Name = "TileWebsite"
        TileWebsite.Size = New Size(430, 150)
        TileWebsite.TabIndex = 2
        ' 
        ' TileEmail
        ' 
        TileEmail.Location = New Point(0, 0)
        TileEmail.Name = "TileEmail"
        TileEmail.Size = New Size(430, 150)
        TileEmail.TabIndex = 3
        ' 
        ' TileHours
        ' 
        TileHours.Location = New Point(0, 0)
        TileHours.Name = "TileHours"
        TileHours.Size = New Size(430, 150)
        TileHours.TabIndex = 4
        ' 
        ' PanelFeedbackButtons
        ' 
        PanelFeedbackButtons.Controls.Add(ButtonGoogleReview)
        PanelFeedbackButtons.Controls.Add(ButtonContactForm)
        PanelFeedbackButtons.Controls.Add(ButtonSendFile)
        PanelFeedbackButtons.Location = New Point(12, 68)
        PanelFeedbackButtons.Name = "PanelFeedbackButtons"
        PanelFeedbackButtons.Size = New Size(884, 48)
        PanelFeedbackButtons.TabIndex = 5
        ' 
        ' ButtonGoogleReview
        ' 
        ButtonGoogleReview.Font = New Font("Segoe UI", 9F)
        ButtonGoogleReview.Location = New Point(0, 0)
        ButtonGoogleReview.Name = "ButtonGoogleReview"
        ButtonGoogleReview.Size = New Size(210, 36)
        ButtonGoogleReview.TabIndex = 2
        ButtonGoogleReview.Text = "Leave us a Google Review"
        ' 
        ' ButtonContactForm
        ' 
        ButtonContactForm.Font = New Font("Segoe UI", 9F)
        ButtonContactForm.Location = New Point(210, 0)
        ButtonContactForm.Name = "ButtonContactForm"
        ButtonContactForm.Size = New Size(210, 36)
        ButtonContactForm.TabIndex = 0
        ButtonContactForm.Tag = "theme:accent"
        ButtonContactForm.Text = "Send us a Message"
        ' 
        ' ButtonSendFile
        ' 
        ButtonSendFile.Font = New Font("Segoe UI", 9F)
        ButtonSendFile.Location = New Point(420, 0)
        ButtonSendFile.Name = "ButtonSendFile"
        ButtonSendFile.Size = New Size(210, 36)
        ButtonSendFile.TabIndex = 1
        ButtonSendFile.Text = "Send us a File Securely"
        ' 
        ' ContactUsView
        ' 
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        AutoScroll = True
        Controls.Add(RootLayout)
        MinimumSize = New Size(240, 200)
        Name = "ContactUsView"
        Size = New Size(940, 560)
        RootLayout.ResumeLayout(False)
        RootLayout.PerformLayout()
        CardContact.ResumeLayout(False)
        CardContact.PerformLayout()
        PanelRows.ResumeLayout(False)
        PanelFeedbackButtons.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents RootLayout As TableLayoutPanel
    Friend WithEvents LabelTitle As Label
    Friend WithEvents CardContact As CardPanel
    Friend WithEvents PanelRows As Panel
    Friend WithEvents TilePhone As ContactTile
    Friend WithEvents TileAddress As ContactTile
    Friend WithEvents TileWebsite As ContactTile
    Friend WithEvents TileEmail As ContactTile
    Friend WithEvents TileHours As ContactTile
    Friend WithEvents PanelFeedbackButtons As Panel
    Friend WithEvents ButtonGoogleReview As Button
    Friend WithEvents ButtonContactForm As Button
    Friend WithEvents ButtonSendFile As Button
End Class
