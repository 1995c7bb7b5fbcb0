<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class WarrantyView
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
        components = New System.ComponentModel.Container()
        RootLayout = New System.Windows.Forms.TableLayoutPanel()
        LabelTitle = New Label()
        CardCoverage = New CardPanel()
        GaugeDays = New WarrantyGauge()
        PillStatus = New StatusPill()
        LabelHeadline = New Label()
        CardSetDate = New CardPanel()
        LabelSetTitle = New Label()
        LabelSetHelp = New Label()
        TextWarrantyDate = New TextBox()
        ButtonPickDate = New PillButton()
        ButtonSaveWarranty = New PillButton()
        ButtonClearDate = New ClearFieldButton()
        LabelQuickCaption = New Label()
        ChipDays30 = New PillButton()
        ChipDays90 = New PillButton()
        ChipMonths6 = New PillButton()
        ChipYear1 = New PillButton()
        ChipYear2 = New PillButton()
        ChipYear3 = New PillButton()
        RootLayout.SuspendLayout()
        CardCoverage.SuspendLayout()
        CardSetDate.SuspendLayout()
        SuspendLayout()
        ' 
        ' RootLayout
        ' 
        RootLayout.ColumnCount = 1
        RootLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        RootLayout.Controls.Add(LabelTitle, 0, 0)
        RootLayout.Controls.Add(CardCoverage, 0, 1)
        RootLayout.Controls.Add(CardSetDate, 0, 2)
        RootLayout.Dock = DockStyle.Top
        RootLayout.Location = New Point(0, 0)
        RootLayout.Name = "RootLayout"
        RootLayout.Padding = New Padding(8, 6, 8, 8)
        RootLayout.RowCount = 3
        RootLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 220F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 300F))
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
        LabelTitle.Text = "Warranty"
        ' 
        ' CardCoverage
        ' 
        CardCoverage.Controls.Add(GaugeDays)
        CardCoverage.Controls.Add(PillStatus)
        CardCoverage.Controls.Add(LabelHeadline)
        CardCoverage.Dock = DockStyle.Fill
        CardCoverage.Margin = New Padding(6, 0, 6, 12)
        CardCoverage.Name = "CardCoverage"
        CardCoverage.TabIndex = 1
        ' 
        ' GaugeDays
        ' 
        GaugeDays.Name = "GaugeDays"
        GaugeDays.Size = New Size(146, 146)
        GaugeDays.TabIndex = 0
        ' 
        ' PillStatus
        ' 
        PillStatus.Name = "PillStatus"
        PillStatus.Size = New Size(130, 28)
        PillStatus.TabIndex = 1
        PillStatus.Text = "Not tracked"
        ' 
        ' LabelHeadline
        ' 
        LabelHeadline.Name = "LabelHeadline"
        LabelHeadline.Size = New Size(400, 30)
        LabelHeadline.TabIndex = 2
        LabelHeadline.Tag = "theme:heading"
        LabelHeadline.Text = "No warranty date saved"
        LabelHeadline.TextAlign = ContentAlignment.TopLeft
        ' 
        ' CardSetDate
        ' 
        CardSetDate.Controls.Add(ButtonClearDate)
        CardSetDate.Controls.Add(LabelSetTitle)
        CardSetDate.Controls.Add(LabelSetHelp)
        CardSetDate.Controls.Add(TextWarrantyDate)
        CardSetDate.Controls.Add(ButtonPickDate)
        CardSetDate.Controls.Add(ButtonSaveWarranty)
        CardSetDate.Controls.Add(LabelQuickCaption)
        CardSetDate.Controls.Add(ChipDays30)
        CardSetDate.Controls.Add(ChipDays90)
        CardSetDate.Controls.Add(ChipMonths6)
        CardSetDate.Controls.Add(ChipYear1)
        CardSetDate.Controls.Add(ChipYear2)
        CardSetDate.Controls.Add(ChipYear3)
        CardSetDate.Dock = DockStyle.Fill
        CardSetDate.Margin = New Padding(6, 0, 6, 8)
        CardSetDate.Name = "CardSetDate"
        CardSetDate.TabIndex = 2
        ' 
        ' LabelSetTitle
        ' 
        LabelSetTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelSetTitle.Name = "LabelSetTitle"
        LabelSetTitle.Size = New Size(400, 26)
        LabelSetTitle.TabIndex = 0
        LabelSetTitle.Tag = "theme:heading"
        LabelSetTitle.Text = "Expiration Date"
        LabelSetTitle.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' LabelSetHelp
        ' 
        LabelSetHelp.Font = New Font("Segoe UI", 9.75F)
        LabelSetHelp.Name = "LabelSetHelp"
        LabelSetHelp.Size = New Size(400, 22)
        LabelSetHelp.TabIndex = 1
        LabelSetHelp.Tag = "theme:muted"
        LabelSetHelp.Text = "Enter the date this computer's warranty ends. The countdown appears above and beside Warranty in the menu."
        LabelSetHelp.TextAlign = ContentAlignment.TopLeft
        ' 
        ' TextWarrantyDate
        ' 
        TextWarrantyDate.Font = New Font("Segoe UI", 10.5F)
        TextWarrantyDate.Name = "TextWarrantyDate"
        TextWarrantyDate.SetPlaceholderText("MM/DD/YYYY")
        TextWarrantyDate.Size = New Size(168, 30)
        TextWarrantyDate.TabIndex = 2
        TextWarrantyDate.TextAlign = HorizontalAlignment.Center
        ' 
        ' ButtonPickDate
        ' 
        ButtonPickDate.Kind = PillButton.PillKind.Neutral
        ButtonPickDate.Name = "ButtonPickDate"
        ButtonPickDate.Size = New Size(120, 34)
        ButtonPickDate.TabIndex = 3
        ButtonPickDate.Text = "Pick a date"
        ' 
        ' ButtonSaveWarranty
        ' 
        ButtonSaveWarranty.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold)
        ButtonSaveWarranty.Kind = PillButton.PillKind.Accent
        ButtonSaveWarranty.Name = "ButtonSaveWarranty"
        ButtonSaveWarranty.Size = New Size(110, 34)
        ButtonSaveWarranty.TabIndex = 4
        ButtonSaveWarranty.Text = "Save"
        ' 
        ' ButtonClearDate
        ' 
        ButtonClearDate.Name = "ButtonClearDate"
        ButtonClearDate.Size = New Size(20, 20)
        ButtonClearDate.Visible = False
        ' 
        ' LabelQuickCaption
        ' 
        LabelQuickCaption.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold)
        LabelQuickCaption.Name = "LabelQuickCaption"
        LabelQuickCaption.Size = New Size(400, 22)
        LabelQuickCaption.TabIndex = 6
        LabelQuickCaption.Tag = "theme:muted"
        LabelQuickCaption.Text = "Set from today"
        LabelQuickCaption.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' ChipDays30
        ' 
        ChipDays30.Font = New Font("Segoe UI", 9F)
        ChipDays30.Kind = PillButton.PillKind.Quiet
        ChipDays30.Name = "ChipDays30"
        ChipDays30.Size = New Size(96, 32)
        ChipDays30.TabIndex = 7
        ChipDays30.Text = "30 days"
        ' 
        ' ChipDays90
        ' 
        ChipDays90.Font = New Font("Segoe UI", 9F)
        ChipDays90.Kind = PillButton.PillKind.Quiet
        ChipDays90.Name = "ChipDays90"
        ChipDays90.Size = New Size(96, 32)
        ChipDays90.TabIndex = 8
        ChipDays90.Text = "90 days"
        ' 
        ' ChipMonths6
        ' 
        ChipMonths6.Font = New Font("Segoe UI", 9F)
        ChipMonths6.Kind = PillButton.PillKind.Quiet
        ChipMonths6.Name = "ChipMonths6"
        ChipMonths6.Size = New Size(96, 32)
        ChipMonths6.TabIndex = 9
        ChipMonths6.Text = "6 months"
        ' 
        ' ChipYear1
        ' 
        ChipYear1.Font = New Font("Segoe UI", 9F)
        ChipYear1.Kind = PillButton.PillKind.Quiet
        ChipYear1.Name = "ChipYear1"
        ChipYear1.Size = New Size(96, 32)
        ChipYear1.TabIndex = 10
        ChipYear1.Text = "1 year"
        ' 
        ' ChipYear2
        ' 
        ChipYear2.Font = New Font("Segoe UI", 9F)
        ChipYear2.Kind = PillButton.PillKind.Quiet
        ChipYear2.Name = "ChipYear2"
        ChipYear2.Size = New Size(96, 32)
        ChipYear2.TabIndex = 11
        ChipYear2.Text = "2 years"
        ' 
        ' ChipYear3
        ' 
        ChipYear3.Font = New Font("Segoe UI", 9F)
        ChipYear3.Kind = PillButton.PillKind.Quiet
        ChipYear3.Name = "ChipYear3"
        ChipYear3.Size = New Size(96, 32)
        ChipYear3.TabIndex = 12
        ChipYear3.Text = "3 years"
        ' 
        ' WarrantyView
        ' 
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        AutoScroll = True
        Controls.Add(RootLayout)
        Font = New Font("Segoe UI", 9.75F)
        MinimumSize = New Size(260, 200)
        Name = "WarrantyView"
        Size = New Size(960, 520)
        RootLayout.ResumeLayout(False)
        RootLayout.PerformLayout()
        CardCoverage.ResumeLayout(False)
        CardSetDate.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents RootLayout As TableLayoutPanel
    Friend WithEvents LabelTitle As Label
    Friend WithEvents CardCoverage As CardPanel
    Friend WithEvents GaugeDays As WarrantyGauge
    Friend WithEvents PillStatus As StatusPill
    Friend WithEvents LabelHeadline As Label
    Friend WithEvents CardSetDate As CardPanel
    Friend WithEvents LabelSetTitle As Label
    Friend WithEvents LabelSetHelp As Label
    Friend WithEvents TextWarrantyDate As TextBox
    Friend WithEvents ButtonPickDate As PillButton
    Friend WithEvents ButtonSaveWarranty As PillButton
    Friend WithEvents ButtonClearDate As ClearFieldButton
    Friend WithEvents LabelQuickCaption As Label
    Friend WithEvents ChipDays30 As PillButton
    Friend WithEvents ChipDays90 As PillButton
    Friend WithEvents ChipMonths6 As PillButton
    Friend WithEvents ChipYear1 As PillButton
    Friend WithEvents ChipYear2 As PillButton
    Friend WithEvents ChipYear3 As PillButton
End Class
