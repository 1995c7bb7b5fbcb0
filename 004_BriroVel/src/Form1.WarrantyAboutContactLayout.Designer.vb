Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label270.AutoSize = True
        Me.Label270.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label270.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label270.ForeColor = System.Drawing.Color.Black
        Me.Label270.Location = New System.Drawing.Point(43, 277)
        Me.Label270.Name = "Label270"
        Me.Label270.Size = New System.Drawing.Size(91, 14)
        Me.Label270.TabIndex = 15
        Me.Label270.Text = "Storage Info:"
        Me.Label270.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label268
        '
        Me.Label268.AutoSize = True
        Me.Label268.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label268.Font = New System.Drawing.Font("Verdana", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label268.ForeColor = System.Drawing.Color.Black
        Me.Label268.Location = New System.Drawing.Point(43, 252)
        Me.Label268.Name = "Label268"
        Me.Label268.Size = New System.Drawing.Size(224, 16)
        Me.Label268.TabIndex = 14
        Me.Label268.Text = "Storage Capacity | Drive Info:"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(43, 23)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(529, 70)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = resources.GetString("Label15.Text")
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(43, 193)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(185, 16)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "You're copy of Windows:"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(43, 363)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(125, 16)
        Me.Label20.TabIndex = 5
        Me.Label20.Text = "System Upkeep:"
        '
        'Label260
        '
        Me.Label260.AutoSize = True
        Me.Label260.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label260.ForeColor = System.Drawing.Color.Black
        Me.Label260.Location = New System.Drawing.Point(43, 329)
        Me.Label260.Name = "Label260"
        Me.Label260.Size = New System.Drawing.Size(104, 14)
        Me.Label260.TabIndex = 11
        Me.Label260.Text = "Internet Status"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(43, 422)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(256, 16)
        Me.Label16.TabIndex = 7
        Me.Label16.Text = "BriroVel Version:"
        '
        'Label259
        '
        Me.Label259.AutoSize = True
        Me.Label259.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label259.ForeColor = System.Drawing.Color.Black
        Me.Label259.Location = New System.Drawing.Point(43, 304)
        Me.Label259.Name = "Label259"
        Me.Label259.Size = New System.Drawing.Size(72, 16)
        Me.Label259.TabIndex = 10
        Me.Label259.Text = "Internet:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.White
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label18.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(43, 218)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(120, 14)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "Windows Version:"
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.ForeColor = System.Drawing.Color.Black
        Me.Button3.Location = New System.Drawing.Point(383, 472)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(126, 35)
        Me.Button3.TabIndex = 371
        Me.Button3.Text = "Update"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(43, 388)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(120, 14)
        Me.Label21.TabIndex = 6
        Me.Label21.Text = "Windows Version:"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(43, 447)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(308, 14)
        Me.Label24.TabIndex = 8
        Me.Label24.Text = "Version: 20.06.0422 (Build: 04.02.2022.12:28p)"
        '
        'Label272
        '
        Me.Label272.BackColor = System.Drawing.Color.Silver
        Me.Label272.Location = New System.Drawing.Point(43, 116)
        Me.Label272.Name = "Label272"
        Me.Label272.Size = New System.Drawing.Size(529, 2)
        Me.Label272.TabIndex = 17
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox1.Location = New System.Drawing.Point(1479, 9)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(158, 21)
        Me.TextBox1.TabIndex = 152
        Me.TextBox1.TabStop = False
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox2.Location = New System.Drawing.Point(1479, 32)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(158, 21)
        Me.TextBox2.TabIndex = 153
        Me.TextBox2.TabStop = False
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.Location = New System.Drawing.Point(1104, 14)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(168, 21)
        Me.TextBox3.TabIndex = 154
        Me.TextBox3.TabStop = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Location = New System.Drawing.Point(1104, 41)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(168, 21)
        Me.Button1.TabIndex = 156
        Me.Button1.TabStop = False
        Me.Button1.Text = "Windows Refresh"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(1104, 79)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(168, 21)
        Me.Label22.TabIndex = 155
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox4.Location = New System.Drawing.Point(1479, 82)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(158, 21)
        Me.TextBox4.TabIndex = 158
        Me.TextBox4.TabStop = False
        Me.TextBox4.Text = "2699"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Silver
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(1340, 82)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(135, 20)
        Me.Label23.TabIndex = 159
        Me.Label23.Text = "Current Build:"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Silver
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(1340, 108)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(135, 20)
        Me.Label25.TabIndex = 160
        Me.Label25.Text = "Beta Build:"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox5
        '
        Me.TextBox5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox5.Location = New System.Drawing.Point(1479, 108)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(158, 21)
        Me.TextBox5.TabIndex = 161
        Me.TextBox5.TabStop = False
        Me.TextBox5.Text = "2699"
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.Silver
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(1340, 134)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(135, 20)
        Me.Label26.TabIndex = 162
        Me.Label26.Text = "Server Current Build:"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox6
        '
        Me.TextBox6.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox6.Location = New System.Drawing.Point(1479, 134)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(158, 21)
        Me.TextBox6.TabIndex = 163
        Me.TextBox6.TabStop = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button2.ForeColor = System.Drawing.Color.Black
        Me.Button2.Location = New System.Drawing.Point(1480, 370)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(158, 21)
        Me.Button2.TabIndex = 166
        Me.Button2.TabStop = False
        Me.Button2.Text = "IXRORIO Build Refresh"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Silver
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(1338, 9)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(135, 20)
        Me.Label28.TabIndex = 167
        Me.Label28.Text = "IXRORIOData.ini:"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Silver
        Me.Label29.ForeColor = System.Drawing.Color.Black
        Me.Label29.Location = New System.Drawing.Point(1338, 32)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(135, 20)
        Me.Label29.TabIndex = 168
        Me.Label29.Text = "IXRORIOConfig.ini:"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.Silver
        Me.Label30.ForeColor = System.Drawing.Color.Black
        Me.Label30.Location = New System.Drawing.Point(930, 15)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(168, 20)
        Me.Label30.TabIndex = 169
        Me.Label30.Text = "Windows Build:"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Silver
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(930, 79)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(168, 20)
        Me.Label31.TabIndex = 170
        Me.Label31.Text = "32/64 Bit"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 1000
        '
        'TextBox8
        '
        Me.TextBox8.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox8.Location = New System.Drawing.Point(1104, 139)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(168, 21)
        Me.TextBox8.TabIndex = 172
        Me.TextBox8.TabStop = False
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.Silver
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(930, 140)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(168, 21)
        Me.Label32.TabIndex = 171
        Me.Label32.Text = "Device Online:"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox9
        '
        Me.TextBox9.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox9.Location = New System.Drawing.Point(1479, 275)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(158, 21)
        Me.TextBox9.TabIndex = 173
        Me.TextBox9.TabStop = False
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Silver
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(1306, 275)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(166, 20)
        Me.Label33.TabIndex = 174
        Me.Label33.Text = "Current Message Release:"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox10
        '
        Me.TextBox10.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox10.Location = New System.Drawing.Point(1479, 303)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(158, 21)
        Me.TextBox10.TabIndex = 175
        Me.TextBox10.TabStop = False
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.Silver
        Me.Label34.ForeColor = System.Drawing.Color.Black
        Me.Label34.Location = New System.Drawing.Point(1306, 303)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(166, 20)
        Me.Label34.TabIndex = 176
        Me.Label34.Text = "Server Message Release:"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.Silver
        Me.Label35.ForeColor = System.Drawing.Color.Black
        Me.Label35.Location = New System.Drawing.Point(1308, 343)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(166, 20)
        Me.Label35.TabIndex = 178
        Me.Label35.Text = "AppPath Location:"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox11
        '
        Me.TextBox11.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox11.Location = New System.Drawing.Point(1480, 343)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(158, 21)
        Me.TextBox11.TabIndex = 177
        Me.TextBox11.TabStop = False
        '
        'TextBox12
        '
        Me.TextBox12.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox12.Location = New System.Drawing.Point(1796, 99)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(158, 21)
        Me.TextBox12.TabIndex = 186
        Me.TextBox12.TabStop = False
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.Silver
        Me.Label36.ForeColor = System.Drawing.Color.Black
        Me.Label36.Location = New System.Drawing.Point(1654, 98)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(135, 20)
        Me.Label36.TabIndex = 185
        Me.Label36.Text = "Server Change INI:"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox13
        '
        Me.TextBox13.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox13.Location = New System.Drawing.Point(1796, 72)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(158, 21)
        Me.TextBox13.TabIndex = 184
        Me.TextBox13.TabStop = False
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.Silver
        Me.Label37.ForeColor = System.Drawing.Color.Black
        Me.Label37.Location = New System.Drawing.Point(1654, 70)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(135, 20)
        Me.Label37.TabIndex = 183
        Me.Label37.Text = "Server INI:"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox14
        '
        Me.TextBox14.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox14.Location = New System.Drawing.Point(1796, 45)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(158, 21)
        Me.TextBox14.TabIndex = 182
        Me.TextBox14.TabStop = False
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.Silver
        Me.Label38.ForeColor = System.Drawing.Color.Black
        Me.Label38.Location = New System.Drawing.Point(1654, 44)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(135, 20)
        Me.Label38.TabIndex = 181
        Me.Label38.Text = "Change INI:"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.Silver
        Me.Label39.ForeColor = System.Drawing.Color.Black
        Me.Label39.Location = New System.Drawing.Point(1654, 16)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(135, 20)
        Me.Label39.TabIndex = 180
        Me.Label39.Text = "Local INI:"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox15
        '
        Me.TextBox15.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox15.Location = New System.Drawing.Point(1796, 16)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(158, 21)
        Me.TextBox15.TabIndex = 179
        Me.TextBox15.TabStop = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button5.ForeColor = System.Drawing.Color.Black
        Me.Button5.Location = New System.Drawing.Point(1105, 772)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(159, 27)
        Me.Button5.TabIndex = 187
        Me.Button5.TabStop = False
        Me.Button5.Text = "INI Refresh"
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Timer3
        '
        Me.Timer3.Enabled = True
        Me.Timer3.Interval = 1000
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button6.ForeColor = System.Drawing.Color.Black
        Me.Button6.Location = New System.Drawing.Point(1105, 667)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(159, 27)
        Me.Button6.TabIndex = 188
        Me.Button6.TabStop = False
        Me.Button6.Text = "Delete INI"
        Me.Button6.UseVisualStyleBackColor = False
        '
        'TextBox16
        '
        Me.TextBox16.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox16.Location = New System.Drawing.Point(1796, 126)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(158, 21)
        Me.TextBox16.TabIndex = 190
        Me.TextBox16.TabStop = False
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.Silver
        Me.Label40.ForeColor = System.Drawing.Color.Black
        Me.Label40.Location = New System.Drawing.Point(1653, 125)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(135, 20)
        Me.Label40.TabIndex = 189
        Me.Label40.Text = "Common AppData:"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button7.ForeColor = System.Drawing.Color.Black
        Me.Button7.Location = New System.Drawing.Point(1105, 702)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(159, 27)
        Me.Button7.TabIndex = 191
        Me.Button7.TabStop = False
        Me.Button7.Text = "Download INI"
        Me.Button7.UseVisualStyleBackColor = False
        '
        'Timer4
        '
        Me.Timer4.Interval = 5000
        '
        'Timer5
        '
        Me.Timer5.Enabled = True
        Me.Timer5.Interval = 1000
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button8.ForeColor = System.Drawing.Color.Black
        Me.Button8.Location = New System.Drawing.Point(1105, 737)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(159, 27)
        Me.Button8.TabIndex = 192
        Me.Button8.TabStop = False
        Me.Button8.Text = "Check for INI Change"
        Me.Button8.UseVisualStyleBackColor = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.Label112)
        Me.Panel3.Controls.Add(Me.Button12)
        Me.Panel3.Controls.Add(Me.Label43)
        Me.Panel3.Controls.Add(Me.Label42)
        Me.Panel3.Controls.Add(Me.Label41)
        Me.Panel3.Location = New System.Drawing.Point(1909, 439)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(79, 22)
        Me.Panel3.TabIndex = 193
        Me.Panel3.Visible = False
        '
        'Label112
        '
        Me.Label112.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label112.Location = New System.Drawing.Point(18, 73)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(600, 1)
        Me.Label112.TabIndex = 29
        Me.Label112.Text = "Label112"
        '
        'Button12
        '
        Me.Button12.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button12.ForeColor = System.Drawing.Color.Black
        Me.Button12.Location = New System.Drawing.Point(13, 498)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(142, 35)
        Me.Button12.TabIndex = 32
        Me.Button12.Text = "Options"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.ForeColor = System.Drawing.Color.Black
        Me.Label43.Location = New System.Drawing.Point(190, 143)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(257, 18)
        Me.Label43.TabIndex = 31
        Me.Label43.Text = "Your warranty expires in: Not Set"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.ForeColor = System.Drawing.Color.Black
        Me.Label42.Location = New System.Drawing.Point(217, 103)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(202, 18)
        Me.Label42.TabIndex = 30
        Me.Label42.Text = "Your warranty expires on:"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.Black
        Me.Label41.Location = New System.Drawing.Point(253, 26)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(134, 18)
        Me.Label41.TabIndex = 28
        Me.Label41.Text = "Warranty Info"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.ForeColor = System.Drawing.Color.Black
        Me.Label48.Location = New System.Drawing.Point(67, 95)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(272, 14)
        Me.Label48.TabIndex = 177
        Me.Label48.Text = "What date does your warranty expire on?"
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox4.ForeColor = System.Drawing.Color.Black
        Me.CheckBox4.Location = New System.Drawing.Point(129, 156)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(63, 18)
        Me.CheckBox4.TabIndex = 200
        Me.CheckBox4.Text = "Today"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Enabled = False
        Me.Button9.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button9.ForeColor = System.Drawing.Color.Black
        Me.Button9.Location = New System.Drawing.Point(380, 216)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(142, 35)
        Me.Button9.TabIndex = 205
        Me.Button9.Text = "Save"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox3.ForeColor = System.Drawing.Color.Black
        Me.CheckBox3.Location = New System.Drawing.Point(129, 245)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(127, 18)
        Me.CheckBox3.TabIndex = 203
        Me.CheckBox3.Text = "3 Year Warranty"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Enabled = False
        Me.Button10.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button10.ForeColor = System.Drawing.Color.Black
        Me.Button10.Location = New System.Drawing.Point(380, 160)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(142, 33)
        Me.Button10.TabIndex = 204
        Me.Button10.Text = "Reset"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePicker1.Location = New System.Drawing.Point(345, 90)
        Me.DateTimePicker1.MinDate = New Date(2000, 6, 1, 0, 0, 0, 0)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(239, 22)
        Me.DateTimePicker1.TabIndex = 199
        Me.DateTimePicker1.Value = New Date(2025, 6, 25, 0, 0, 0, 0)
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox2.ForeColor = System.Drawing.Color.Black
        Me.CheckBox2.Location = New System.Drawing.Point(129, 216)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(127, 18)
        Me.CheckBox2.TabIndex = 202
        Me.CheckBox2.Text = "1 Year Warranty"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox1.ForeColor = System.Drawing.Color.Black
        Me.CheckBox1.Location = New System.Drawing.Point(129, 187)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(132, 18)
        Me.CheckBox1.TabIndex = 201
        Me.CheckBox1.Text = "30 Day Warranty"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label44.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label44.ForeColor = System.Drawing.Color.Black
        Me.Label44.Location = New System.Drawing.Point(1478, 495)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(158, 21)
        Me.Label44.TabIndex = 5
        '
        'Label45
        '
        Me.Label45.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label45.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label45.ForeColor = System.Drawing.Color.Black
        Me.Label45.Location = New System.Drawing.Point(1478, 523)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(158, 21)
        Me.Label45.TabIndex = 6
        '
        'Label46
        '
        Me.Label46.BackColor = System.Drawing.Color.Silver
        Me.Label46.ForeColor = System.Drawing.Color.Black
        Me.Label46.Location = New System.Drawing.Point(1309, 495)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(166, 20)
        Me.Label46.TabIndex = 194
        Me.Label46.Text = "Warranty Date:"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.Color.Silver
        Me.Label47.ForeColor = System.Drawing.Color.Black
        Me.Label47.Location = New System.Drawing.Point(1309, 523)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(166, 20)
        Me.Label47.TabIndex = 195
        Me.Label47.Text = "Days Left Warranty:"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button11
        '
        Me.Button11.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button11.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button11.ForeColor = System.Drawing.Color.Black
        Me.Button11.Location = New System.Drawing.Point(1479, 637)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(158, 21)
        Me.Button11.TabIndex = 196
        Me.Button11.TabStop = False
        Me.Button11.Text = "Warranty Tab"
        Me.Button11.UseVisualStyleBackColor = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.Label48)
        Me.Panel4.Controls.Add(Me.CheckBox4)
        Me.Panel4.Controls.Add(Me.Label49)
        Me.Panel4.Controls.Add(Me.Button9)
        Me.Panel4.Controls.Add(Me.CheckBox3)
        Me.Panel4.Controls.Add(Me.CheckBox1)
        Me.Panel4.Controls.Add(Me.Button10)
        Me.Panel4.Controls.Add(Me.CheckBox2)
        Me.Panel4.Controls.Add(Me.DateTimePicker1)
        Me.Panel4.Location = New System.Drawing.Point(1909, 708)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(79, 23)
        Me.Panel4.TabIndex = 197
        Me.Panel4.Visible = False
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.ForeColor = System.Drawing.Color.Black
        Me.Label49.Location = New System.Drawing.Point(599, 25)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(15, 13)
        Me.Label49.TabIndex = 207
        Me.Label49.Text = "X"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.White
        Me.Panel5.Controls.Add(Me.Label315)
        Me.Panel5.Controls.Add(Me.Label172)
        Me.Panel5.Controls.Add(Me.Label140)
        Me.Panel5.Controls.Add(Me.Button85)
        Me.Panel5.Controls.Add(Me.Label263)
        Me.Panel5.Controls.Add(Me.Button84)
        Me.Panel5.Controls.Add(Me.TextBox43)
        Me.Panel5.Controls.Add(Me.TextBox42)
        Me.Panel5.Controls.Add(Me.TextBox41)
        Me.Panel5.Controls.Add(Me.TextBox40)
        Me.Panel5.Controls.Add(Me.TextBox39)
        Me.Panel5.Controls.Add(Me.Label114)
        Me.Panel5.Controls.Add(Me.Label55)
        Me.Panel5.Controls.Add(Me.Label54)
        Me.Panel5.Controls.Add(Me.Label53)
        Me.Panel5.Controls.Add(Me.Label51)
        Me.Panel5.Controls.Add(Me.Label50)
        Me.Panel5.Location = New System.Drawing.Point(1909, 630)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(79, 22)
        Me.Panel5.TabIndex = 57
        Me.Panel5.Visible = False
        '
        'Label315
        '
        Me.Label315.AutoSize = True
        Me.Label315.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label315.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label315.ForeColor = System.Drawing.Color.Black
        Me.Label315.Location = New System.Drawing.Point(29, 218)
        Me.Label315.Name = "Label315"
        Me.Label315.Size = New System.Drawing.Size(334, 14)
        Me.Label315.TabIndex = 335
        Me.Label315.Text = ".NET Requirements: .NET Framework 4.8 | .NET 10.0"
        '
        'Label172
        '
        Me.Label172.AutoSize = True
        Me.Label172.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label172.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label172.ForeColor = System.Drawing.Color.Black
        Me.Label172.Location = New System.Drawing.Point(29, 195)
        Me.Label172.Name = "Label172"
        Me.Label172.Size = New System.Drawing.Size(168, 14)
        Me.Label172.TabIndex = 334
        Me.Label172.Text = "Server Update Database:"
        '
        'Label140
        '
        Me.Label140.AutoSize = True
        Me.Label140.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label140.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label140.ForeColor = System.Drawing.Color.Black
        Me.Label140.Location = New System.Drawing.Point(29, 172)
        Me.Label140.Name = "Label140"
        Me.Label140.Size = New System.Drawing.Size(159, 14)
        Me.Label140.TabIndex = 333
        Me.Label140.Text = "Local Update Database:"
        '
        'Button85
        '
        Me.Button85.ForeColor = System.Drawing.Color.Black
        Me.Button85.Location = New System.Drawing.Point(32, 328)
        Me.Button85.Name = "Button85"
        Me.Button85.Size = New System.Drawing.Size(147, 32)
        Me.Button85.TabIndex = 332
        Me.Button85.Text = "Open IXRORIOData"
        Me.Button85.UseVisualStyleBackColor = True
        '
        'Label263
        '
        Me.Label263.AutoSize = True
        Me.Label263.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label263.ForeColor = System.Drawing.Color.Black
        Me.Label263.Location = New System.Drawing.Point(29, 149)
        Me.Label263.Name = "Label263"
        Me.Label263.Size = New System.Drawing.Size(114, 14)
        Me.Label263.TabIndex = 38
        Me.Label263.Text = "IXRORIO Install Date:"
        '
        'Button84
        '
        Me.Button84.ForeColor = System.Drawing.Color.Black
        Me.Button84.Location = New System.Drawing.Point(32, 289)
        Me.Button84.Name = "Button84"
        Me.Button84.Size = New System.Drawing.Size(147, 32)
        Me.Button84.TabIndex = 331
        Me.Button84.Text = "Open IXRORIOConfig"
        Me.Button84.UseVisualStyleBackColor = True
        '
        'TextBox43
        '
        Me.TextBox43.Location = New System.Drawing.Point(669, 194)
        Me.TextBox43.Name = "TextBox43"
        Me.TextBox43.Size = New System.Drawing.Size(100, 21)
        Me.TextBox43.TabIndex = 12
        Me.TextBox43.TabStop = False
        Me.TextBox43.Text = """ValdeTia Guest"""
        '
        'TextBox42
        '
        Me.TextBox42.Location = New System.Drawing.Point(669, 167)
        Me.TextBox42.Name = "TextBox42"
        Me.TextBox42.Size = New System.Drawing.Size(100, 21)
        Me.TextBox42.TabIndex = 11
        Me.TextBox42.TabStop = False
        Me.TextBox42.Text = """BrasaVio Labs"""
        '
        'TextBox41
        '
        Me.TextBox41.Location = New System.Drawing.Point(669, 140)
        Me.TextBox41.Name = "TextBox41"
        Me.TextBox41.Size = New System.Drawing.Size(100, 21)
        Me.TextBox41.TabIndex = 10
        Me.TextBox41.TabStop = False
        Me.TextBox41.Text = """BrasaVio"""
        '
        'TextBox40
        '
        Me.TextBox40.Location = New System.Drawing.Point(669, 86)
        Me.TextBox40.Name = "TextBox40"
        Me.TextBox40.Size = New System.Drawing.Size(100, 21)
        Me.TextBox40.TabIndex = 9
        Me.TextBox40.TabStop = False
        Me.TextBox40.Text = """ValdeTia"""
        '
        'TextBox39
        '
        Me.TextBox39.Location = New System.Drawing.Point(669, 113)
        Me.TextBox39.Name = "TextBox39"
        Me.TextBox39.Size = New System.Drawing.Size(100, 21)
        Me.TextBox39.TabIndex = 8
        Me.TextBox39.TabStop = False
        Me.TextBox39.Text = """ValdeTia Labs"""
        '
        'Label114
        '
        Me.Label114.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label114.Location = New System.Drawing.Point(18, 73)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(600, 1)
        Me.Label114.TabIndex = 35
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label55.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.ForeColor = System.Drawing.Color.Black
        Me.Label55.Location = New System.Drawing.Point(29, 241)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(220, 14)
        Me.Label55.TabIndex = 39
        Me.Label55.Text = "BriroVel Pre-Set"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.ForeColor = System.Drawing.Color.Black
        Me.Label54.Location = New System.Drawing.Point(173, 26)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(291, 18)
        Me.Label54.TabIndex = 34
        Me.Label54.Text = "About BriroVel"
        '
        'Label53
        '
        Me.Label53.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.ForeColor = System.Drawing.Color.Black
        Me.Label53.Location = New System.Drawing.Point(29, 447)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(566, 78)
        Me.Label53.TabIndex = 56
        Me.Label53.Text = resources.GetString("Label53.Text")
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.ForeColor = System.Drawing.Color.Black
        Me.Label51.Location = New System.Drawing.Point(29, 126)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(62, 14)
        Me.Label51.TabIndex = 37
        Me.Label51.Text = "Version: "
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.ForeColor = System.Drawing.Color.Black
        Me.Label50.Location = New System.Drawing.Point(29, 103)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(226, 14)
        Me.Label50.TabIndex = 36
        Me.Label50.Text = "Product: BriroVel"
        '
        'Panel25
        '
        Me.Panel25.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Panel25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel25.Controls.Add(Me.Label249)
        Me.Panel25.Controls.Add(Me.Label248)
        Me.Panel25.Controls.Add(Me.Label247)
        Me.Panel25.Controls.Add(Me.Label246)
        Me.Panel25.Controls.Add(Me.Label245)
        Me.Panel25.Controls.Add(Me.Label244)
        Me.Panel25.Controls.Add(Me.Label243)
        Me.Panel25.Controls.Add(Me.Label242)
        Me.Panel25.Controls.Add(Me.Label241)
        Me.Panel25.Controls.Add(Me.Label240)
        Me.Panel25.Controls.Add(Me.Label239)
        Me.Panel25.Controls.Add(Me.Label238)
        Me.Panel25.Controls.Add(Me.Label237)
        Me.Panel25.Controls.Add(Me.Label236)
        Me.Panel25.Controls.Add(Me.Label235)
        Me.Panel25.Location = New System.Drawing.Point(3215, 421)
        Me.Panel25.Name = "Panel25"
        Me.Panel25.Size = New System.Drawing.Size(443, 219)
        Me.Panel25.TabIndex = 40
        Me.Panel25.Visible = False
        '
        'Label249
        '
        Me.Label249.AutoSize = True
        Me.Label249.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Label249.ForeColor = System.Drawing.Color.Black
        Me.Label249.Location = New System.Drawing.Point(130, 100)
        Me.Label249.Name = "Label249"
        Me.Label249.Size = New System.Drawing.Size(60, 13)
        Me.Label249.TabIndex = 49
        Me.Label249.Text = "Checking"
        '
        'Label248
        '
        Me.Label248.AutoSize = True
        Me.Label248.ForeColor = System.Drawing.Color.Black
        Me.Label248.Location = New System.Drawing.Point(16, 100)
        Me.Label248.Name = "Label248"
        Me.Label248.Size = New System.Drawing.Size(118, 13)
        Me.Label248.TabIndex = 48
        Me.Label248.Text = "Set Run at Startup:"
        '
        'Label247
        '
        Me.Label247.AutoSize = True
        Me.Label247.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Label247.ForeColor = System.Drawing.Color.Black
        Me.Label247.Location = New System.Drawing.Point(279, 75)
        Me.Label247.Name = "Label247"
        Me.Label247.Size = New System.Drawing.Size(60, 13)
        Me.Label247.TabIndex = 47
        Me.Label247.Text = "Checking"
        '
        'Label246
        '
        Me.Label246.AutoSize = True
        Me.Label246.ForeColor = System.Drawing.Color.Black
        Me.Label246.Location = New System.Drawing.Point(16, 75)
        Me.Label246.Name = "Label246"
        Me.Label246.Size = New System.Drawing.Size(266, 13)
        Me.Label246.TabIndex = 46
        Me.Label246.Text = "Reset BriroVel Install Date:"
        '
        'Label245
        '
        Me.Label245.AutoSize = True
        Me.Label245.ForeColor = System.Drawing.Color.Black
        Me.Label245.Location = New System.Drawing.Point(407, 25)
        Me.Label245.Name = "Label245"
        Me.Label245.Size = New System.Drawing.Size(15, 13)
        Me.Label245.TabIndex = 43
        Me.Label245.Text = "X"
        '
        'Label244
        '
        Me.Label244.AutoSize = True
        Me.Label244.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Label244.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label244.ForeColor = System.Drawing.Color.Black
        Me.Label244.Location = New System.Drawing.Point(81, 175)
        Me.Label244.Name = "Label244"
        Me.Label244.Size = New System.Drawing.Size(171, 13)
        Me.Label244.TabIndex = 55
        Me.Label244.Text = "Click here to see if activated"
        '
        'Label243
        '
        Me.Label243.AutoSize = True
        Me.Label243.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label243.ForeColor = System.Drawing.Color.Black
        Me.Label243.Location = New System.Drawing.Point(16, 175)
        Me.Label243.Name = "Label243"
        Me.Label243.Size = New System.Drawing.Size(68, 13)
        Me.Label243.TabIndex = 54
        Me.Label243.Text = "Activation:"
        Me.Label243.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label242
        '
        Me.Label242.AutoSize = True
        Me.Label242.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Label242.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label242.ForeColor = System.Drawing.Color.Black
        Me.Label242.Location = New System.Drawing.Point(107, 150)
        Me.Label242.Name = "Label242"
        Me.Label242.Size = New System.Drawing.Size(60, 13)
        Me.Label242.TabIndex = 53
        Me.Label242.Text = "Checking"
        '
        'Label241
        '
        Me.Label241.AutoSize = True
        Me.Label241.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label241.ForeColor = System.Drawing.Color.Black
        Me.Label241.Location = New System.Drawing.Point(16, 150)
        Me.Label241.Name = "Label241"
        Me.Label241.Size = New System.Drawing.Size(93, 13)
        Me.Label241.TabIndex = 52
        Me.Label241.Text = "Video Adapter:"
        Me.Label241.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label240
        '
        Me.Label240.AutoSize = True
        Me.Label240.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Label240.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label240.ForeColor = System.Drawing.Color.Black
        Me.Label240.Location = New System.Drawing.Point(101, 125)
        Me.Label240.Name = "Label240"
        Me.Label240.Size = New System.Drawing.Size(60, 13)
        Me.Label240.TabIndex = 51
        Me.Label240.Text = "Checking"
        '
        'Label239
        '
        Me.Label239.AutoSize = True
        Me.Label239.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label239.ForeColor = System.Drawing.Color.Black
        Me.Label239.Location = New System.Drawing.Point(16, 125)
        Me.Label239.Name = "Label239"
        Me.Label239.Size = New System.Drawing.Size(88, 13)
        Me.Label239.TabIndex = 50
        Me.Label239.Text = "Device Name:"
        Me.Label239.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label238
        '
        Me.Label238.AutoSize = True
        Me.Label238.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Label238.ForeColor = System.Drawing.Color.Black
        Me.Label238.Location = New System.Drawing.Point(172, 50)
        Me.Label238.Name = "Label238"
        Me.Label238.Size = New System.Drawing.Size(60, 13)
        Me.Label238.TabIndex = 45
        Me.Label238.Text = "Checking"
        '
        'Label237
        '
        Me.Label237.AutoSize = True
        Me.Label237.ForeColor = System.Drawing.Color.Black
        Me.Label237.Location = New System.Drawing.Point(16, 50)
        Me.Label237.Name = "Label237"
        Me.Label237.Size = New System.Drawing.Size(159, 13)
        Me.Label237.TabIndex = 44
        Me.Label237.Text = "Resetting System Upkeep:"
        '
        'Label236
        '
        Me.Label236.AutoSize = True
        Me.Label236.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Label236.ForeColor = System.Drawing.Color.Black
        Me.Label236.Location = New System.Drawing.Point(267, 25)
        Me.Label236.Name = "Label236"
        Me.Label236.Size = New System.Drawing.Size(60, 13)
        Me.Label236.TabIndex = 42
        Me.Label236.Text = "Checking"
        '
        'Label235
        '
        Me.Label235.AutoSize = True
        Me.Label235.ForeColor = System.Drawing.Color.Black
        Me.Label235.Location = New System.Drawing.Point(16, 25)
        Me.Label235.Name = "Label235"
        Me.Label235.Size = New System.Drawing.Size(254, 13)
        Me.Label235.TabIndex = 41
        Me.Label235.Text = "ValdeTia WiFi Password Removed:"
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.White
        Me.Panel6.Controls.Add(Me.Button158)
        Me.Panel6.Controls.Add(Me.Label365)
        Me.Panel6.Controls.Add(Me.Button147)
        Me.Panel6.Controls.Add(Me.Label62)
        Me.Panel6.Controls.Add(Me.Label110)
        Me.Panel6.Controls.Add(Me.Label109)
        Me.Panel6.Controls.Add(Me.Label108)
        Me.Panel6.Controls.Add(Me.Label59)
        Me.Panel6.Controls.Add(Me.Label64)
        Me.Panel6.Controls.Add(Me.Label63)
        Me.Panel6.Controls.Add(Me.LinkLabel3)
        Me.Panel6.Controls.Add(Me.Label61)
        Me.Panel6.Controls.Add(Me.Label60)
        Me.Panel6.Controls.Add(Me.LinkLabel2)
        Me.Panel6.Controls.Add(Me.Label58)
        Me.Panel6.Controls.Add(Me.Label57)
        Me.Panel6.Controls.Add(Me.Label56)
        Me.Panel6.Controls.Add(Me.Label19)
        Me.Panel6.Location = New System.Drawing.Point(1909, 606)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(79, 22)
        Me.Panel6.TabIndex = 74
        Me.Panel6.Visible = False
        '
        'Button158
        '
        Me.Button158.ForeColor = System.Drawing.Color.Black
        Me.Button158.Location = New System.Drawing.Point(172, 443)
        Me.Button158.Name = "Button158"
        Me.Button158.Size = New System.Drawing.Size(120, 33)
        Me.Button158.TabIndex = 332
        Me.Button158.Text = "Open"
        Me.Button158.UseVisualStyleBackColor = True
        '
        'Label365
        '
        Me.Label365.AutoSize = True
        Me.Label365.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label365.ForeColor = System.Drawing.Color.Black
        Me.Label365.Location = New System.Drawing.Point(171, 406)
        Me.Label365.Name = "Label365"
        Me.Label365.Size = New System.Drawing.Size(121, 18)
        Me.Label365.TabIndex = 331
        Me.Label365.Text = "Send us a File"
        Me.Label365.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button147
        '
        Me.Button147.ForeColor = System.Drawing.Color.Black
        Me.Button147.Location = New System.Drawing.Point(31, 443)
        Me.Button147.Name = "Button147"
        Me.Button147.Size = New System.Drawing.Size(120, 33)
        Me.Button147.TabIndex = 330
        Me.Button147.Text = "Open"
        Me.Button147.UseVisualStyleBackColor = True
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.ForeColor = System.Drawing.Color.Black
        Me.Label62.Location = New System.Drawing.Point(43, 406)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(97, 18)
        Me.Label62.TabIndex = 74
        Me.Label62.Text = "Contact Us"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label110
        '
        Me.Label110.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label110.Location = New System.Drawing.Point(18, 359)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(600, 1)
        Me.Label110.TabIndex = 69
        '
        'Label109
        '
        Me.Label109.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label109.Location = New System.Drawing.Point(18, 221)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(600, 1)
        Me.Label109.TabIndex = 64
        '
        'Label108
        '
        Me.Label108.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label108.Location = New System.Drawing.Point(18, 73)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(600, 1)
        Me.Label108.TabIndex = 59
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.ForeColor = System.Drawing.Color.Black
        Me.Label59.Location = New System.Drawing.Point(129, 108)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(59, 18)
        Me.Label59.TabIndex = 60
        Me.Label59.Text = "Phone"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label64.ForeColor = System.Drawing.Color.Black
        Me.Label64.Location = New System.Drawing.Point(326, 439)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(236, 54)
        Me.Label64.TabIndex = 73
        Me.Label64.Text = "Monday - Friday: 10am - 7pm" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Saturday: 9am - 5pm" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Sunday:" &
    " Closed"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.ForeColor = System.Drawing.Color.Black
        Me.Label63.Location = New System.Drawing.Point(406, 406)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(56, 18)
        Me.Label63.TabIndex = 72
        Me.Label63.Text = "Hours"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel3.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel3.Location = New System.Drawing.Point(47, 298)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(210, 18)
        Me.LinkLabel3.TabIndex = 66
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "www.helpdesk.example"
        Me.LinkLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.ForeColor = System.Drawing.Color.Black
        Me.Label61.Location = New System.Drawing.Point(129, 260)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(44, 18)
        Me.Label61.TabIndex = 65
        Me.Label61.Text = "Web"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.ForeColor = System.Drawing.Color.Black
        Me.Label60.Location = New System.Drawing.Point(94, 146)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(118, 18)
        Me.Label60.TabIndex = 61
        Me.Label60.Text = "555.010.0100"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel2.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel2.Location = New System.Drawing.Point(323, 298)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(239, 18)
        Me.LinkLabel2.TabIndex = 68
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "support@helpdesk.example"
        Me.LinkLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.ForeColor = System.Drawing.Color.Black
        Me.Label58.Location = New System.Drawing.Point(415, 260)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(50, 18)
        Me.Label58.TabIndex = 67
        Me.Label58.Text = "eMail"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label57
        '
        Me.Label57.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.ForeColor = System.Drawing.Color.Black
        Me.Label57.Location = New System.Drawing.Point(323, 146)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(219, 46)
        Me.Label57.TabIndex = 63
        Me.Label57.Text = "100 Sample Road Springfield, ST 00000"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label56
        '
        Me.Label56.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.ForeColor = System.Drawing.Color.Black
        Me.Label56.Location = New System.Drawing.Point(351, 108)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(156, 16)
        Me.Label56.TabIndex = 62
        Me.Label56.Text = "Office Address"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(267, 26)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(103, 18)
        Me.Label19.TabIndex = 58
        Me.Label19.Text = "Contact Us"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.White
        Me.Panel7.Controls.Add(Me.Label111)
        Me.Panel7.Controls.Add(Me.Label66)
        Me.Panel7.Controls.Add(Me.Label65)
        Me.Panel7.Controls.Add(Me.LinkLabel6)
        Me.Panel7.Controls.Add(Me.Label74)
        Me.Panel7.Location = New System.Drawing.Point(1909, 536)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(79, 21)
        Me.Panel7.TabIndex = 82
        Me.Panel7.Visible = False
        '
        'Label111
        '
        Me.Label111.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label111.Location = New System.Drawing.Point(18, 73)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(600, 1)
        Me.Label111.TabIndex = 77
        '
        'Label66
        '
        Me.Label66.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label66.ForeColor = System.Drawing.Color.Black
        Me.Label66.Location = New System.Drawing.Point(90, 100)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(457, 65)
        Me.Label66.TabIndex = 79
        Me.Label66.Text = "ValdeTia recommends you backup your files to an external drive or an onlin" &
    "e backup service." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label65.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label65.ForeColor = System.Drawing.Color.Black
        Me.Label65.Location = New System.Drawing.Point(159, 487)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(318, 18)
        Me.Label65.TabIndex = 81
        Me.Label65.Text = "Website: www.backupinfo.example/go/backup"
        '
        'LinkLabel6
        '
        Me.LinkLabel6.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel6.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel6.Location = New System.Drawing.Point(90, 183)
        Me.LinkLabel6.Name = "LinkLabel6"
        Me.LinkLabel6.Size = New System.Drawing.Size(457, 49)
        Me.LinkLabel6.TabIndex = 80
        Me.LinkLabel6.TabStop = True
        Me.LinkLabel6.Text = "Click here to read more about backing up and online backup services."
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.ForeColor = System.Drawing.Color.Black
        Me.Label74.Location = New System.Drawing.Point(282, 26)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(72, 18)
        Me.Label74.TabIndex = 76
        Me.Label74.Text = "Backup"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.White
        Me.Panel8.Controls.Add(Me.LinkLabel4)
        Me.Panel8.Controls.Add(Me.Label316)
        Me.Panel8.Controls.Add(Me.Label327)
        Me.Panel8.Controls.Add(Me.Label326)
        Me.Panel8.Controls.Add(Me.Button72)
        Me.Panel8.Controls.Add(Me.Button13)
        Me.Panel8.Controls.Add(Me.Label106)
        Me.Panel8.Controls.Add(Me.Label105)
        Me.Panel8.Controls.Add(Me.Label97)
        Me.Panel8.Controls.Add(Me.Label96)
        Me.Panel8.Controls.Add(Me.Label95)
        Me.Panel8.Controls.Add(Me.Label94)
        Me.Panel8.Controls.Add(Me.Label93)
        Me.Panel8.Controls.Add(Me.Label92)
        Me.Panel8.Controls.Add(Me.Label90)
        Me.Panel8.Controls.Add(Me.Button18)
        Me.Panel8.Controls.Add(Me.Button17)
        Me.Panel8.Controls.Add(Me.Button16)
        Me.Panel8.Controls.Add(Me.Label77)
        Me.Panel8.Controls.Add(Me.Label72)
        Me.Panel8.Controls.Add(Me.Label76)
        Me.Panel8.Controls.Add(Me.Label75)
        Me.Panel8.Controls.Add(Me.Button14)
        Me.Panel8.Controls.Add(Me.Label69)
        Me.Panel8.Controls.Add(Me.Label68)
        Me.Panel8.Controls.Add(Me.Label67)
        Me.Panel8.Controls.Add(Me.Label70)
        Me.Panel8.Location = New System.Drawing.Point(1909, 560)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(79, 21)
        Me.Panel8.TabIndex = 201
        Me.Panel8.Visible = False
        '
        'LinkLabel4
        '
        Me.LinkLabel4.AutoSize = True
        Me.LinkLabel4.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel4.LinkColor = System.Drawing.Color.White
        Me.LinkLabel4.Location = New System.Drawing.Point(239, 362)
        Me.LinkLabel4.Name = "LinkLabel4"
        Me.LinkLabel4.Size = New System.Drawing.Size(192, 16)
        Me.LinkLabel4.TabIndex = 112
        Me.LinkLabel4.TabStop = True
        Me.LinkLabel4.Text = "visualsupport.microsoft.com"
        '
        'Label316
        '
        Me.Label316.AutoSize = True
        Me.Label316.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label316.Location = New System.Drawing.Point(680, 172)
        Me.Label316.Name = "Label316"
        Me.Label316.Size = New System.Drawing.Size(58, 13)
        Me.Label316.TabIndex = 111
        Me.Label316.Text = "Label316"
        '
        'Label327
        '
        Me.Label327.AutoSize = True
        Me.Label327.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label327.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label327.ForeColor = System.Drawing.Color.Black
        Me.Label327.Location = New System.Drawing.Point(240, 394)
        Me.Label327.Name = "Label327"
        Me.Label327.Size = New System.Drawing.Size(0, 14)
        Me.Label327.TabIndex = 110
        Me.Label327.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label326
        '
        Me.Label326.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    End Sub
End Class
