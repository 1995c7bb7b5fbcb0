<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NotesView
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
        CardNotes = New Panel()
        TextNotes = New TextBox()
        PanelNotesBar = New Panel()
        LabelNotesInfo = New Label()
        LabelSaveState = New Label()
        RootLayout.SuspendLayout()
        CardNotes.SuspendLayout()
        PanelNotesBar.SuspendLayout()
        SuspendLayout()
        ' 
        ' RootLayout
        ' 
        RootLayout.ColumnCount = 1
        RootLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        RootLayout.Controls.Add(LabelTitle, 0, 0)
        RootLayout.Controls.Add(CardNotes, 0, 1)
        RootLayout.Dock = DockStyle.Fill
        RootLayout.Location = New Point(0, 0)
        RootLayout.Name = "RootLayout"
        RootLayout.Padding = New Padding(8, 6, 8, 8)
        RootLayout.RowCount = 2
        RootLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        RootLayout.Size = New Size(960, 600)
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
        LabelTitle.Text = "Notes"
        ' 
        ' CardNotes
        ' 
        CardNotes.Controls.Add(TextNotes)
        CardNotes.Controls.Add(PanelNotesBar)
        CardNotes.Dock = DockStyle.Fill
        CardNotes.Location = New Point(14, 51)
        CardNotes.Margin = New Padding(6)
        CardNotes.Name = "CardNotes"
        CardNotes.Padding = New Padding(12)
        CardNotes.Size = New Size(932, 531)
        CardNotes.TabIndex = 1
        CardNotes.Tag = "theme:card"
        ' 
        ' TextNotes
        ' 
        TextNotes.Dock = DockStyle.Fill
        TextNotes.Font = New Font("Segoe UI", 10F)
        TextNotes.Location = New Point(12, 12)
        TextNotes.Multiline = True
        TextNotes.Name = "TextNotes"
        TextNotes.ScrollBars = ScrollBars.Vertical
        TextNotes.Size = New Size(908, 463)
        TextNotes.TabIndex = 0
        ' 
        ' PanelNotesBar
        ' 
        PanelNotesBar.Controls.Add(LabelNotesInfo)
        PanelNotesBar.Controls.Add(LabelSaveState)
        PanelNotesBar.Dock = DockStyle.Bottom
        PanelNotesBar.Location = New Point(12, 475)
        PanelNotesBar.Name = "PanelNotesBar"
        PanelNotesBar.Size = New Size(908, 44)
        PanelNotesBar.TabIndex = 1
        ' 
        ' LabelNotesInfo
        ' 
        LabelNotesInfo.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        LabelNotesInfo.AutoSize = True
        LabelNotesInfo.Font = New Font("Segoe UI", 9F)
        LabelNotesInfo.Location = New Point(3, 14)
        LabelNotesInfo.Name = "LabelNotesInfo"
        LabelNotesInfo.TabIndex = 0
        LabelNotesInfo.Tag = "theme:muted"
        LabelNotesInfo.Text = "Notes saved automatically."
        ' 
        ' LabelSaveState
        ' 
        LabelSaveState.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        LabelSaveState.AutoSize = True
        LabelSaveState.Font = New Font("Segoe UI", 9F)
        LabelSaveState.Location = New Point(620, 14)
        LabelSaveState.Name = "LabelSaveState"
        LabelSaveState.TabIndex = 1
        LabelSaveState.Tag = "theme:muted"
        LabelSaveState.Text = ""
        LabelSaveState.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' NotesView
        ' 
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(RootLayout)
        Font = New Font("Segoe UI", 9.75F)
        MinimumSize = New Size(280, 200)
        Name = "NotesView"
        Size = New Size(960, 600)
        RootLayout.ResumeLayout(False)
        RootLayout.PerformLayout()
        CardNotes.ResumeLayout(False)
        PanelNotesBar.ResumeLayout(False)
        PanelNotesBar.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents RootLayout As TableLayoutPanel
    Friend WithEvents LabelTitle As Label
    Friend WithEvents CardNotes As Panel
    Friend WithEvents TextNotes As TextBox
    Friend WithEvents PanelNotesBar As Panel
    Friend WithEvents LabelNotesInfo As Label
    Friend WithEvents LabelSaveState As Label

End Class
