<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SmartForm
    Inherits System.Windows.Forms.Form

    'Form replaces Dispose to clean up the component list.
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
        LabelDrive = New Label()
        PanelScroll = New Panel()
        ListAttributes = New ListView()
        ColumnAttribute = New ColumnHeader()
        ColumnCurrent = New ColumnHeader()
        ColumnWorst = New ColumnHeader()
        ColumnThreshold = New ColumnHeader()
        ColumnRaw = New ColumnHeader()
        ColumnStatus = New ColumnHeader()
        LabelTable = New Label()
        PanelSummary = New SmartSummaryPanel()
        LabelMessage = New Label()
        PanelButtons = New Panel()
        ButtonRefresh = New Button()
        ButtonClose = New Button()
        PanelScroll.SuspendLayout()
        PanelButtons.SuspendLayout()
        SuspendLayout()
        ' 
        ' LabelDrive
        ' 
        LabelDrive.Dock = DockStyle.Top
        LabelDrive.Font = New Font("Segoe UI", 11.25F, FontStyle.Bold)
        LabelDrive.Location = New Point(0, 0)
        LabelDrive.Name = "LabelDrive"
        LabelDrive.Padding = New Padding(18, 0, 18, 0)
        LabelDrive.Size = New Size(700, 50)
        LabelDrive.TabIndex = 0
        LabelDrive.Tag = "theme:heading"
        LabelDrive.Text = "Drive health"
        LabelDrive.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' PanelScroll
        ' 
        PanelScroll.AutoScroll = True
        PanelScroll.Controls.Add(ListAttributes)
        PanelScroll.Controls.Add(LabelTable)
        PanelScroll.Controls.Add(PanelSummary)
        PanelScroll.Controls.Add(LabelMessage)
        PanelScroll.Dock = DockStyle.Fill
        PanelScroll.Location = New Point(0, 50)
        PanelScroll.Name = "PanelScroll"
        PanelScroll.Size = New Size(700, 446)
        PanelScroll.TabIndex = 1
        ' 
        ' LabelMessage
        ' 
        LabelMessage.Location = New Point(0, 0)
        LabelMessage.Name = "LabelMessage"
        LabelMessage.Size = New Size(664, 60)
        LabelMessage.TabIndex = 0
        LabelMessage.Tag = "theme:muted"
        LabelMessage.Text = "Reading…"
        ' 
        ' PanelSummary
        ' 
        PanelSummary.Location = New Point(0, 60)
        PanelSummary.Name = "PanelSummary"
        PanelSummary.Size = New Size(664, 200)
        PanelSummary.TabIndex = 1
        ' 
        ' LabelTable
        ' 
        LabelTable.Font = New Font("Segoe UI", 8.25F, FontStyle.Bold)
        LabelTable.Location = New Point(0, 260)
        LabelTable.Name = "LabelTable"
        LabelTable.Size = New Size(664, 44)
        LabelTable.TabIndex = 2
        LabelTable.Tag = "theme:muted"
        LabelTable.Text = "EVERYTHING THE DRIVE REPORTS"
        LabelTable.TextAlign = ContentAlignment.BottomLeft
        ' 
        ' ListAttributes
        ' 
        ListAttributes.Columns.AddRange(New ColumnHeader() {ColumnAttribute, ColumnCurrent, ColumnWorst, ColumnThreshold, ColumnRaw, ColumnStatus})
        ListAttributes.FullRowSelect = True
        ListAttributes.HeaderStyle = ColumnHeaderStyle.Nonclickable
        ListAttributes.HideSelection = True
        ListAttributes.Location = New Point(0, 294)
        ListAttributes.MultiSelect = False
        ListAttributes.Name = "ListAttributes"
        ListAttributes.Scrollable = False
        ListAttributes.Size = New Size(664, 320)
        ListAttributes.TabIndex = 3
        ListAttributes.UseCompatibleStateImageBehavior = False
        ListAttributes.View = View.Details
        ' 
        ' ColumnAttribute
        ' 
        ColumnAttribute.Text = "Attribute"
        ColumnAttribute.Width = 206
        ' 
        ' ColumnCurrent
        ' 
        ColumnCurrent.Text = "Current"
        ColumnCurrent.TextAlign = HorizontalAlignment.Right
        ColumnCurrent.Width = 58
        ' 
        ' ColumnWorst
        ' 
        ColumnWorst.Text = "Worst"
        ColumnWorst.TextAlign = HorizontalAlignment.Right
        ColumnWorst.Width = 58
        ' 
        ' ColumnThreshold
        ' 
        ColumnThreshold.Text = "Threshold"
        ColumnThreshold.TextAlign = HorizontalAlignment.Right
        ColumnThreshold.Width = 72
        ' 
        ' ColumnRaw
        ' 
        ColumnRaw.Text = "Raw"
        ColumnRaw.TextAlign = HorizontalAlignment.Right
        ColumnRaw.Width = 112
        ' 
        ' ColumnStatus
        ' 
        ColumnStatus.Text = "Status"
        ColumnStatus.Width = 62
        ' 
        ' PanelButtons
        ' 
        PanelButtons.Controls.Add(ButtonRefresh)
        PanelButtons.Controls.Add(ButtonClose)
        PanelButtons.Dock = DockStyle.Bottom
        PanelButtons.Location = New Point(0, 496)
        PanelButtons.Name = "PanelButtons"
        PanelButtons.Size = New Size(700, 52)
        PanelButtons.TabIndex = 2
        ' 
        ' ButtonRefresh
        ' 
        ButtonRefresh.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        ButtonRefresh.Font = New Font("Segoe UI", 9F)
        ButtonRefresh.Location = New Point(372, 8)
        ButtonRefresh.Name = "ButtonRefresh"
        ButtonRefresh.Size = New Size(150, 36)
        ButtonRefresh.TabIndex = 0
        ButtonRefresh.Text = "Refresh"
        ' 
        ' ButtonClose
        ' 
        ButtonClose.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        ButtonClose.Font = New Font("Segoe UI", 9F)
        ButtonClose.Location = New Point(532, 8)
        ButtonClose.Name = "ButtonClose"
        ButtonClose.Size = New Size(150, 36)
        ButtonClose.TabIndex = 1
        ButtonClose.Text = "Close"
        ' 
        ' SmartForm
        ' 
        AcceptButton = ButtonClose
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = ButtonClose
        ClientSize = New Size(700, 548)
        Controls.Add(PanelScroll)
        Controls.Add(LabelDrive)
        Controls.Add(PanelButtons)
        Font = New Font("Segoe UI", 9.75F)
        MinimizeBox = False
        MinimumSize = New Size(560, 420)
        Name = "SmartForm"
        ShowIcon = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "IXRORIO | Drive Health (SMART)"
        PanelScroll.ResumeLayout(False)
        PanelButtons.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents LabelDrive As Label
    Friend WithEvents PanelScroll As Panel
    Friend WithEvents LabelMessage As Label
    Friend WithEvents PanelSummary As SmartSummaryPanel
    Friend WithEvents LabelTable As Label
    Friend WithEvents ListAttributes As ListView
    Friend WithEvents ColumnAttribute As ColumnHeader
    Friend WithEvents ColumnCurrent As ColumnHeader
    Friend WithEvents ColumnWorst As ColumnHeader
    Friend WithEvents ColumnThreshold As ColumnHeader
    Friend WithEvents ColumnRaw As ColumnHeader
    Friend WithEvents ColumnStatus As ColumnHeader
    Friend WithEvents PanelButtons As Panel
    Friend WithEvents ButtonRefresh As Button
    Friend WithEvents ButtonClose As Button
End Class
