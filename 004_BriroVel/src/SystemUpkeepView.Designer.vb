<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SystemUpkeepView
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
        CardUpkeep = New Panel()
        LabelUpkeepCardTitle = New Label()
        RowUpdate = New Panel()
        ButtonRunUpdate = New Button()
        LabelTaskUpdate = New Label()
        LabelLastUpdate = New Label()
        RowSoftware = New Panel()
        ButtonRunSoftware = New Button()
        LabelTaskSoftware = New Label()
        LabelLastSoftware = New Label()
        RowCleanup = New Panel()
        ButtonRunCleanup = New Button()
        LabelTaskCleanup = New Label()
        LabelLastCleanup = New Label()
        RowStore = New Panel()
        ButtonRunStore = New Button()
        LabelTaskStore = New Label()
        LabelLastStore = New Label()
        RowDefrag = New Panel()
        ButtonRunDefrag = New Button()
        LabelTaskDefrag = New Label()
        LabelLastDefrag = New Label()
        RowSecurity = New Panel()
        ButtonRunSecurity = New Button()
        LabelTaskSecurity = New Label()
        LabelLastSecurity = New Label()
        LabelRestoreNotice = New Label()
        FlowActions = New FlowLayoutPanel()
        ButtonSystemRestore = New Button()
        ButtonWinGet = New Button()
        ButtonMelmeRio = New Button()
        RootLayout.SuspendLayout()
        CardUpkeep.SuspendLayout()
        RowUpdate.SuspendLayout()
        RowSoftware.SuspendLayout()
        RowCleanup.SuspendLayout()
        RowStore.SuspendLayout()
        RowDefrag.SuspendLayout()
        RowSecurity.SuspendLayout()
        FlowActions.SuspendLayout()
        SuspendLayout()
        ' 
        ' RootLayout
        ' 
        RootLayout.ColumnCount = 1
        RootLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        RootLayout.Controls.Add(LabelTitle, 0, 0)
        RootLayout.Controls.Add(CardUpkeep, 0, 1)
        RootLayout.Dock = DockStyle.Top
        RootLayout.AutoSize = True
        RootLayout.AutoSizeMode = AutoSizeMode.GrowAndShrink
        RootLayout.Location = New Point(0, 0)
        RootLayout.Name = "RootLayout"
        RootLayout.Padding = New Padding(8, 6, 8, 8)
        RootLayout.RowCount = 2
        RootLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        RootLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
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
        LabelTitle.Text = "System Upkeep"
        ' 
        ' CardUpkeep
        ' 
        CardUpkeep.Controls.Add(LabelUpkeepCardTitle)
        CardUpkeep.Controls.Add(RowUpdate)
        CardUpkeep.Controls.Add(RowSoftware)
        CardUpkeep.Controls.Add(RowStore)
        CardUpkeep.Controls.Add(RowCleanup)
        CardUpkeep.Controls.Add(RowDefrag)
        CardUpkeep.Controls.Add(RowSecurity)
        CardUpkeep.Controls.Add(LabelRestoreNotice)
        CardUpkeep.Controls.Add(FlowActions)
        CardUpkeep.AutoSize = True
        CardUpkeep.AutoSizeMode = AutoSizeMode.GrowAndShrink
        CardUpkeep.Dock = DockStyle.Top
        CardUpkeep.Location = New Point(14, 51)
        CardUpkeep.Margin = New Padding(6)
        CardUpkeep.Name = "CardUpkeep"
        CardUpkeep.Padding = New Padding(12)
        CardUpkeep.Size = New Size(908, 464)
        CardUpkeep.TabIndex = 1
        CardUpkeep.Tag = "theme:card"
        ' 
        ' LabelUpkeepCardTitle
        ' 
        LabelUpkeepCardTitle.AutoSize = True
        LabelUpkeepCardTitle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelUpkeepCardTitle.Location = New Point(12, 10)
        LabelUpkeepCardTitle.Name = "LabelUpkeepCardTitle"
        LabelUpkeepCardTitle.TabIndex = 0
        LabelUpkeepCardTitle.Tag = "theme:heading"
        LabelUpkeepCardTitle.Text = "Maintenance Tasks"
        ' 
        ' RowUpdate
        ' 
        RowUpdate.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        RowUpdate.Controls.Add(ButtonRunUpdate)
        RowUpdate.Controls.Add(LabelTaskUpdate)
        RowUpdate.Controls.Add(LabelLastUpdate)
        RowUpdate.Location = New Point(12, 40)
        RowUpdate.Name = "RowUpdate"
        RowUpdate.Size = New Size(884, 51)
        RowUpdate.TabIndex = 1
        ' 
        ' ButtonRunUpdate
        ' 
        ButtonRunUpdate.Font = New Font("Segoe UI", 9F)
        ButtonRunUpdate.Location = New Point(12, 8)
        ButtonRunUpdate.Name = "ButtonRunUpdate"
        ButtonRunUpdate.Size = New Size(146, 35)
        ButtonRunUpdate.TabIndex = 0
        ButtonRunUpdate.Text = "Run"
        ' 
        ' LabelTaskUpdate
        ' 
        LabelTaskUpdate.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelTaskUpdate.Location = New Point(215, 15)
        LabelTaskUpdate.Name = "LabelTaskUpdate"
        LabelTaskUpdate.Size = New Size(200, 21)
        LabelTaskUpdate.TabIndex = 1
        LabelTaskUpdate.Text = "Microsoft Update"
        ' 
        ' LabelLastUpdate
        ' 
        LabelLastUpdate.Font = New Font("Segoe UI", 9F)
        LabelLastUpdate.Location = New Point(652, 15)
        LabelLastUpdate.Name = "LabelLastUpdate"
        LabelLastUpdate.Size = New Size(220, 21)
        LabelLastUpdate.TabIndex = 2
        LabelLastUpdate.Text = "Last Run: Never"
        LabelLastUpdate.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' RowSoftware
        ' 
        RowSoftware.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        RowSoftware.Controls.Add(ButtonRunSoftware)
        RowSoftware.Controls.Add(LabelTaskSoftware)
        RowSoftware.Controls.Add(LabelLastSoftware)
        RowSoftware.Location = New Point(12, 97)
        RowSoftware.Name = "RowSoftware"
        RowSoftware.Size = New Size(884, 51)
        RowSoftware.TabIndex = 2
        ' 
        ' ButtonRunSoftware
        ' 
        ButtonRunSoftware.Font = New Font("Segoe UI", 9F)
        ButtonRunSoftware.Location = New Point(12, 8)
        ButtonRunSoftware.Name = "ButtonRunSoftware"
        ButtonRunSoftware.Size = New Size(146, 35)
        ButtonRunSoftware.TabIndex = 0
        ButtonRunSoftware.Text = "Run"
        ' 
        ' LabelTaskSoftware
        ' 
        LabelTaskSoftware.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelTaskSoftware.Location = New Point(215, 15)
        LabelTaskSoftware.Name = "LabelTaskSoftware"
        LabelTaskSoftware.Size = New Size(200, 21)
        LabelTaskSoftware.TabIndex = 1
        LabelTaskSoftware.Text = "Software Upgrades"
        ' 
        ' LabelLastSoftware
        ' 
        LabelLastSoftware.Font = New Font("Segoe UI", 9F)
        LabelLastSoftware.Location = New Point(652, 15)
        LabelLastSoftware.Name = "LabelLastSoftware"
        LabelLastSoftware.Size = New Size(220, 21)
        LabelLastSoftware.TabIndex = 2
        LabelLastSoftware.Text = "Last Run: Never"
        LabelLastSoftware.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' RowCleanup
        ' 
        RowCleanup.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        RowCleanup.Controls.Add(ButtonRunCleanup)
        RowCleanup.Controls.Add(LabelTaskCleanup)
        RowCleanup.Controls.Add(LabelLastCleanup)
        RowCleanup.Location = New Point(12, 211)
        RowCleanup.Name = "RowCleanup"
        RowCleanup.Size = New Size(884, 51)
        RowCleanup.TabIndex = 4
        ' 
        ' ButtonRunCleanup
        ' 
        ButtonRunCleanup.Font = New Font("Segoe UI", 9F)
        ButtonRunCleanup.Location = New Point(12, 8)
        ButtonRunCleanup.Name = "ButtonRunCleanup"
        ButtonRunCleanup.Size = New Size(146, 35)
        ButtonRunCleanup.TabIndex = 0
        ButtonRunCleanup.Text = "Run"
        ' 
        ' LabelTaskCleanup
        ' 
        LabelTaskCleanup.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelTaskCleanup.Location = New Point(215, 15)
        LabelTaskCleanup.Name = "LabelTaskCleanup"
        LabelTaskCleanup.Size = New Size(160, 21)
        LabelTaskCleanup.TabIndex = 1
        LabelTaskCleanup.Text = "Disk Cleanup"
        ' 
        ' LabelLastCleanup
        ' 
        LabelLastCleanup.Font = New Font("Segoe UI", 9F)
        LabelLastCleanup.Location = New Point(652, 15)
        LabelLastCleanup.Name = "LabelLastCleanup"
        LabelLastCleanup.Size = New Size(220, 21)
        LabelLastCleanup.TabIndex = 2
        LabelLastCleanup.Text = "Last Run: Never"
        LabelLastCleanup.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' RowStore
        ' 
        RowStore.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        RowStore.Controls.Add(ButtonRunStore)
        RowStore.Controls.Add(LabelTaskStore)
        RowStore.Controls.Add(LabelLastStore)
        RowStore.Location = New Point(12, 154)
        RowStore.Name = "RowStore"
        RowStore.Size = New Size(884, 51)
        RowStore.TabIndex = 3
        ' 
        ' ButtonRunStore
        ' 
        ButtonRunStore.Font = New Font("Segoe UI", 9F)
        ButtonRunStore.Location = New Point(12, 8)
        ButtonRunStore.Name = "ButtonRunStore"
        ButtonRunStore.Size = New Size(146, 35)
        ButtonRunStore.TabIndex = 0
        ButtonRunStore.Text = "Run"
        ' 
        ' LabelTaskStore
        ' 
        LabelTaskStore.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelTaskStore.Location = New Point(215, 15)
        LabelTaskStore.Name = "LabelTaskStore"
        LabelTaskStore.Size = New Size(200, 21)
        LabelTaskStore.TabIndex = 1
        LabelTaskStore.Text = "Microsoft Store"
        ' 
        ' LabelLastStore
        ' 
        LabelLastStore.Font = New Font("Segoe UI", 9F)
        LabelLastStore.Location = New Point(652, 15)
        LabelLastStore.Name = "LabelLastStore"
        LabelLastStore.Size = New Size(220, 21)
        LabelLastStore.TabIndex = 2
        LabelLastStore.Text = "Last Run: Never"
        LabelLastStore.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' RowDefrag
        ' 
        RowDefrag.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        RowDefrag.Controls.Add(ButtonRunDefrag)
        RowDefrag.Controls.Add(LabelTaskDefrag)
        RowDefrag.Controls.Add(LabelLastDefrag)
        RowDefrag.Location = New Point(12, 268)
        RowDefrag.Name = "RowDefrag"
        RowDefrag.Size = New Size(884, 51)
        RowDefrag.TabIndex = 5
        ' 
        ' ButtonRunDefrag
        ' 
        ButtonRunDefrag.Font = New Font("Segoe UI", 9F)
        ButtonRunDefrag.Location = New Point(12, 8)
        ButtonRunDefrag.Name = "ButtonRunDefrag"
        ButtonRunDefrag.Size = New Size(146, 35)
        ButtonRunDefrag.TabIndex = 0
        ButtonRunDefrag.Text = "Run"
        ' 
        ' LabelTaskDefrag
        ' 
        LabelTaskDefrag.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelTaskDefrag.Location = New Point(215, 15)
        LabelTaskDefrag.Name = "LabelTaskDefrag"
        LabelTaskDefrag.Size = New Size(200, 21)
        LabelTaskDefrag.TabIndex = 1
        LabelTaskDefrag.Text = "Defragment"
        ' 
        ' LabelLastDefrag
        ' 
        LabelLastDefrag.Font = New Font("Segoe UI", 9F)
        LabelLastDefrag.Location = New Point(652, 15)
        LabelLastDefrag.Name = "LabelLastDefrag"
        LabelLastDefrag.Size = New Size(220, 21)
        LabelLastDefrag.TabIndex = 2
        LabelLastDefrag.Text = "Last Run: Never"
        LabelLastDefrag.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' RowSecurity
        ' 
        RowSecurity.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        RowSecurity.Controls.Add(ButtonRunSecurity)
        RowSecurity.Controls.Add(LabelTaskSecurity)
        RowSecurity.Controls.Add(LabelLastSecurity)
        RowSecurity.Location = New Point(12, 325)
        RowSecurity.Name = "RowSecurity"
        RowSecurity.Size = New Size(884, 51)
        RowSecurity.TabIndex = 6
        ' 
        ' ButtonRunSecurity
        ' 
        ButtonRunSecurity.Font = New Font("Segoe UI", 9F)
        ButtonRunSecurity.Location = New Point(12, 8)
        ButtonRunSecurity.Name = "ButtonRunSecurity"
        ButtonRunSecurity.Size = New Size(146, 35)
        ButtonRunSecurity.TabIndex = 0
        ButtonRunSecurity.Text = "Run"
        ' 
        ' LabelTaskSecurity
        ' 
        LabelTaskSecurity.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        LabelTaskSecurity.Location = New Point(215, 15)
        LabelTaskSecurity.Name = "LabelTaskSecurity"
        LabelTaskSecurity.Size = New Size(200, 21)
        LabelTaskSecurity.TabIndex = 1
        LabelTaskSecurity.Text = "Security"
        ' 
        ' LabelLastSecurity
        ' 
        LabelLastSecurity.Font = New Font("Segoe UI", 9F)
        LabelLastSecurity.Location = New Point(652, 15)
        LabelLastSecurity.Name = "LabelLastSecurity"
        LabelLastSecurity.Size = New Size(220, 21)
        LabelLastSecurity.TabIndex = 2
        LabelLastSecurity.Text = "Last Run: Never"
        LabelLastSecurity.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' LabelRestoreNotice
        ' 
        LabelRestoreNotice.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        LabelRestoreNotice.Font = New Font("Segoe UI", 9.75F)
        LabelRestoreNotice.Location = New Point(15, 387)
        LabelRestoreNotice.Name = "LabelRestoreNotice"
        LabelRestoreNotice.Size = New Size(878, 22)
        LabelRestoreNotice.TabIndex = 7
        LabelRestoreNotice.Tag = "theme:muted"
        LabelRestoreNotice.Text = "BriroVel recommends creating a System Restore Point before updating!"
        ' 
        ' FlowActions
        ' 
        FlowActions.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        FlowActions.Controls.Add(ButtonSystemRestore)
        FlowActions.Controls.Add(ButtonWinGet)
        FlowActions.Controls.Add(ButtonMelmeRio)
        FlowActions.Location = New Point(15, 417)
        FlowActions.Name = "FlowActions"
        FlowActions.Size = New Size(878, 84)
        FlowActions.TabIndex = 8
        ' 
        ' ButtonSystemRestore
        ' 
        ButtonSystemRestore.Font = New Font("Segoe UI", 9F)
        ButtonSystemRestore.Location = New Point(3, 3)
        ButtonSystemRestore.Name = "ButtonSystemRestore"
        ButtonSystemRestore.Size = New Size(150, 36)
        ButtonSystemRestore.TabIndex = 1
        ButtonSystemRestore.Text = "System Restore"
        ' 
        ' ButtonWinGet
        ' 
        ButtonWinGet.Font = New Font("Segoe UI", 9F)
        ButtonWinGet.Location = New Point(315, 3)
        ButtonWinGet.Name = "ButtonWinGet"
        ButtonWinGet.Size = New Size(150, 36)
        ButtonWinGet.TabIndex = 2
        ButtonWinGet.Text = "WinGet"
        ' 
        ' ButtonMelmeRio
        ' 
        ButtonMelmeRio.Font = New Font("Segoe UI", 9F, FontStyle.Bold)
        ButtonMelmeRio.Location = New Point(471, 3)
        ButtonMelmeRio.Name = "ButtonMelmeRio"
        ButtonMelmeRio.Size = New Size(150, 36)
        ButtonMelmeRio.TabIndex = 3
        ButtonMelmeRio.Tag = "theme:accent"
        ButtonMelmeRio.Text = "Calsarex Tools"
        ' 
        ' SystemUpkeepView
        ' 
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        AutoScroll = True
        Controls.Add(RootLayout)
        Font = New Font("Segoe UI", 9.75F)
        Name = "SystemUpkeepView"
        Size = New Size(960, 480)
        RootLayout.ResumeLayout(False)
        RootLayout.PerformLayout()
        CardUpkeep.ResumeLayout(False)
        CardUpkeep.PerformLayout()
        RowUpdate.ResumeLayout(False)
        RowSoftware.ResumeLayout(False)
        RowCleanup.ResumeLayout(False)
        RowStore.ResumeLayout(False)
        RowDefrag.ResumeLayout(False)
        RowSecurity.ResumeLayout(False)
        FlowActions.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents RootLayout As TableLayoutPanel
    Friend WithEvents LabelTitle As Label
    Friend WithEvents CardUpkeep As Panel
    Friend WithEvents LabelUpkeepCardTitle As Label
    Friend WithEvents RowUpdate As Panel
    Friend WithEvents ButtonRunUpdate As Button
    Friend WithEvents LabelTaskUpdate As Label
    Friend WithEvents LabelLastUpdate As Label
    Friend WithEvents RowSoftware As Panel
    Friend WithEvents ButtonRunSoftware As Button
    Friend WithEvents LabelTaskSoftware As Label
    Friend WithEvents LabelLastSoftware As Label
    Friend WithEvents RowCleanup As Panel
    Friend WithEvents ButtonRunCleanup As Button
    Friend WithEvents LabelTaskCleanup As Label
    Friend WithEvents LabelLastCleanup As Label
    Friend WithEvents RowStore As Panel
    Friend WithEvents ButtonRunStore As Button
    Friend WithEvents LabelTaskStore As Label
    Friend WithEvents LabelLastStore As Label
    Friend WithEvents RowDefrag As Panel
    Friend WithEvents ButtonRunDefrag As Button
    Friend WithEvents LabelTaskDefrag As Label
    Friend WithEvents LabelLastDefrag As Label
    Friend WithEvents RowSecurity As Panel
    Friend WithEvents ButtonRunSecurity As Button
    Friend WithEvents LabelTaskSecurity As Label
    Friend WithEvents LabelLastSecurity As Label
    Friend WithEvents LabelRestoreNotice As Label
    Friend WithEvents FlowActions As FlowLayoutPanel
    Friend WithEvents ButtonSystemRestore As Button
    Friend WithEvents ButtonWinGet As Button
    Friend WithEvents ButtonMelmeRio As Button
End Class
