<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ComputerServicesView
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
        LabelIntro = New Label()
        PanelGrid = New BufferedPanel()
        RootLayout.SuspendLayout()
        SuspendLayout()
        ' 
        ' RootLayout
        ' 
        RootLayout.ColumnCount = 1
        RootLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        RootLayout.Controls.Add(LabelTitle, 0, 0)
        RootLayout.Controls.Add(LabelIntro, 0, 1)
        RootLayout.Controls.Add(PanelGrid, 0, 2)
        RootLayout.Dock = DockStyle.Top
        RootLayout.Location = New Point(0, 0)
        RootLayout.Name = "RootLayout"
        RootLayout.Padding = New Padding(8, 6, 8, 8)
        RootLayout.RowCount = 3
        RootLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 34F))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 460F))
        RootLayout.TabIndex = 0
        ' 
        ' LabelTitle
        ' 
        LabelTitle.AutoSize = True
        LabelTitle.Font = New Font("Segoe UI", 14.25F, FontStyle.Bold)
        LabelTitle.Location = New Point(11, -2)
        LabelTitle.Margin = New Padding(3, 0, 3, 10)
        LabelTitle.Name = "LabelTitle"
        LabelTitle.TabIndex = 0
        LabelTitle.Tag = "theme:heading"
        LabelTitle.Text = "Computer Services"
        ' 
        ' LabelIntro
        ' 
        LabelIntro.Dock = DockStyle.Fill
        LabelIntro.Font = New Font("Segoe UI", 9.75F)
        LabelIntro.Margin = New Padding(14, 0, 14, 10)
        LabelIntro.Name = "LabelIntro"
        LabelIntro.TabIndex = 1
        LabelIntro.Tag = "theme:muted"
        LabelIntro.Text = "Sales, repair, upgrades and setup — here is what we can help with."
        LabelIntro.TextAlign = ContentAlignment.TopLeft
        ' 
        ' PanelGrid
        ' 
        PanelGrid.Dock = DockStyle.Fill
        PanelGrid.Margin = New Padding(6, 0, 6, 8)
        PanelGrid.Name = "PanelGrid"
        PanelGrid.TabIndex = 2
        ' 
        ' ComputerServicesView
        ' 
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        AutoScroll = True
        Controls.Add(RootLayout)
        Font = New Font("Segoe UI", 9.75F)
        MinimumSize = New Size(260, 200)
        Name = "ComputerServicesView"
        Size = New Size(960, 560)
        RootLayout.ResumeLayout(False)
        RootLayout.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents RootLayout As TableLayoutPanel
    Friend WithEvents LabelTitle As Label
    Friend WithEvents LabelIntro As Label
    Friend WithEvents PanelGrid As BufferedPanel

End Class
