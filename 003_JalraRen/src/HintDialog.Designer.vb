<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HintDialog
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
        components = New ComponentModel.Container()
        PanelBody = New Panel()
        ButtonClose = New Button()
        SuspendLayout()
        ' 
        ' PanelBody
        ' 
        PanelBody.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        PanelBody.Font = New Font("Segoe UI", 9.75F)
        PanelBody.Location = New Point(14, 14)
        PanelBody.Name = "PanelBody"
        PanelBody.Size = New Size(190, 240)
        PanelBody.TabIndex = 0
        ' 
        ' ButtonClose
        ' 
        ButtonClose.Anchor = AnchorStyles.Bottom
        ButtonClose.DialogResult = DialogResult.OK
        ButtonClose.Font = New Font("Segoe UI", 9F)
        ButtonClose.Location = New Point(56, 262)
        ButtonClose.Name = "ButtonClose"
        ButtonClose.Size = New Size(106, 32)
        ButtonClose.TabIndex = 1
        ButtonClose.Tag = "theme:accent"
        ButtonClose.Text = "Close Hint"
        ' 
        ' HintDialog
        ' 
        AcceptButton = ButtonClose
        AutoScaleDimensions = New SizeF(7F, 17F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = ButtonClose
        ClientSize = New Size(218, 306)
        Controls.Add(PanelBody)
        Controls.Add(ButtonClose)
        Font = New Font("Segoe UI", 9.75F)
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        MinimizeBox = False
        Name = "HintDialog"
        ShowIcon = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "Hint"
        TopMost = True
        ResumeLayout(False)
    End Sub

    Friend WithEvents PanelBody As Panel
    Friend WithEvents ButtonClose As Button
End Class
