Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart7()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label346.ForeColor = System.Drawing.Color.Black
        Me.Label346.Location = New System.Drawing.Point(178, 64)
        Me.Label346.Name = "Label346"
        Me.Label346.Size = New System.Drawing.Size(280, 25)
        Me.Label346.TabIndex = 395
        Me.Label346.Text = "Drive(s) Health Information being collected..."
        Me.Label346.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel48
        '
        Me.Panel48.BackColor = System.Drawing.Color.Green
        Me.Panel48.Controls.Add(Me.Button168)
        Me.Panel48.Controls.Add(Me.Label400)
        Me.Panel48.Controls.Add(Me.Label338)
        Me.Panel48.Location = New System.Drawing.Point(22, 64)
        Me.Panel48.Name = "Panel48"
        Me.Panel48.Size = New System.Drawing.Size(590, 52)
        Me.Panel48.TabIndex = 386
        Me.Panel48.Visible = False
        '
        'Button168
        '
        Me.Button168.BackColor = System.Drawing.Color.Green
        Me.Button168.Location = New System.Drawing.Point(551, 5)
        Me.Button168.Name = "Button168"
        Me.Button168.Size = New System.Drawing.Size(36, 44)
        Me.Button168.TabIndex = 412
        Me.Button168.TabStop = False
        Me.Button168.Text = "..."
        Me.Button168.UseVisualStyleBackColor = False
        '
        'Label338
        '
        Me.Label338.AutoSize = True
        Me.Label338.BackColor = System.Drawing.Color.Green
        Me.Label338.Location = New System.Drawing.Point(271, 20)
        Me.Label338.Name = "Label338"
        Me.Label338.Size = New System.Drawing.Size(49, 13)
        Me.Label338.TabIndex = 4
        Me.Label338.Text = "Drive 0"
        '
        'Label394
        '
        Me.Label394.BackColor = System.Drawing.Color.Red
        Me.Label394.Location = New System.Drawing.Point(16, 636)
        Me.Label394.Name = "Label394"
        Me.Label394.Size = New System.Drawing.Size(198, 18)
        Me.Label394.TabIndex = 409
        Me.Label394.Text = "Label394"
        '
        'Label79
        '
        Me.Label79.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label79.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label79.ForeColor = System.Drawing.Color.Black
        Me.Label79.Location = New System.Drawing.Point(1104, 609)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(168, 21)
        Me.Label79.TabIndex = 369
        '
        'Label317
        '
        Me.Label317.BackColor = System.Drawing.Color.White
        Me.Label317.ForeColor = System.Drawing.Color.White
        Me.Label317.Location = New System.Drawing.Point(1797, 183)
        Me.Label317.Name = "Label317"
        Me.Label317.Size = New System.Drawing.Size(161, 22)
        Me.Label317.TabIndex = 370
        Me.Label317.Text = "Label317"
        '
        'Timer62
        '
        Me.Timer62.Interval = 1000
        '
        'Timer63
        '
        Me.Timer63.Enabled = True
        Me.Timer63.Interval = 1000
        '
        'Label362
        '
        Me.Label362.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label362.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label362.ForeColor = System.Drawing.Color.Black
        Me.Label362.Location = New System.Drawing.Point(1616, 802)
        Me.Label362.Name = "Label362"
        Me.Label362.Size = New System.Drawing.Size(37, 21)
        Me.Label362.TabIndex = 371
        Me.Label362.Text = "0"
        Me.Label362.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressBar16
        '
        Me.ProgressBar16.Location = New System.Drawing.Point(12, 951)
        Me.ProgressBar16.Name = "ProgressBar16"
        Me.ProgressBar16.Size = New System.Drawing.Size(146, 16)
        Me.ProgressBar16.TabIndex = 373
        '
        'Timer64
        '
        Me.Timer64.Interval = 1000
        '
        'Label366
        '
        Me.Label366.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label366.Location = New System.Drawing.Point(1479, 665)
        Me.Label366.Name = "Label366"
        Me.Label366.Size = New System.Drawing.Size(158, 21)
        Me.Label366.TabIndex = 333
        '
        'Label367
        '
        Me.Label367.BackColor = System.Drawing.Color.Silver
        Me.Label367.ForeColor = System.Drawing.Color.Black
        Me.Label367.Location = New System.Drawing.Point(1309, 665)
        Me.Label367.Name = "Label367"
        Me.Label367.Size = New System.Drawing.Size(166, 20)
        Me.Label367.TabIndex = 374
        Me.Label367.Text = "File Request Dropbox"
        Me.Label367.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Timer65
        '
        Me.Timer65.Interval = 1000
        '
        'Label369
        '
        Me.Label369.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label369.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label369.ForeColor = System.Drawing.Color.Black
        Me.Label369.Location = New System.Drawing.Point(1480, 866)
        Me.Label369.Name = "Label369"
        Me.Label369.Size = New System.Drawing.Size(158, 21)
        Me.Label369.TabIndex = 376
        '
        'Label397
        '
        Me.Label397.ForeColor = System.Drawing.Color.Black
        Me.Label397.Location = New System.Drawing.Point(955, 832)
        Me.Label397.Name = "Label397"
        Me.Label397.Size = New System.Drawing.Size(140, 18)
        Me.Label397.TabIndex = 410
        Me.Label397.Text = "What control has focus"
        '
        'Timer66
        '
        Me.Timer66.Enabled = True
        Me.Timer66.Interval = 1000
        '
        'Timer30
        '
        Me.Timer30.Enabled = True
        Me.Timer30.Interval = 1000
        '
        'Label370
        '
        Me.Label370.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label370.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label370.ForeColor = System.Drawing.Color.Black
        Me.Label370.Location = New System.Drawing.Point(1480, 898)
        Me.Label370.Name = "Label370"
        Me.Label370.Size = New System.Drawing.Size(158, 21)
        Me.Label370.TabIndex = 411
        '
        'Label368
        '
        Me.Label368.BackColor = System.Drawing.Color.Silver
        Me.Label368.ForeColor = System.Drawing.Color.Black
        Me.Label368.Location = New System.Drawing.Point(1308, 867)
        Me.Label368.Name = "Label368"
        Me.Label368.Size = New System.Drawing.Size(166, 20)
        Me.Label368.TabIndex = 375
        Me.Label368.Text = "System Restore"
        Me.Label368.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label371
        '
        Me.Label371.BackColor = System.Drawing.Color.Silver
        Me.Label371.ForeColor = System.Drawing.Color.Black
        Me.Label371.Location = New System.Drawing.Point(1309, 899)
        Me.Label371.Name = "Label371"
        Me.Label371.Size = New System.Drawing.Size(166, 20)
        Me.Label371.TabIndex = 412
        Me.Label371.Text = "Windows 10 ESU"
        Me.Label371.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label227
        '
        Me.Label227.BackColor = System.Drawing.Color.Red
        Me.Label227.ForeColor = System.Drawing.Color.White
        Me.Label227.Location = New System.Drawing.Point(220, 637)
        Me.Label227.Name = "Label227"
        Me.Label227.Size = New System.Drawing.Size(198, 18)
        Me.Label227.TabIndex = 413
        Me.Label227.Text = "3104, 1100"
        '
        'Label373
        '
        Me.Label373.BackColor = System.Drawing.Color.Red
        Me.Label373.ForeColor = System.Drawing.Color.White
        Me.Label373.Location = New System.Drawing.Point(220, 660)
        Me.Label373.Name = "Label373"
        Me.Label373.Size = New System.Drawing.Size(198, 18)
        Me.Label373.TabIndex = 414
        Me.Label373.Text = "840, 647"
        '
        'Timer19
        '
        Me.Timer19.Interval = 90000
        '
        'Timer20
        '
        Me.Timer20.Interval = 1000
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Gray
        Me.PictureBox2.Location = New System.Drawing.Point(912, -12)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(1282, 1002)
        Me.PictureBox2.TabIndex = 351
        Me.PictureBox2.TabStop = False
        '
        'Timer21
        '
        Me.Timer21.Enabled = True
        Me.Timer21.Interval = 60000
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(824, 608)
        Me.Controls.Add(Me.Label373)
        Me.Controls.Add(Me.Label227)
        Me.Controls.Add(Me.FlowLayoutPanel2)
        Me.Controls.Add(Me.Panel16)
        Me.Controls.Add(Me.Panel23)
        Me.Controls.Add(Me.Label371)
        Me.Controls.Add(Me.Label370)
        Me.Controls.Add(Me.ProgressBar16)
        Me.Controls.Add(Me.Label80)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label397)
        Me.Controls.Add(Me.Label394)
        Me.Controls.Add(Me.Label369)
        Me.Controls.Add(Me.Label368)
        Me.Controls.Add(Me.Label367)
        Me.Controls.Add(Me.Label366)
        Me.Controls.Add(Me.Panel15)
        Me.Controls.Add(Me.Label362)
        Me.Controls.Add(Me.Panel31)
        Me.Controls.Add(Me.Label317)
        Me.Controls.Add(Me.Label79)
        Me.Controls.Add(Me.Panel44)
        Me.Controls.Add(Me.Panel21)
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.Panel9)
        Me.Controls.Add(Me.Panel32)
        Me.Controls.Add(Me.Panel40)
        Me.Controls.Add(Me.Panel24)
        Me.Controls.Add(Me.Panel22)
        Me.Controls.Add(Me.Panel18)
        Me.Controls.Add(Me.Panel19)
        Me.Controls.Add(Me.Panel39)
        Me.Controls.Add(Me.Panel20)
        Me.Controls.Add(Me.Label307)
        Me.Controls.Add(Me.Panel43)
        Me.Controls.Add(Me.Label318)
        Me.Controls.Add(Me.Label256)
        Me.Controls.Add(Me.Label261)
        Me.Controls.Add(Me.Label52)
        Me.Controls.Add(Me.Label232)
        Me.Controls.Add(Me.TextBox23)
        Me.Controls.Add(Me.TextBox24)
        Me.Controls.Add(Me.Label286)
        Me.Controls.Add(Me.Label283)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox53)
        Me.Controls.Add(Me.TextBox56)
        Me.Controls.Add(Me.Panel25)
        Me.Controls.Add(Me.Label208)
        Me.Controls.Add(Me.TextBox55)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label82)
        Me.Controls.Add(Me.Label81)
        Me.Controls.Add(Me.Label78)
        Me.Controls.Add(Me.TextBox54)
        Me.Controls.Add(Me.Label205)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Label284)
        Me.Controls.Add(Me.Label278)
        Me.Controls.Add(Me.Label279)
        Me.Controls.Add(Me.Label277)
        Me.Controls.Add(Me.Label276)
        Me.Controls.Add(Me.Label274)
        Me.Controls.Add(Me.Label275)
        Me.Controls.Add(Me.Label173)
        Me.Controls.Add(Me.Button87)
        Me.Controls.Add(Me.Button86)
        Me.Controls.Add(Me.Label266)
        Me.Controls.Add(Me.TextBox48)
        Me.Controls.Add(Me.Button81)
        Me.Controls.Add(Me.Label262)
        Me.Controls.Add(Me.Button76)
        Me.Controls.Add(Me.TextBox52)
        Me.Controls.Add(Me.TextBox51)
        Me.Controls.Add(Me.TextBox50)
        Me.Controls.Add(Me.Label258)
        Me.Controls.Add(Me.TextBox49)
        Me.Controls.Add(Me.TextBox47)
        Me.Controls.Add(Me.Label255)
        Me.Controls.Add(Me.Label251)
        Me.Controls.Add(Me.Label250)
        Me.Controls.Add(Me.Button74)
        Me.Controls.Add(Me.TextBox31)
        Me.Controls.Add(Me.TextBox32)
        Me.Controls.Add(Me.Label107)
        Me.Controls.Add(Me.Label104)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.TextBox25)
        Me.Controls.Add(Me.Label100)
        Me.Controls.Add(Me.TextBox22)
        Me.Controls.Add(Me.Label88)
        Me.Controls.Add(Me.Label87)
        Me.Controls.Add(Me.TextBox21)
        Me.Controls.Add(Me.TextBox20)
        Me.Controls.Add(Me.TextBox19)
        Me.Controls.Add(Me.Button23)
        Me.Controls.Add(Me.Label85)
        Me.Controls.Add(Me.TextBox18)
        Me.Controls.Add(Me.Label71)
        Me.Controls.Add(Me.TextBox17)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Label47)
        Me.Controls.Add(Me.Label46)
        Me.Controls.Add(Me.Label45)
        Me.Controls.Add(Me.Label44)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.TextBox16)
        Me.Controls.Add(Me.Label40)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.TextBox12)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.TextBox13)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.TextBox14)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.Label39)
        Me.Controls.Add(Me.TextBox15)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.TextBox11)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.TextBox10)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label99)
        Me.Controls.Add(Me.Label98)
        Me.Controls.Add(Me.Label102)
        Me.Controls.Add(Me.Label101)
        Me.Controls.Add(Me.Label86)
        Me.Controls.Add(Me.Label89)
        Me.Controls.Add(Me.Panel8)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel17)
        Me.Controls.Add(Me.Panel14)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel11)
        Me.Controls.Add(Me.Panel12)
        Me.Controls.Add(Me.Panel13)
        Me.Controls.Add(Me.PictureBox2)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BriroVel"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel25.ResumeLayout(False)
        Me.Panel25.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        Me.Panel16.ResumeLayout(False)
        Me.Panel16.PerformLayout()
        Me.Panel17.ResumeLayout(False)
        Me.Panel17.PerformLayout()
        Me.Panel27.ResumeLayout(False)
        Me.Panel18.ResumeLayout(False)
        Me.Panel18.PerformLayout()
        Me.Panel19.ResumeLayout(False)
        Me.Panel19.PerformLayout()
        Me.Panel20.ResumeLayout(False)
        Me.Panel20.PerformLayout()
        Me.Panel21.ResumeLayout(False)
        Me.Panel21.PerformLayout()
        Me.FlowLayoutPanel4.ResumeLayout(False)
        Me.Panel53.ResumeLayout(False)
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.Panel33.ResumeLayout(False)
        Me.Panel34.ResumeLayout(False)
        Me.Panel35.ResumeLayout(False)
        Me.Panel36.ResumeLayout(False)
        Me.Panel37.ResumeLayout(False)
        Me.Panel30.ResumeLayout(False)
        Me.Panel30.PerformLayout()
        Me.Panel31.ResumeLayout(False)
        Me.Panel31.PerformLayout()
        Me.Panel22.ResumeLayout(False)
        Me.Panel22.PerformLayout()
        Me.Panel23.ResumeLayout(False)
        Me.Panel23.PerformLayout()
        Me.Panel24.ResumeLayout(False)
        Me.Panel24.PerformLayout()
        Me.Panel42.ResumeLayout(False)
        Me.Panel41.ResumeLayout(False)
        Me.Panel41.PerformLayout()
        Me.Panel28.ResumeLayout(False)
        Me.Panel28.PerformLayout()
        Me.Panel29.ResumeLayout(False)
        Me.Panel29.PerformLayout()
        Me.Panel32.ResumeLayout(False)
        Me.Panel32.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.Panel38.ResumeLayout(False)
        Me.Panel54.ResumeLayout(False)
        Me.Panel26.ResumeLayout(False)
        Me.Panel55.ResumeLayout(False)
        Me.Panel55.PerformLayout()
        Me.Panel45.ResumeLayout(False)
        Me.Panel45.PerformLayout()
        Me.Panel40.ResumeLayout(False)
        Me.Panel40.PerformLayout()
        Me.Panel39.ResumeLayout(False)
        Me.Panel39.PerformLayout()
        Me.Panel43.ResumeLayout(False)
        Me.Panel47.ResumeLayout(False)
        Me.Panel44.ResumeLayout(False)
        Me.Panel44.PerformLayout()
        Me.Panel52.ResumeLayout(False)
        Me.Panel52.PerformLayout()
        Me.Panel51.ResumeLayout(False)
        Me.Panel51.PerformLayout()
        Me.Panel46.ResumeLayout(False)
        Me.Panel46.PerformLayout()
        Me.Panel50.ResumeLayout(False)
        Me.Panel50.PerformLayout()
        Me.Panel49.ResumeLayout(False)
        Me.Panel49.PerformLayout()
        Me.Panel48.ResumeLayout(False)
        Me.Panel48.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
