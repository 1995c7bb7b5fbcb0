<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form16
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form16))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label308 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button142 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(26, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(169, 426)
        Me.Label3.TabIndex = 52
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'Button3
        '
        Me.Button3.Enabled = False
        Me.Button3.Location = New System.Drawing.Point(279, 557)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(159, 38)
        Me.Button3.TabIndex = 3
        Me.Button3.Text = "Turn Autorun Off"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(114, 557)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(159, 38)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Restart Your Computer"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label308
        '
        Me.Label308.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label308.ForeColor = System.Drawing.Color.Black
        Me.Label308.Location = New System.Drawing.Point(39, 9)
        Me.Label308.Name = "Label308"
        Me.Label308.Size = New System.Drawing.Size(638, 51)
        Me.Label308.TabIndex = 337
        Me.Label308.Text = "Deployment Image Servicing and Management (DISM) Tool"
        Me.Label308.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(40, 89)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(381, 59)
        Me.Label1.TabIndex = 338
        Me.Label1.Text = "DISM finds critical core files required to run and gather information, then upgra" &
    "des or repairs any files that are corrupted or out-of-date."
        '
        'Button142
        '
        Me.Button142.ForeColor = System.Drawing.Color.Black
        Me.Button142.Location = New System.Drawing.Point(63, 181)
        Me.Button142.Name = "Button142"
        Me.Button142.Size = New System.Drawing.Size(159, 38)
        Me.Button142.TabIndex = 0
        Me.Button142.Text = "Run"
        Me.Button142.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Location = New System.Drawing.Point(456, 68)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(221, 466)
        Me.Panel1.TabIndex = 341
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(228, 181)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(159, 38)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Run SFC"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(60, 440)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 351
        Me.Label2.Text = "Label2"
        Me.Label2.Visible = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(444, 557)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(159, 38)
        Me.Button4.TabIndex = 4
        Me.Button4.Text = "Suspend Bitlocker"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Form16
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(717, 618)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button142)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label308)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.Name = "Form16"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BriroVel | DISM"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label308 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button142 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
End Class
